Imports System.Drawing.Imaging
Imports System.IO
Imports Borehole.Calculations
Imports Borehole.Data
Imports Borehole.Library

''' <summary>
''' Draws one borehole with the library as a caller does and saves each picture as a PNG file:
''' BoreholeExample.exe [borehole, BH-001] [output folder, out]
''' </summary>
Module Example

    Sub Main(ByVal args As String())
        Dim name As String = If(args.Length > 0, args(0), "BH-001")
        Dim folder As String = If(args.Length > 1, args(1), "out")
        Dim data As New Borehole_Data(name)
        If data.IsEmpty Then
            Console.WriteLine("No data for " & name)
            Return
        End If
        Directory.CreateDirectory(folder)

        ' The largest scale at which the whole borehole fits on the picture.
        Dim width As Integer = 300
        Dim height As Integer = 1000
        Dim ruler As BoreholeScale = Nothing
        Dim chosen As ScaleValue = Nothing
        For Each chosen In New ScaleList(True)
            ruler = New BoreholeScale(0, 0, width, height, data, chosen.Scale_Value)
            If CType(ruler.Rectangles, Rectangle()).Last().Bottom <= height - 10 Then Exit For
        Next
        Console.WriteLine(name & " at " & chosen.Scale)

        Save(ruler.Generate(), folder, "scale.png")
        Save(New BoreholeProfile(0, 0, width, height, ruler.Rectangles, data).Generate(True, "Merged", 1, "lithology"), folder, "profile.png")
        Save(New BoreholeHistogram(0, 0, width, height, ruler.Rectangles, data, "histogram_Merged_Assay_Gold").Generate(True, 1), folder, "histogram.png")
        Save(New BoreholeLineGraph(0, 0, width, height, ruler.Rectangles, data, "linegraph_Merged_Assay_Copper").Generate(True, 1), folder, "linegraph.png")
        Save(New BoreholeTemp(0, 0, width, height, data).Generate(True), folder, "temp.png")
    End Sub

    Private Sub Save(ByVal picture As Image, ByVal folder As String, ByVal file_name As String)
        picture.Save(Path.Combine(folder, file_name), ImageFormat.Png)
        Console.WriteLine(Path.Combine(folder, file_name))
    End Sub

End Module
