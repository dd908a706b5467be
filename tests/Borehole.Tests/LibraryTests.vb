Imports Borehole.Data
Imports Borehole.Library

Public Class LibraryTests

    <Fact>
    Public Sub Paper_Sizes_In_Pixels()
        Dim sizes As New PaperSizes
        ' A4 is 210 × 297 mm at 96 px an inch, which rounds to 794 × 1123.
        Assert.Equal(New Size(794, 1123), sizes.Get_Size("A4"))
        ' Switch swaps width and height and sets the orientation to landscape. A name the list
        ' lacks gives 0 × 0.
        sizes.Switch()
        Assert.Equal(New Size(1123, 794), sizes.Get_Size("A4"))
        Assert.Equal(Orientation.Landscape, sizes.Paper_Orientation)
        Assert.Equal(New Size(0, 0), sizes.Get_Size("Letter"))
    End Sub

    <Fact>
    Public Sub Temp_Draws_A_Rectangle_Per_Geology_Interval()
        Dim data As New Borehole_Data("BH-002")
        Dim picture As Bitmap = New BoreholeTemp(0, 0, 300, 630, data).Generate(True)
        ' 600 px for 48 ft: 12.5 px a foot, 15 px down.
        For Each item As Geology_Item In data.Geology_Data
            Dim middle As Integer = CInt(15 + (item.Geology_From + item.Geology_To) / 2 * 12.5)
            ' Each geology interval is drawn opaque at its middle depth.
            Assert.Equal(255, picture.GetPixel(150, middle).A)
        Next
        ' 625 lies below the last interval, which ends at 15 + 600 px, and the background there is
        ' transparent.
        Assert.Equal(0, picture.GetPixel(150, 625).A)
    End Sub

End Class
