''' <summary>
''' Keeps the six A-series sheets as a list, with one orientation flag for all of them. Switch
''' rotates every sheet and flips the flag so the two stay in step. Get_Size looks a sheet up by
''' name and returns its size in pixels.
''' </summary>
Public Enum Orientation
    Landscape = 0
    Portrait = 1
End Enum

Public Class PaperSizes
    Inherits List(Of PaperSize)

#Region "Variables"
    Private _orientation As Orientation
#End Region

#Region "Properties"
    Public Property Paper_Orientation() As Orientation
        Get
            Return _orientation
        End Get
        Set(ByVal value As Orientation)
            ' Setting the flag directly does not rotate any sheet.
            _orientation = value
        End Set
    End Property
#End Region

#Region "Methods"
    Sub New()
        MyBase.Add(New PaperSize(Paper.A5))
        MyBase.Add(New PaperSize(Paper.A4))
        MyBase.Add(New PaperSize(Paper.A3))
        MyBase.Add(New PaperSize(Paper.A2))
        MyBase.Add(New PaperSize(Paper.A1))
        MyBase.Add(New PaperSize(Paper.A0))
        ' Portrait matches the sizes that the PaperSize constructor fills in.
        _orientation = Orientation.Portrait
    End Sub

    Public Sub Switch()
        For Each pS As PaperSize In Me
            pS.Switch()
        Next
        If _orientation = Orientation.Landscape Then
            _orientation = Orientation.Portrait
        Else
            _orientation = Orientation.Landscape
        End If
    End Sub

    Public Function Get_Size(ByVal name As String) As Size
        For Each paper_size As PaperSize In Me
            ' The name must match exactly, as in "A4". With no match the loop ends and the
            ' function returns an empty Size of 0 by 0.
            If paper_size.Paper_String = name Then
                ' The Single pixel values are rounded when converted to the Integer fields of
                ' Size.
                Return New Size(paper_size.Paper_Width, paper_size.Paper_Height)
            End If
        Next
    End Function
#End Region

End Class
