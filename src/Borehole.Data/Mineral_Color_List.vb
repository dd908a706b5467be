''' <summary>
''' Grade ranges of mineral_colors.csv: a range holds the values from its From up to, not
''' including, its To.
''' </summary>
Public Class Mineral_Color_List
    Private _rows As List(Of String())

    Sub New()
        _rows = Read_Rows("mineral_colors.csv")
    End Sub

    ''' <summary>
    ''' Color.Empty when no range of that mineral holds the value.
    ''' </summary>
    Public Function Get_Color(ByVal mineral As String, ByVal value As Single) As Color
        For Each row As String() In _rows
            If row(0) = mineral AndAlso To_Single(row(1)) <= value AndAlso value < To_Single(row(2)) Then
                Return ColorTranslator.FromHtml(row(3))
            End If
        Next
        Return Color.Empty
    End Function
End Class
