' Paints a borehole column for one page and outlines each depth rectangle. Each rectangle is
' filled with a lithology or stratigraphy pattern or colour from the borehole data, or with a
' random colour when none is found. Generate shifts the stored offsets, refreshes the size from
' the bitmap, and passes a Graphics on that bitmap to GenerateImage, which chooses a brush for
' each rectangle from graph_type and image_type. After the rectangles it draws a baseline and two
' vertical frame lines. The bitmap persists across calls, so each drawing call paints over the
' previous one.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Borehole.Data
Public Class BoreholeProfile
#Region "Private Variables"
    Private _bd As Borehole_Data

    Private _graph_px As Double

    Private _full_height As Single
    Private _full_width As Single

    Private _black_thin_pen As New Pen(Color.Black, 1)
    Private _solid_brush As Brush

    ''' <summary>
    ''' Depth rectangles from top to bottom; they are also returned by Rectangles and used to place
    ''' the frame lines.
    ''' </summary>
    Private _borehole_image As Rectangle()

    ''' <summary>
    ''' Set after a drawing call.
    ''' </summary>
    Private _generated As Boolean = False

    Private _image_top As Single
    Private _image_left As Single

    Private _bitmap As Bitmap

    Private _borehole_data As Borehole_Data
#End Region


    Public ReadOnly Property Generated
        Get
            Return Me._generated
        End Get
    End Property

    Public ReadOnly Property Rectangles
        Get
            Return Me._borehole_image
        End Get
    End Property

    ''' <summary>
    ''' Allocates a blank bitmap of the picture size; the width and height fields are filled later
    ''' by Generate.
    ''' </summary>
    Public Sub New(ByVal PictureTop As Integer, ByVal PictureLeft As Integer, ByVal PictureWidth As Integer, ByVal PictureHeight As Integer, ByVal Rectangles As Rectangle(), ByVal borehole_data As Borehole_Data)

        Me._image_top = PictureTop
        Me._image_left = PictureLeft

        Me._borehole_data = borehole_data
        Me._bitmap = New Bitmap(PictureWidth, PictureHeight, Imaging.PixelFormat.Format32bppPArgb)

        Me._borehole_image = Rectangles
    End Sub

    ''' <summary>
    ''' With _draw False the bitmap is returned untouched. graph_type Geology or Merged selects the
    ''' data list, and image_type, read only for Merged, chooses between lithology and stratigraphy.
    ''' </summary>
    Public Function Generate(ByVal _draw As Boolean, ByVal graph_type As String, page As Integer, image_type As String) As Image
        If _draw = True Then

            ' Both offsets grow by 5 on each drawing call.
            Me._image_top += 5
            Me._image_left += 5


            Me._full_height = Me._bitmap.Height
            Me._full_width = Me._bitmap.Width

            Me.GenerateData()
            Using _graphx As Graphics = Graphics.FromImage(Me._bitmap)
                Me.GenerateImage(_graphx, graph_type, page, image_type)
            End Using
            Me._generated = True

            Return Me._bitmap
        Else
            Return Me._bitmap
        End If
    End Function

    Private Sub GenerateData()

    End Sub

    Private Sub CalcData()

    End Sub

    Private Sub GenerateImage(ByVal _graphx As Graphics, ByVal graph_type As String, page As Integer, image_type As String)

        ' Randomize seeds the VB Rnd generator, while the colours come from r_rand, a separately
        ' constructed Random, so fallback colours can differ from call to call.
        Randomize()

        Dim image_width As Single

        Dim r_rand As New Random

        Dim count As Integer = 0

        ' Without rectangles nothing is drawn, and this guard also keeps the count - 1 indexing
        ' after the loop in range.
        If Me._borehole_image.Length = 0 Then Exit Sub

        ' border_pen is shared across rectangles. A blank Merged match switches it to transparent,
        ' and it stays that way for later rectangles until a non-blank match sets it back.
        Dim border_pen As Pen = Me._black_thin_pen


        image_width = 0


        Dim rect_color As Color

        For Each rect As Rectangle In Me._borehole_image


            ' Fallback colour for this rectangle; each channel runs from 1 to 254 because the
            ' upper bound of Next is exclusive.
            rect_color = Color.FromArgb(r_rand.Next(1, 255), r_rand.Next(1, 255), r_rand.Next(1, 255))

            Me._solid_brush = New SolidBrush(rect_color)

            ' The row takes the geology item count places after the first item on this page.
            If graph_type = "Geology" Then
                ' Each visited item is followed by a fill and outline of rect, so items before the
                ' page's first item paint it with the random colour. The last fill comes at that
                ' first on-page item, using its chosen brush. An empty Geology_Data leaves the
                ' rectangle unpainted.
                For Each item As Geology_Item In Me._borehole_data.Geology_Data
                    If item.Page = page Then
                        If Me._borehole_data.Geology_Data.IndexOf(item) + count <= Me._borehole_data.Geology_Data.Count - 1 Then

                            Dim lithology As String = Me._borehole_data.Geology_Data(Me._borehole_data.Geology_Data.IndexOf(item) + count).Geology_Lithology
                            ' An available image is used ahead of a colour, and both image
                            ' branches build the same texture brush; with neither, the random
                            ' colour stays.
                            If Me._borehole_data.Lithology_Images.Check_Lithology_Image(lithology) = True Then
                                If Me._borehole_data.Lithology_Images.Check_Lithology_Color(lithology) = True Then
                                    Me._solid_brush = New TextureBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Image(lithology))

                                Else
                                    Me._solid_brush = New TextureBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Image(lithology))

                                End If
                            Else
                                If Me._borehole_data.Lithology_Images.Check_Lithology_Color(lithology) = True Then
                                    Me._solid_brush = New SolidBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Color(lithology))
                                Else
                                    Me._solid_brush = New SolidBrush(rect_color)
                                End If
                            End If
                        Else
                            Me._solid_brush = New SolidBrush(rect_color)
                        End If
                    End If
                    _graphx.FillRectangle(Me._solid_brush, rect)
                    _graphx.DrawRectangle(border_pen, rect)
                    If item.Page = page Then Exit For
                Next

            ElseIf graph_type = "Merged" Then
                ' Every merged item is visited and rect is repainted after each one. The brush and
                ' pen set by a matching item, one whose Page and Rect equal this page and
                ' rectangle, carry into later repaints, so the last match decides the look.
                For Each item As Merged_Item In Me._borehole_data.Merged_Data
                    ' A blank match draws no border; a non-blank match draws it black again.
                    If item.Blank = True And item.Page = page And item.Rect = rect Then
                        border_pen = Pens.Transparent
                        Me._solid_brush = Brushes.White

                    ElseIf item.Blank = False And item.Page = page And item.Rect = rect Then
                        border_pen = Me._black_thin_pen
                        If Me._borehole_data.Merged_Data.IndexOf(item) <= Me._borehole_data.Merged_Data.Count - 1 Then
                            ' image_type picks which name of the Merged_Item is looked up; any
                            ' other value keeps the random fill.
                            If image_type = "lithology" Then
                                Dim lithology As String = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(item)).Merged_Lithology
                                If Me._borehole_data.Lithology_Images.Check_Lithology_Image(lithology) = True Then
                                    If Me._borehole_data.Lithology_Images.Check_Lithology_Color(lithology) = True Then
                                        Me._solid_brush = New TextureBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Image(lithology))

                                    Else
                                        Me._solid_brush = New TextureBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Image(lithology))

                                    End If
                                Else
                                    If Me._borehole_data.Lithology_Images.Check_Lithology_Color(lithology) = True Then
                                        Me._solid_brush = New SolidBrush(Me._borehole_data.Lithology_Images.Get_Lithology_Color(lithology))
                                    Else
                                        Me._solid_brush = New SolidBrush(rect_color)
                                    End If
                                End If

                            ElseIf image_type = "stratigraphy" Then
                                Dim stratigraphy As String = Me._borehole_data.Merged_Data(Me._borehole_data.Merged_Data.IndexOf(item)).Merged_Stratigraphy
                                If Me._borehole_data.Stratigraphy_Images.Check_Stratigraphy_Image(stratigraphy) = True Then
                                    If Me._borehole_data.Stratigraphy_Images.Check_Stratigraphy_Color(stratigraphy) = True Then
                                        Me._solid_brush = New TextureBrush(Me._borehole_data.Stratigraphy_Images.Get_Stratigraphy_Image(stratigraphy))

                                    Else
                                        Me._solid_brush = New TextureBrush(Me._borehole_data.Stratigraphy_Images.Get_Stratigraphy_Image(stratigraphy))

                                    End If
                                Else
                                    If Me._borehole_data.Stratigraphy_Images.Check_Stratigraphy_Color(stratigraphy) = True Then
                                        Me._solid_brush = New SolidBrush(Me._borehole_data.Stratigraphy_Images.Get_Stratigraphy_Color(stratigraphy))
                                    Else
                                        Me._solid_brush = New SolidBrush(rect_color)
                                    End If
                                End If

                            Else
                                Me._solid_brush = New SolidBrush(rect_color)
                            End If
                        End If


                    End If
                    _graphx.FillRectangle(Me._solid_brush, rect)
                    _graphx.DrawRectangle(border_pen, rect)
                Next

            Else
                ' Any other graph_type gets the random colour with the black border.
                _graphx.FillRectangle(Me._solid_brush, rect)
                _graphx.DrawRectangle(border_pen, rect)
            End If

            count += 1
        Next
        ' Frame lines use the black pen whatever the last rectangle used.
        border_pen = Me._black_thin_pen

        ' count now equals the number of rectangles, so count - 1 is the last one, and its right
        ' edge fixes the column's right frame line.
        image_width = Me._borehole_image(count - 1).Right

        ' Baseline along the last rectangle's bottom, from its left edge to 5 px short of the
        ' bitmap's right side.
        _graphx.DrawLine(border_pen, Me._borehole_image(count - 1).Left, Me._borehole_image(count - 1).Bottom, Me._full_width - 5, Me._borehole_image(count - 1).Bottom)

        ' Vertical frame lines at x = 5 and at the column's right edge, from the first rectangle's
        ' top to the last one's bottom.
        _graphx.DrawLine(border_pen, 5, Me._borehole_image(0).Top, 5, Me._borehole_image(count - 1).Bottom)
        _graphx.DrawLine(border_pen, image_width, Me._borehole_image(0).Top, image_width, Me._borehole_image(count - 1).Bottom)

    End Sub
End Class
