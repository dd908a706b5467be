Imports Borehole.Data
Imports Borehole.Library

Public Class DrawingTests

    ''' <summary>
    ''' This is the Shale colour that the lithology test reads, compared as an ARGB integer.
    ''' </summary>
    Private Shared ReadOnly Slate As Integer = Color.FromArgb(&H70, &H80, &H90).ToArgb()

    ''' <summary>
    ''' Integer division gives the pixel at the centre, rounded toward the top left.
    ''' </summary>
    Private Shared Function Middle(ByVal rect As Rectangle) As Point
        Return New Point(rect.Left + rect.Width \ 2, rect.Top + rect.Height \ 2)
    End Function

    ''' <summary>
    ''' The values are compared as ARGB integers, because Color equality also compares names and a
    ''' named colour would not equal a pixel colour.
    ''' </summary>
    Private Shared Function Pixel(ByVal picture As Bitmap, ByVal at As Point) As Integer
        Return picture.GetPixel(at.X, at.Y).ToArgb()
    End Function

    <Fact>
    Public Sub Scale_Lays_Out_The_Merged_Intervals()
        Dim data As New Borehole_Data("BH-002")
        Dim ruler As New BoreholeScale(0, 0, 300, 700, data, 0.01F)
        ' 304.8 mm a foot at 1/100: 11.52 px a foot from 50 px down.
        Dim rects As Rectangle() = ruler.Rectangles
        Assert.Equal(5, rects.Length)
        ' Rows start at x 50 and y 50 and stack without gaps: 50+138 gives 188. At 11.52 px a
        ' foot, 138 px is about 12 ft and 92 px is about 8 ft.
        Assert.Equal(New Rectangle(50, 50, 245, 138), rects(0))
        Assert.Equal(New Rectangle(50, 188, 245, 92), rects(1))
        ' The layout writes each rectangle back into the merged item at the same index.
        Assert.Equal(rects(4), data.Merged_Data(4).Rect)
        ' 640 px of ruler is 55.6 ft: labels every 5 ft, the last at 55.
        ruler.Generate()
        ' Generate changes Ruler_Start, and a second call on the same object continues from 55 to
        ' 110.
        Assert.Equal(55.0F, ruler.Ruler_Start)
        ruler.Generate()
        Assert.Equal(110.0F, ruler.Ruler_Start)
    End Sub

    <Fact>
    Public Sub Profile_Merged_Colours_Each_Row_With_Its_Own_Interval()
        Dim data As New Borehole_Data("BH-001")
        ' The picture is 2400 px high so that all 33 slices of BH-001 fit at 1/100.
        Dim rects As Rectangle() = New BoreholeScale(0, 0, 300, 2400, data, 0.01F).Rectangles
        Dim lithology As Bitmap = New BoreholeProfile(0, 0, 300, 2400, rects, data).Generate(True, "Merged", 1, "lithology")
        Assert.Equal(Slate, Pixel(lithology, Middle(rects(3))))
        ' 30 to 32 m is a gap: white, and the row after it keeps its black border.
        Assert.Equal(Color.White.ToArgb(), Pixel(lithology, Middle(rects(16))))
        ' The row below the gap is expected to be WhiteSmoke. Its left edge, at x 50, is expected
        ' to be black.
        Assert.Equal(Color.WhiteSmoke.ToArgb(), Pixel(lithology, Middle(rects(17))))
        Assert.Equal(Color.Black.ToArgb(), Pixel(lithology, New Point(50, Middle(rects(17)).Y)))
        Dim stratigraphy As Bitmap = New BoreholeProfile(0, 0, 300, 2400, rects, data).Generate(True, "Merged", 1, "stratigraphy")
        Assert.Equal(Color.FromArgb(&H8F, &HBC, &H8F).ToArgb(), Pixel(stratigraphy, Middle(rects(5))))
    End Sub

    <Fact>
    Public Sub Profile_Geology_Fills_A_Row_Per_Geology_Interval()
        Dim data As New Borehole_Data("BH-002")
        ' These rectangles are built by hand at 10 px a unit from y 50, one per geology row,
        ' because the "Geology" mode draws the geology intervals rather than the merged ones.
        Dim rects As Rectangle() = data.Geology_Data.Select(Function(g) New Rectangle(50, CInt(50 + g.Geology_From * 10), 200, CInt((g.Geology_To - g.Geology_From) * 10))).ToArray()
        Dim picture As Bitmap = New BoreholeProfile(0, 0, 300, 600, rects, data).Generate(True, "Geology", 1, "lithology")
        Assert.Equal(Slate, Pixel(picture, Middle(rects(0))))
        Assert.Equal(Color.WhiteSmoke.ToArgb(), Pixel(picture, Middle(rects(3))))
    End Sub

    <Fact>
    Public Sub Histogram_Bar_Of_The_Highest_Grade_Spans_The_Width_Less_10()
        Dim data As New Borehole_Data("BH-001")
        ' The ruler's rows, moved to the left edge so that the widest bar fits.
        Dim rects As Rectangle() = CType(New BoreholeScale(0, 0, 300, 1000, data, 0.003F).Rectangles, Rectangle()).Select(Function(r) New Rectangle(0, r.Y, r.Width, r.Height)).ToArray()
        Dim picture As Bitmap = New BoreholeHistogram(0, 0, 300, 1000, rects, data, "histogram_Merged_Assay_Gold").Generate(True, 1)
        ' This is the first merged slice whose gold equals GoldMax, so its bar is the longest.
        Dim richest As Integer = data.Merged_Data.FindIndex(Function(m) m.Merged_Assay_Gold = data.GoldMax)
        Dim y As Integer = Middle(rects(richest)).Y + 5
        ' The bar is gold up to x 287, and x 290 is the black edge, that is 300 − 10.
        Assert.Equal(Color.FromArgb(255, 214, 0).ToArgb(), Pixel(picture, New Point(287, y)))
        Assert.Equal(Color.Black.ToArgb(), Pixel(picture, New Point(290, y)))
    End Sub

    <Fact>
    Public Sub Line_Graph_Runs_Through_Each_Rows_Middle()
        Dim data As New Borehole_Data("BH-002")
        Dim rects As Rectangle() = New BoreholeScale(0, 0, 300, 700, data, 0.01F).Rectangles
        Dim picture As Bitmap = New BoreholeLineGraph(0, 0, 300, 700, rects, data, "linegraph_Merged_Assay_Copper").Generate(True, 1)
        ' The 290 px of graph are shared out over CopperMax, so a grade g is plotted at 5 + g ×
        ' unit; the first row's copper is 0.3.
        Dim unit As Single = 290 / data.CopperMax
        Dim first As New Point(CInt(5 + 0.3F * unit), Middle(rects(0)).Y)
        ' The line is drawn smoothed: copper's colour, partly transparent.
        Dim c As Color = picture.GetPixel(first.X, first.Y)
        ' Smoothing blends the edges, so the colour check allows a small tolerance and needs only
        ' partial opacity.
        Assert.True(c.A > 128 AndAlso Math.Abs(c.R - 199) < 3 AndAlso Math.Abs(c.G - 97) < 3 AndAlso Math.Abs(c.B - 20) < 3, c.ToString())
        ' No line back to the axis between rows on the page: halfway from the axis at the first
        ' row's middle to the second row's point stays white.
        Dim second As New Point(CInt(5 + 2.6F * unit), Middle(rects(1)).Y)
        ' A line that went back to the axis between the rows would pass through this midpoint.
        Assert.Equal(Color.White.ToArgb(), Pixel(picture, New Point((5 + second.X) \ 2, (first.Y + second.Y) \ 2)))
    End Sub

End Class
