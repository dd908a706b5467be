' Turns a mineral type key such as linegraph_Merged_Assay_Gold into a plotted grade profile for
' one page of a borehole. Generate runs the steps in a fixed order. Generate_Data picks the grade
' maximum for the key, and Calc_Data turns it into pixels per grade unit. GenerateImage then walks
' the depth rectangles from top to bottom, reads the matching assay or merged row for each one,
' and calls Get_Color to set the pen colour from that row's grade. The maximum, the scale and the
' colour are held in fields that each step hands to the next, so GenerateImage depends on the two
' earlier calls. Every call draws into and returns the same bitmap.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Borehole.Data
''' <summary>
''' Draws one assay grade as a line down the depth rectangles, with the unclamped value printed in
''' each rectangle. Everything is drawn onto a 32bpp premultiplied ARGB bitmap sized to the picture.
''' </summary>
Public Class BoreholeLineGraph
#Region "Private Variables"
    ''' <summary>
    ''' Source of the per-mineral maxima and of the assay and merged rows, which GenerateImage
    ''' selects by page.
    ''' </summary>
    Private _borehole_data As Borehole_Data
    Private _graph_px As Double

    ''' <summary>
    ''' Set from the constructor's picture size and reset from the bitmap on each drawing call; the
    ''' two agree because the bitmap is made at that size.
    ''' </summary>
    Private _full_height As Single
    Private _full_width As Single

    Private _black_thin_pen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Colour of the grade line, rewritten by Get_Color for each row read; it stays empty when
    ''' neither the colour list nor the fallback table knows the mineral.
    ''' </summary>
    Private _brush_color As Color

    Private _solid_brush As Brush

    ''' <summary>
    ''' Depth rectangles from top to bottom; a row's index in GenerateImage is its position in this
    ''' array.
    ''' </summary>
    Private _borehole_image As Rectangle()

    ''' <summary>
    ''' Set after a drawing call; Generate with _draw False leaves it unchanged.
    ''' </summary>
    Private _generated As Boolean = False

    ''' <summary>
    ''' Offsets taken from the constructor; each drawing call adds 20 to both, so repeated calls
    ''' keep moving them.
    ''' </summary>
    Private _image_top As Single
    Private _image_left As Single

    Private _bitmap As Bitmap

    ''' <summary>
    ''' The key chosen at construction. It selects the maximum in Generate_Data and the data list
    ''' and column in GenerateImage. With its prefixes stripped, it is also the name passed to the
    ''' colour list.
    ''' </summary>
    Private _mineral_type As String = String.Empty
    Private _mineral As String = String.Empty
    ''' <summary>
    ''' Largest grade for the selected mineral; it sets the scale and caps every plotted value.
    ''' </summary>
    Private _mineral_max As Single
    ''' <summary>
    ''' Horizontal pixels per grade unit, computed by Calc_Data.
    ''' </summary>
    Private _unit As Single
