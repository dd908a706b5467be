''' <summary>
''' One borehole as read from the data folder: its collar rows, geology and assay intervals, and
''' the merged intervals that the report and the graphs draw row by row. A name that is not in
''' the data gives empty lists.
''' </summary>
Public Class Borehole_Data

    ''' <summary>
    ''' Holds one collar item per boreholes.csv row whose first field equals the name; only the
    ''' second field, the unit, is kept. The tests expect "m" there for BH-001.
    ''' </summary>
    Public ReadOnly Property Borehole_Data As New List(Of Collar_Item)
    Public ReadOnly Property Geology_Data As New List(Of Geology_Item)
    Public ReadOnly Property Assay_Data As New List(Of Assay_Item)
    Public ReadOnly Property Merged_Data As New List(Of Merged_Item)
    ''' <summary>
    ''' Both lists are created with each Borehole_Data, so every instance reads lithology.csv and
    ''' stratigraphy.csv and loads their images again.
    ''' </summary>
    Public ReadOnly Property Lithology_Images As New Lithology_Image_List
    Public ReadOnly Property Stratigraphy_Images As New Stratigraphy_Image_List

    ''' <summary>
    ''' Each maximum is taken over all assay rows, and unsampled rows count as 0. With no assay
    ''' rows, DefaultIfEmpty gives 0.
    ''' </summary>
    Public ReadOnly Property CopperMax As Single
    Public ReadOnly Property SilverMax As Single
    Public ReadOnly Property GoldMax As Single
    Public ReadOnly Property UraniumMax As Single
    ''' <summary>The deepest To of the geology and assay rows.</summary>
    Public ReadOnly Property FullLength As Single

    ''' <summary>
    ''' Collar rows are not counted. A name listed in boreholes.csv that has no geology and no assay
    ''' rows is still empty.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return Geology_Data.Count = 0 AndAlso Assay_Data.Count = 0
        End Get
    End Property

    ''' <summary>
    ''' Each file is matched on an exact, trimmed first field. The maxima and the merge run only
    ''' after all three lists are filled, because they read from them. An empty or non-numeric From,
    ''' To or angle field makes To_Single throw.
    ''' </summary>
    Sub New(ByVal borehole_name As String)
        ' Rows are indexed by position, so a short row throws. Geology rows need ten fields and
        ' assay rows need seven.
        For Each row As String() In Read_Rows("boreholes.csv").Where(Function(r) r(0) = borehole_name)
            Borehole_Data.Add(New Collar_Item With {.Collar_Uom = row(1)})
        Next
        For Each row As String() In Read_Rows("geology.csv").Where(Function(r) r(0) = borehole_name)
            Geology_Data.Add(New Geology_Item With {.Geology_From = To_Single(row(1)), .Geology_To = To_Single(row(2)),
                .Geology_Lithology = row(3), .Geology_Stratigraphy = row(4), .Geology_Stratigraphy_No = row(5),
                .Geology_Core_Bearing_Angle = To_Single(row(6)), .Geology_Reef_Color = row(7), .Geology_Reef_Name = row(8),
                .Geology_Remarks = row(9)})
        Next
        ' Blank is set when every field from the fourth onward is empty, including any extra
        ' columns. The grades of such a row are all 0, through Grade.
        For Each row As String() In Read_Rows("assay.csv").Where(Function(r) r(0) = borehole_name)
            ' An assay row with no grades is an unsampled interval.
            Assay_Data.Add(New Assay_Item With {.Assay_From = To_Single(row(1)), .Assay_To = To_Single(row(2)),
                .Assay_Copper = Grade(row(3)), .Assay_Silver = Grade(row(4)), .Assay_Gold = Grade(row(5)), .Assay_Uranium = Grade(row(6)),
                .Blank = row.Skip(3).All(Function(f) f = String.Empty)})
        Next

        CopperMax = Assay_Data.Select(Function(a) a.Assay_Copper).DefaultIfEmpty().Max()
        SilverMax = Assay_Data.Select(Function(a) a.Assay_Silver).DefaultIfEmpty().Max()
        GoldMax = Assay_Data.Select(Function(a) a.Assay_Gold).DefaultIfEmpty().Max()
        UraniumMax = Assay_Data.Select(Function(a) a.Assay_Uranium).DefaultIfEmpty().Max()

        ' Every From and To of both tables becomes a cut point. Distinct uses exact float
        ' equality. For example, geology 0–4 and assay 2–4 give the points 0, 2, 4.
        Dim depths As List(Of Single) = Geology_Data.SelectMany(Function(g) {g.Geology_From, g.Geology_To}).Concat(
            Assay_Data.SelectMany(Function(a) {a.Assay_From, a.Assay_To})).Distinct().OrderBy(Function(d) d).ToList()
        ' This is the largest cut point, whether it came from geology or from assay, and 0 when
        ' there are none.
        FullLength = depths.DefaultIfEmpty().Max()
        Merge(depths)
    End Sub

    ''' <summary>
    ''' Only an empty field is treated as no grade, and it reads as 0. Any other text must parse, or
    ''' it throws.
    ''' </summary>
    Private Shared Function Grade(ByVal text As String) As Single
        Return If(text = String.Empty, 0, To_Single(text))
    End Function

    ''' <summary>
    ''' Each pair of neighbouring depths is one merged interval, with the fields of the geology row
    ''' and the grades of the sampled assay row that hold it. One that neither holds is Blank.
    ''' </summary>
    Private Sub Merge(ByVal depths As List(Of Single))
        ' n sorted points give n−1 slices. With zero or one point the loop does not run, and
        ' Merged_Data stays empty.
        For i As Integer = 0 To depths.Count - 2
            Dim top As Single = depths(i)
            Dim bottom As Single = depths(i + 1)
            ' Because every boundary is a cut point, a slice lies wholly inside a row or wholly
            ' outside it. If rows overlap, the first in file order wins.
            Dim g As Geology_Item = Geology_Data.FirstOrDefault(Function(x) x.Geology_From <= top AndAlso bottom <= x.Geology_To)
            ' Unsampled assay rows are skipped, so a slice they cover keeps zero grades and takes
            ' its geology alone.
            Dim a As Assay_Item = Assay_Data.FirstOrDefault(Function(x) Not x.Blank AndAlso x.Assay_From <= top AndAlso bottom <= x.Assay_To)
            ' A slice is Blank only when it is outside every geology row and every sampled assay
            ' row; 30–32 m of BH-001 is such a gap.
            Dim item As New Merged_Item With {.Merged_From = top, .Merged_To = bottom, .Blank = g Is Nothing AndAlso a Is Nothing}
            If g IsNot Nothing Then
                item.Merged_Lithology = g.Geology_Lithology
                item.Merged_Stratigraphy = g.Geology_Stratigraphy
                item.Merged_Stratigraphy_No = g.Geology_Stratigraphy_No
                item.Merged_Geology_Core_Bearing_Angle = g.Geology_Core_Bearing_Angle
                item.Merged_Geology_Reef_Color = g.Geology_Reef_Color
                item.Merged_Geology_Reef_Name = g.Geology_Reef_Name
                item.Merged_Geology_Remarks = g.Geology_Remarks
            End If
            If a IsNot Nothing Then
                item.Merged_Assay_Copper = a.Assay_Copper
                item.Merged_Assay_Silver = a.Assay_Silver
                item.Merged_Assay_Gold = a.Assay_Gold
                item.Merged_Assay_Uranium = a.Assay_Uranium
            End If
            Merged_Data.Add(item)
        Next
    End Sub

