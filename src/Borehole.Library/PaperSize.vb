''' <summary>
''' Holds one ISO A-series sheet, A5 to A0, with its name, and stores its size in millimetres while
''' reading it back in pixels. The constructor fills in the portrait size for the chosen sheet, and
''' Switch swaps width and height for landscape.
''' </summary>
Public Enum Paper
    A5 = 0
    A4 = 1
    A3 = 2
    A2 = 3
    A1 = 4
    A0 = 5
End Enum

Public Class PaperSize

#Region "Variables"
    ''' <summary>
    ''' These are defaults only; the dimensions stay zero unless the constructor recognises the
    ''' Paper value.
    ''' </summary>
    Private _paper As Paper = Paper.A4
    Private _paper_string As String = String.Empty
    Private _paper_width As Single = 0
    Private _paper_height As Single = 0
#End Region

#Region "Properties"
    Public Property Paper() As Paper
        Get
            Return _paper
        End Get
        Set(ByVal value As Paper)
            _paper = value
        End Set
    End Property

    Public Property Paper_String() As String
        Get
            Return _paper_string
        End Get
        Set(ByVal value As String)
            _paper_string = value
        End Set
    End Property

    ' pixles per mm times paper width in mm equals over all width
    Public Property Paper_Width() As Single
        Get
            ' The setter takes millimetres but the getter returns pixels, so a value read here
            ' cannot be written back unchanged.
            Return (_paper_width * Borehole.Calculations.Unit_Of_Measure.Pixels_Per_mm)
        End Get
        Set(ByVal value As Single)
            _paper_width = value
        End Set
    End Property

    ' pixles per mm times paper height in mm equals over all height
    Public Property Paper_Height() As Single
        Get
            Return (_paper_height * Borehole.Calculations.Unit_Of_Measure.Pixels_Per_mm)
        End Get
        Set(ByVal value As Single)
            _paper_height = value
        End Set
    End Property
#End Region

#Region "Methods"
    Sub New(ByVal printer_paper As Paper)
        _paper = printer_paper
        ' Height is always the larger side, so every size starts in portrait. A value outside the
        ' enum leaves the name empty and both sides zero.
        Select Case printer_paper
            Case Paper.A5
                _paper_string = "A5"
                _paper_height = 210
                _paper_width = 148
            Case Paper.A4
                _paper_string = "A4"
                _paper_height = 297
                _paper_width = 210
            Case Paper.A3
                _paper_string = "A3"
                _paper_height = 420
                _paper_width = 297
            Case Paper.A2
                _paper_string = "A2"
                _paper_height = 594
                _paper_width = 420
            Case Paper.A1
                _paper_string = "A1"
                _paper_height = 841
                _paper_width = 594
            Case Paper.A0
                _paper_string = "A0"
                _paper_height = 1189
                _paper_width = 841
        End Select
    End Sub

    Public Sub Switch()
        ' Swapping twice restores the original size. The name and the Paper value stay unchanged.
        Dim h As Single = _paper_height
        _paper_height = _paper_width
        _paper_width = h
    End Sub
#End Region

End Class