#End Region

    Public ReadOnly Property Generated
        Get
            Return _generated
        End Get
    End Property

    ''' <summary>
    ''' Gives back the rectangle array passed to the constructor.
    ''' </summary>
    Public ReadOnly Property Rectangles
        Get
            Return _borehole_image
        End Get
    End Property

    ''' <summary>
    ''' Stores the inputs and allocates an empty bitmap of the picture size; nothing is drawn until
    ''' Generate is called with _draw True.
    ''' </summary>
    Public Sub New(ByVal PictureTop As Integer, ByVal PictureLeft As Integer, ByVal PictureWidth As Integer, ByVal PictureHeight As Integer, ByVal Rectangles As Rectangle(), ByVal borehole_data As Borehole_Data, mineral_type As String)
        Me._mineral_type = mineral_type
        Me._borehole_data = borehole_data

        Me._image_top = PictureTop
        Me._image_left = PictureLeft

        Me._full_height = PictureHeight
        Me._full_width = PictureWidth

        Me._bitmap = New Bitmap(PictureWidth, PictureHeight, Imaging.PixelFormat.Format32bppPArgb)

        Me._borehole_image = Rectangles

    End Sub

    ''' <summary>
    ''' Removes the linegraph_, Assay_ and Merged_ pieces to get a bare name, so
    ''' linegraph_Merged_Assay_Gold becomes Gold. It then asks Mineral_Color_List for a colour for
    ''' that name and grade. The result stays in _brush_color until the next row's call, and
    ''' GenerateImage builds its pen from it.
    ''' </summary>
    Public Sub Get_Color(ByVal value As Single)
        Me._mineral = Me._mineral_type.Replace("linegraph_", "")
        Me._mineral = Me._mineral.Replace("Assay_", "")
        Me._mineral = Me._mineral.Replace("Merged_", "")

        Dim color_list As New Mineral_Color_List
        Me._brush_color = color_list.Get_Color(Me._mineral, value)

        ' When the list returns Color.Empty, a fixed colour for each of four minerals is used; any
        ' other name keeps the empty colour.
        If Me._brush_color = Color.Empty Then
            Select Case Me._mineral
                Case "Copper"
                    Me._brush_color = Color.FromArgb(199, 97, 20)
                Case "Silver"
                    Me._brush_color = Color.FromArgb(192, 192, 192)
                Case "Gold"
                    Me._brush_color = Color.FromArgb(255, 214, 0)
                Case "Uranium"
                    Me._brush_color = Color.FromArgb(0, 128, 0)
            End Select
        End If


    End Sub

    ''' <summary>
    ''' With _draw False the bitmap is returned as it stands, blank if it was never drawn. With
    ''' True, the maximum and scale are computed before GenerateImage because it reads both. Each
    ''' drawing call paints over whatever earlier calls left in the same bitmap.
    ''' </summary>
    Public Function Generate(ByVal _draw As Boolean, ByVal page As Integer) As Image
        If _draw = True Then
            Generate_Data()
            Calc_Data()

            Me._image_top += 20
            Me._image_left += 20

            Me._full_height = Me._bitmap.Height
            Me._full_width = Me._bitmap.Width

            ' The Graphics is disposed after drawing, while the bitmap itself stays alive and is
            ' what gets returned.
            Using _graphx As Graphics = Graphics.FromImage(Me._bitmap)
                Me.GenerateImage(_graphx, page)
            End Using
            Me._generated = True

            Return Me._bitmap
        Else
            Return Me._bitmap
        End If
    End Function

    ''' <summary>
    ''' Each assay key and its merged counterpart share one maximum from Borehole_Data. A key not
    ''' listed here leaves _mineral_max at its previous value, which is 0 on a new instance, and
    ''' Calc_Data turns that into a zero scale.
    ''' </summary>
    Private Sub Generate_Data()
        Select Case Me._mineral_type
            Case "linegraph_Assay_Copper"
                Me._mineral_max = Me._borehole_data.CopperMax
            Case "linegraph_Assay_Silver"
                Me._mineral_max = Me._borehole_data.SilverMax
            Case "linegraph_Assay_Gold"
                Me._mineral_max = Me._borehole_data.GoldMax
            Case "linegraph_Assay_Uranium"
                Me._mineral_max = Me._borehole_data.UraniumMax
            Case "linegraph_Merged_Assay_Copper"
                Me._mineral_max = Me._borehole_data.CopperMax
            Case "linegraph_Merged_Assay_Silver"
                Me._mineral_max = Me._borehole_data.SilverMax
            Case "linegraph_Merged_Assay_Gold"
                Me._mineral_max = Me._borehole_data.GoldMax
            Case "linegraph_Merged_Assay_Uranium"
                Me._mineral_max = Me._borehole_data.UraniumMax
        End Select
    End Sub

    ''' <summary>
    ''' Leaves 5 px on each side: zero grade sits at x = 5 and the maximum reaches width - 5. For
    ''' example, a width of 210 and a maximum of 5 give 200 / 5 = 40 px per unit, so a grade of 2.5
    ''' plots at 5 + 2.5 * 40 = 105. A zero maximum gives a zero scale, which puts every point on
    ''' the axis.
    ''' </summary>
    Private Sub Calc_Data()
        If Me._mineral_max <> 0 Then
            Me._unit = (Me._full_width - 10) / Me._mineral_max
        Else
            Me._unit = 0
        End If
    End Sub

    ''' <summary>
    ''' Works row by row: it picks the data item for the row, caps the grades at the maximum, then
    ''' draws the separator, the line segments and the label. The data index for row count is the
    ''' index of the first item on this page plus count, so the rows and the items of a page must be
    ''' in the same order.
    ''' </summary>
    Private Sub GenerateImage(ByVal _graphx As Graphics, ByVal page As Integer)
        Dim prev_value_1 As Single
        Dim value_1 As Single
        Dim next_value_1 As Single

        Dim count As Integer = 0

        Dim last_blank As Boolean

        Dim next_last_blank As Boolean

        Dim points As New List(Of Point)


        ' With no rectangles nothing is drawn, not even the white background.
        If Me._borehole_image.Length = 0 Then Exit Sub

        _graphx.SmoothingMode = SmoothingMode.AntiAlias
        'Draw the background
        _graphx.FillRectangles(Brushes.White, Me._borehole_image)

        ' Vertical axis at x = 5, running from 45 px above the first rectangle to 10 px above the
        ' bitmap bottom; grade zero plots on this line.
        _graphx.DrawLine(Me._black_thin_pen, 5, Me._borehole_image(0).Top - 45, 5, Me._full_height - 10)

        ' Left edge of the rectangle column, from the same height above the first rectangle down
        ' to its bottom.
        _graphx.DrawLine(Me._black_thin_pen, Me._borehole_image(0).Left, Me._borehole_image(0).Top - 45, Me._borehole_image(0).Left, Me._borehole_image(0).Bottom)

        ' The first row's line starts at this origin, and its x of 5 is the zero-grade position
        ' used for every point.
        Dim origin_point As New Point(5, 5)
        Dim prev_point As New Point(5, 5)
        Dim cur_point As Point
        Dim real_height As Single = origin_point.Y
        For Each rect As Rectangle In Me._borehole_image

            ' Plain assay keys read Assay_Data without neighbour values, so prev_value_1 and
            ' next_value_1 stay 0 for them. Merged keys read Merged_Data and also fetch the
            ' previous and next rows on the same page.
            If Me._mineral_type.Contains("Merged") = False Then

                For Each Item As Assay_Item In Me._borehole_data.Assay_Data
                    Select Case Me._mineral_type
                        Case "linegraph_Assay_Copper"
                            ' Items before the page's first item are skipped. For a matching key,
                            ' the first item on the page fixes the base index and GoTo leaves the
                            ' loop. If no item is on the page, value_1, the colour and last_blank
                            ' keep the previous row's values.
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Copper
                            Me.Get_Color(Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Copper)

                            last_blank = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Blank

                            ' Lands on the label at the end of the assay branch, which falls
                            ' through to skip_merged.
                            GoTo draw
                        Case "linegraph_Assay_Silver"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Silver
                            Me.Get_Color(Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Silver)

                            last_blank = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Blank

                            GoTo draw
                        Case "linegraph_Assay_Gold"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Gold
                            Me.Get_Color(Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Gold)

                            last_blank = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Blank

                            GoTo draw
                        Case "linegraph_Assay_Uranium"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Uranium
                            Me.Get_Color(Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Assay_Uranium)

                            last_blank = Me._borehole_data.Assay_Data(Me._borehole_data.Assay_Data.IndexOf(Item) + count).Blank

                            GoTo draw
                    End Select
                Next
                GoTo skip_merged

draw:

            Else

                For Each Item As Merged_Item In Me._borehole_data.Merged_Data
                    Select Case Me._mineral_type
                        Case "linegraph_Merged_Assay_Copper"
                            If Item.Page <> page Then Continue For


                            value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Copper

                            ' The next row counts only if it exists and lies on the same page;
                            ' otherwise next_value_1 is 0 and the outgoing segment returns to the
                            ' axis. next_last_blank is refreshed only when the next row is on the
                            ' page.
                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count < Me._borehole_data.Merged_Data.Count - 1 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Page = page Then
                                    next_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Merged_Assay_Copper
                                    next_last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Blank
                                Else
                                    next_value_1 = 0
                                End If
                            Else
                                next_value_1 = 0
                            End If


                            ' The previous row is used the same way, only when it exists and is on
                            ' this page, and 0 otherwise.
                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count > 0 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Page = page Then
                                    prev_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Merged_Assay_Copper
                                Else
                                    prev_value_1 = 0
                                End If
                            Else
                                prev_value_1 = 0
                            End If

                            ' The colour follows this row's own grade before capping.
                            Me.Get_Color(Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Copper)

                            last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Blank
                            GoTo skip_merged

                        Case "linegraph_Merged_Assay_Silver"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Silver

                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count < Me._borehole_data.Merged_Data.Count - 1 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Page = page Then
                                    next_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Merged_Assay_Silver
                                    next_last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Blank
                                Else
                                    next_value_1 = 0
                                End If
                            Else
                                next_value_1 = 0
                            End If


                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count > 0 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Page = page Then
                                    prev_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Merged_Assay_Silver
                                Else
                                    prev_value_1 = 0
                                End If
                            Else
                                prev_value_1 = 0
                            End If

                            Me.Get_Color(Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Silver)

                            last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Blank
                            GoTo skip_merged

                        Case "linegraph_Merged_Assay_Gold"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Gold

                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count < Me._borehole_data.Merged_Data.Count - 1 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Page = page Then
                                    next_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Merged_Assay_Gold
                                    next_last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Blank
                                Else
                                    next_value_1 = 0
                                End If
                            Else
                                next_value_1 = 0
                            End If


                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count > 0 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Page = page Then
                                    prev_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Merged_Assay_Gold
                                Else
                                    prev_value_1 = 0
                                End If
                            Else
                                prev_value_1 = 0
                            End If

                            Me.Get_Color(Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Gold)

                            last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Blank
                            GoTo skip_merged

                        Case "linegraph_Merged_Assay_Uranium"
                            If Item.Page <> page Then Continue For

                            value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Uranium

                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count < Me._borehole_data.Merged_Data.Count - 1 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Page = page Then
                                    next_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Merged_Assay_Uranium
                                    next_last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count + 1).Blank
                                Else
                                    next_value_1 = 0
                                End If
                            Else
                                next_value_1 = 0
                            End If


                            If Me._borehole_data.Merged_Data.IndexOf(Item) + count > 0 Then
                                If Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Page = page Then
                                    prev_value_1 = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count - 1).Merged_Assay_Uranium
                                Else
                                    prev_value_1 = 0
                                End If
                            Else
                                prev_value_1 = 0
                            End If

                            Me.Get_Color(Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Merged_Assay_Uranium)
                            last_blank = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(Item) + count).Blank
                            GoTo skip_merged
                    End Select
                Next

            End If
skip_merged:
            ' Keeps the uncapped grade for the label. For example, with a maximum of 5 a grade of
            ' 7.3 is plotted at 5, which is x = width - 5, but labelled 7.3.
            Dim r_val_1 As Single = value_1

            If value_1 > Me._mineral_max Then
                value_1 = Me._mineral_max
            End If
            If prev_value_1 > Me._mineral_max Then
                prev_value_1 = Me._mineral_max
            End If
            If next_value_1 > Me._mineral_max Then
                next_value_1 = Me._mineral_max
            End If


            ' Blank rows draw nothing but still advance count, keeping the row index aligned with
            ' the data offset.
            If last_blank = False Then

                ' Separator along the row's bottom edge, starting 45 px left of the rectangle and
                ' ending 5 px from the right side.
                _graphx.DrawLine(Me._black_thin_pen, rect.Left - 45, rect.Bottom, Me._full_width - 5, rect.Bottom)


                ' A new 2 px pen is made per row because the colour can change with each row's
                ' grade.
                Dim col As Pen = New Pen(Me._brush_color, 2)


                ' Points sit at the vertical middle of their rectangle, with x equal to grade
                ' times _unit plus 5.
                If count = 0 Then
                    cur_point = New Point((value_1 * Me._unit) + origin_point.X, (rect.Height / 2) + rect.Top)
                Else
                    ' Rebuilt from prev_value_1 at the previous rectangle's middle; a prev_value_1
                    ' of 0 puts it on the axis.
                    prev_point = New Point((prev_value_1 * Me._unit) + origin_point.X, (Me._borehole_image(count - 1).Height / 2) + Me._borehole_image(count - 1).Top)


                    cur_point = New Point((value_1 * Me._unit) + origin_point.X, (rect.Height / 2) + rect.Top)
                End If

                ' The entering segment is drawn for the first row, from the origin, or when the
                ' previous value is 0. In other cases the previous row's outgoing segment has
                ' already reached this point when the rectangles touch. For example, with a
                ' previous grade of 2, this grade 3 and a scale of 40, the previous row drew from
                ' x = 85 to x = 125 at this row's middle.
                If count = 0 Or prev_value_1 = 0 Then
                    _graphx.DrawLine(col, prev_point, cur_point)
                End If


                points.Add(cur_point)
                prev_point = cur_point


                ' The outgoing segment aims at the next row's grade. Its y is this bottom plus
                ' half the next height, which is the next point when the rectangles touch. A blank
                ' next row sends the line back to the axis at this rectangle's bottom. The last
                ' rectangle ends at its own bottom edge, at next_value_1's x.
                If count < Me._borehole_image.Count - 1 Then
                    If next_last_blank = False Then
                        cur_point = New Point((next_value_1 * Me._unit) + origin_point.X, (Me._borehole_image(count + 1).Height / 2) + rect.Bottom)
                    Else
                        cur_point = New Point(origin_point.X, (rect.Height / 2) + prev_point.Y)
                    End If

                Else
                    cur_point = New Point((next_value_1 * Me._unit) + origin_point.X, (rect.Height / 2) + prev_point.Y)

                End If
                _graphx.DrawLine(col, prev_point, cur_point)
                points.Add(cur_point)
                prev_point = cur_point

                real_height += rect.Height
                If Me._borehole_image.Count - 1 < count Then
                    Dim bottom_point As New Point(origin_point.X, Me._borehole_image(count + 1).Top)

                    _graphx.DrawLine(col, prev_point, bottom_point)

                End If
                real_height += rect.Height

                ' The label starts 2 px inside the left edge and 2 px above the row's middle; the
                ' font and pen are released for every row.
                Dim string_val As String = r_val_1.ToString
                Dim stringFont = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)
                Dim measured_string As RectangleF = New RectangleF(rect.Left + 2, rect.Top + rect.Height / 2 - 2, rect.Width, rect.Height)

                _graphx.DrawString(string_val, stringFont, Brushes.Black, measured_string)
                stringFont.Dispose()
                col.Dispose()

            End If
            count += 1


        Next
    End Sub
End Class