End Class

''' <summary>
''' Only the unit of the collar row is carried.
''' </summary>
Public Class Collar_Item
    Public Property Collar_Uom As String
End Class

Public Class Geology_Item
    Public Property Geology_From As Single
    Public Property Geology_To As Single
    Public Property Geology_Lithology As String
    Public Property Geology_Stratigraphy As String
    Public Property Geology_Stratigraphy_No As String
    Public Property Geology_Core_Bearing_Angle As Single
    Public Property Geology_Reef_Color As String
    Public Property Geology_Reef_Name As String
    Public Property Geology_Remarks As String
    Public Property Page As Integer = 1
End Class

Public Class Assay_Item
    Public Property Assay_From As Single
    Public Property Assay_To As Single
    Public Property Assay_Copper As Single
    Public Property Assay_Silver As Single
    Public Property Assay_Gold As Single
    Public Property Assay_Uranium As Single
    Public Property Blank As Boolean
    Public Property Page As Integer = 1
End Class

''' <summary>
''' Rect is set by the caller that lays the intervals out (BoreholeScale).
''' </summary>
Public Class Merged_Item
    Public Property Merged_From As Single
    Public Property Merged_To As Single
    ''' <summary>
    ''' The strings default to empty, so a slice outside every geology row holds String.Empty rather
    ''' than Nothing.
    ''' </summary>
    Public Property Merged_Lithology As String = String.Empty
    Public Property Merged_Stratigraphy As String = String.Empty
    Public Property Merged_Stratigraphy_No As String = String.Empty
    Public Property Merged_Geology_Core_Bearing_Angle As Single
    Public Property Merged_Geology_Reef_Color As String = String.Empty
    Public Property Merged_Geology_Reef_Name As String = String.Empty
    Public Property Merged_Geology_Remarks As String = String.Empty
    Public Property Merged_Assay_Copper As Single
    Public Property Merged_Assay_Silver As Single
    Public Property Merged_Assay_Gold As Single
    Public Property Merged_Assay_Uranium As Single
    Public Property Blank As Boolean
    Public Property Page As Integer = 1
    ''' <summary>
    ''' This holds the default, empty Rectangle until a layout sets it.
    ''' </summary>
    Public Property Rect As Rectangle
End Class
