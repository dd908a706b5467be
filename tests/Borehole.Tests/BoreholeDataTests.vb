Imports Borehole.Data

''' <summary>
''' These tests read the real data folder beside the test binary, so every expected number comes
''' from the csv files for BH-001 and BH-002.
''' </summary>
Public Class BoreholeDataTests

    <Fact>
    Public Sub Merges_Geology_And_Assay_Boundaries()
        Dim data As New Borehole_Data("BH-001")
        Assert.Equal("m", data.Borehole_Data(0).Collar_Uom)
        ' There are 33 slices, so BH-001 has 34 distinct cut points.
        Assert.Equal(33, data.Merged_Data.Count)
        ' 0-2 from geology alone, 2-4 where the first assay starts inside the first geology row.
        Dim first As Merged_Item = data.Merged_Data(0)
        Assert.Equal({0.0F, 2.0F}, {first.Merged_From, first.Merged_To})
        Assert.Equal("Lava", first.Merged_Lithology)
        ' No sampled assay row covers 0–2, so copper stays at its default of 0.
        Assert.Equal(0.0F, first.Merged_Assay_Copper)
        Dim second As Merged_Item = data.Merged_Data(1)
        Assert.Equal({2.0F, 4.0F}, {second.Merged_From, second.Merged_To})
        Assert.Equal("Weathered top", second.Merged_Geology_Remarks)
        Assert.Equal(0.2F, second.Merged_Assay_Copper)
        Assert.Equal(3.0F, second.Merged_Assay_Silver)
        ' Page starts at 1 on every merged item.
        Assert.All(data.Merged_Data, Sub(m) Assert.Equal(1, m.Page))
    End Sub

    <Fact>
    Public Sub Core_Gap_Is_Blank_And_Unsampled_Assay_Carries_No_Grade()
        Dim data As New Borehole_Data("BH-001")
        ' Only 30–32 m lies outside both the geology rows and the sampled assay rows.
        Dim blanks = data.Merged_Data.Where(Function(m) m.Blank).ToList()
        Assert.Single(blanks)
        Assert.Equal({30.0F, 32.0F}, {blanks(0).Merged_From, blanks(0).Merged_To})
        ' The assay row from 14 has all grade fields empty. Its slice still has geology, so it is
        ' not Blank, and its gold stays 0 because Merge skips blank assay rows.
        Assert.True(data.Assay_Data.Single(Function(a) a.Assay_From = 14).Blank)
        Dim unsampled As Merged_Item = data.Merged_Data.Single(Function(m) m.Merged_From = 14)
        Assert.False(unsampled.Blank)
        Assert.Equal("Sandstone", unsampled.Merged_Lithology)
        Assert.Equal(0.0F, unsampled.Merged_Assay_Gold)
    End Sub

    <Fact>
    Public Sub Maxima_And_Full_Length()
        Dim data As New Borehole_Data("BH-001")
        ' The order is copper, silver, gold, uranium.
        Assert.Equal({3.5F, 40.0F, 8.0F, 0.5F}, {data.CopperMax, data.SilverMax, data.GoldMax, data.UraniumMax})
        ' The deepest cut point of BH-001 is 60.
        Assert.Equal(60.0F, data.FullLength)
        Assert.False(data.IsEmpty)
    End Sub

    <Fact>
    Public Sub Unknown_Borehole_Is_Empty()
        ' No file lists BH-999, so every list stays empty and the merge loop never runs.
        Dim data As New Borehole_Data("BH-999")
        Assert.True(data.IsEmpty)
        Assert.Empty(data.Merged_Data)
    End Sub

    <Fact>
    Public Sub Lists_The_Boreholes_Of_The_File()
        ' The order checked is the row order of boreholes.csv.
        Assert.Equal({"BH-001", "BH-002"}, New Borehole_ID_List().Select(Function(b) b.Boreholename))
    End Sub

    <Fact>
    Public Sub Lithology_Image_Colour_And_Unlisted()
        Dim images As New Lithology_Image_List
        Assert.True(images.Check_Lithology_Image("Conglomerate"))
        ' Conglomerate has an image but no colour, and Shale has a colour but no image. Lava has
        ' neither.
        Assert.False(images.Check_Lithology_Color("Conglomerate"))
        Assert.Equal(8, images.Get_Lithology_Image("Conglomerate").Width)
        Assert.False(images.Check_Lithology_Image("Shale"))
        Assert.Equal(Color.FromArgb(&H70, &H80, &H90).ToArgb(), images.Get_Lithology_Color("Shale").ToArgb())
        Assert.False(images.Check_Lithology_Image("Lava") Or images.Check_Lithology_Color("Lava"))
        Dim strata As New Stratigraphy_Image_List
        Assert.True(strata.Check_Stratigraphy_Color("Main Reef") And strata.Check_Stratigraphy_Image("Main Reef"))
        Assert.False(strata.Check_Stratigraphy_Image("Footwall") Or strata.Check_Stratigraphy_Color("Footwall"))
    End Sub

    <Fact>
    Public Sub Mineral_Colour_Of_The_Range_That_Holds_The_Grade()
        Dim colors As New Mineral_Color_List
        ' Both 2.4 and 1.5 fall in a copper range with the same colour.
        Assert.Equal(ColorTranslator.FromHtml("#B87333"), colors.Get_Color("Copper", 2.4F))
        Assert.Equal(ColorTranslator.FromHtml("#B87333"), colors.Get_Color("Copper", 1.5F))
        ' 3.5, the highest copper grade of BH-001, falls in no copper range, so the result is
        ' Color.Empty.
        Assert.Equal(Color.Empty, colors.Get_Color("Copper", 3.5F))
        Assert.Equal(Color.Empty, colors.Get_Color("Gold", 0.1F))
    End Sub

End Class
