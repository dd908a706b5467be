' Paints the borehole intervals onto one reused bitmap as randomly coloured, outlined boxes
' labelled with their lithology. Generate(True) records the bitmap size, runs GenerateData and
' then GenerateImage, and sets Generated. Generate(False) returns the bitmap as it stands without
' drawing. The nth rectangle in _borehole_image is labelled from the nth Geology_Data record.
Imports Borehole.Data

Partial Public Class BoreholeTemp
#Region "Variables"

    Private _bd As Borehole_Data

    Private _graph_px As Double

    Private _full_height As Single
    Private _full_width As Single

    Private _black_thin_pen As New Pen(Color.Black, 2)

    Private _solid_brush As Brush

    ''' <summary>
    ''' Boxes drawn by GenerateImage, in the same order as Geology_Data.
    ''' </summary>
    Private _borehole_image As Rectangle()

    Private _generated As Boolean = False

    Private _image_top As Single
    Private _image_left As Single
    Private _bitmap As Bitmap

#End Region
#Region "Properties"
    Public ReadOnly Property Generated()
        Get
            Return _generated
        End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The bitmap is the picture size in 32 bit premultiplied ARGB. Top and left are only
    ''' stored here.
    ''' </summary>
    Public Sub New(ByVal PictureTop As Integer, ByVal PictureLeft As Integer, ByVal PictureWidth As Integer, ByVal PictureHeight As Integer, ByVal borehole_data As Borehole_Data)
        _bd = borehole_data
        _image_top = PictureTop
        _image_left = PictureLeft
        _bitmap = New Bitmap(PictureWidth, PictureHeight, Imaging.PixelFormat.Format32bppPArgb)
    End Sub

#End Region


#Region "Methods"

    Public Function Generate(ByVal _draw As Boolean) As Image
        If _draw = True Then
            ' The offsets grow by 20 on every drawing call, not only the first.
            _image_top += 20
            _image_left += 20

            _full_height = _bitmap.Height
            _full_width = _bitmap.Width
            ' get data
            GenerateData()

            ' Drawing goes onto the same bitmap each time, so a second call paints over the first
            ' result.
            Using _graphx As Graphics = Graphics.FromImage(_bitmap)
                GenerateImage(_graphx)
            End Using
            _generated = True
            Return _bitmap
        Else
            Return _bitmap
        End If
    End Function

#Region "Calculate Data"
    Private Sub CalcData()
        ' Leaves 30 px of the height free and spreads the rest over the full length. Example: a
        ' 630 px height and a length of 200 give 3 px per unit.
        _graph_px = (_full_height - 30) / _bd.FullLength
    End Sub
#End Region

#Region "Generate Image"
    Private Sub GenerateImage(ByVal _graphx As Graphics)
        Randomize()
        Dim fill_color As Color
        Dim rand As New Random
        Dim index As Integer = 0
        For Each rect As Rectangle In _borehole_image
            ' This line is drawn before the fill, so only the part to the right of the box stays
            ' visible, reaching to 20 px short of the full width.
            _graphx.DrawLine(_black_thin_pen, rect.Left, rect.Bottom, _full_width - 20, rect.Bottom)
            ' random color
            fill_color = Color.FromArgb(rand.Next(1, 255), rand.Next(1, 255), rand.Next(1, 255))
            _solid_brush = New SolidBrush(fill_color)
            _graphx.FillRectangle(_solid_brush, rect)
            _solid_brush.Dispose()
            _graphx.DrawRectangle(_black_thin_pen, rect)

            Using label_font As New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Pixel)
                ' The index pairs each rectangle with a geology record by position, so
                ' Geology_Data needs at least as many entries as there are rectangles. The text
                ' wraps inside the box from a 5 px inset.
                _graphx.DrawString("Lithology: " & _bd.Geology_Data(index).Geology_Lithology, label_font, Brushes.Black, New RectangleF(rect.X + 5, rect.Y + 5, rect.Width, rect.Height))
            End Using
            index += 1
        Next
    End Sub
#End Region

#End Region

End Class
