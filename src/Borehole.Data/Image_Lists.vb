''' <summary>
''' Colours and fill images of the lithologies in lithology.csv. A name that the file does not
''' list has neither.
''' </summary>
Public Class Lithology_Image_List
    Private _colors As New Dictionary(Of String, Color)
    Private _images As New Dictionary(Of String, Image)

    Sub New()
        Read_Images("lithology.csv", _colors, _images)
    End Sub

    Public Function Check_Lithology_Image(ByVal name As String) As Boolean
        Return _images.ContainsKey(name)
    End Function

    Public Function Check_Lithology_Color(ByVal name As String) As Boolean
        Return _colors.ContainsKey(name)
    End Function

    Public Function Get_Lithology_Image(ByVal name As String) As Image
        Return _images(name)
    End Function

    Public Function Get_Lithology_Color(ByVal name As String) As Color
        Return _colors(name)
    End Function
End Class

''' <summary>
''' Colours and fill images of the stratigraphic units in stratigraphy.csv.
''' </summary>
Public Class Stratigraphy_Image_List
    Private _colors As New Dictionary(Of String, Color)
    Private _images As New Dictionary(Of String, Image)

    Sub New()
        Read_Images("stratigraphy.csv", _colors, _images)
    End Sub

    Public Function Check_Stratigraphy_Image(ByVal name As String) As Boolean
        Return _images.ContainsKey(name)
    End Function

    Public Function Check_Stratigraphy_Color(ByVal name As String) As Boolean
        Return _colors.ContainsKey(name)
    End Function

    Public Function Get_Stratigraphy_Image(ByVal name As String) As Image
        Return _images(name)
    End Function

    Public Function Get_Stratigraphy_Color(ByVal name As String) As Color
        Return _colors(name)
    End Function
End Class
