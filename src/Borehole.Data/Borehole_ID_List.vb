''' <summary>
''' The boreholes of boreholes.csv, in file order.
''' </summary>
Public Class Borehole_ID_List
    Inherits List(Of Borehole_ID)

    Sub New()
        For Each row As String() In Read_Rows("boreholes.csv")
            MyBase.Add(New Borehole_ID With {.Boreholename = row(0)})
        Next
    End Sub

End Class

Public Class Borehole_ID
    Public Property Boreholename As String
End Class
