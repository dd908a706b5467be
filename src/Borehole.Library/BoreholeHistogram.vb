' Draws a horizontal bar histogram of one mineral's assay values for one page of borehole data
' onto a bitmap, with one bar per supplied rectangle. The constructor fixes the bitmap size and
' the rectangles. Generate then runs Generate_Data to pick the mineral maximum, Calc_Data to turn
' it into pixels per unit, and GenerateImage to draw. They must run in that order because each
' step reads the field the step before it set. The mineral type string selects both the data list
' (plain or merged assays) and the mineral, and Get_Color maps each value to a bar colour.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Borehole.Data
Public Class BoreholeHistogram
    Private _borehole_data As Borehole_Data
    Private _graph_px As Double
    Private _full_height As Single
    Private _full_width As Single

    Private _black_thin_pen As New Pen(Color.Black, 1.0F)
    Private _brush_color As Color
    Private _solid_brush As Brush
    ''' <summary>
    ''' Caller-supplied layout, one rectangle per record shown on the page, in record order; bars
    ''' are drawn at these positions, so this class does no vertical layout of its own.
    ''' </summary>
    Private _borehole_image() As Rectangle
    Private _generated As Boolean = False
    Private _image_top As Single
    Private _image_left As Single
    Private _bitmap As Bitmap
    Private _mineral_type As String = String.Empty
    Private _mineral As String = String.Empty
    ''' <summary>
    ''' Largest value of the chosen mineral; it stays 0 when the mineral type matches no case in
    ''' Generate_Data.
    ''' </summary>
    Private _mineral_max As Single
    ''' <summary>
    ''' Pixels per assay unit, set by Calc_Data and used to size each bar's width.
    ''' </summary>
    Private _unit As Single

    ''' <summary>
    ''' True only after Generate has been called with drawing enabled.
    ''' </summary>
    Public ReadOnly Property Generated()
        Get
            Return _generated
        End Get
    End Property

    Public ReadOnly Property Rectangles()
        Get
            Return _borehole_image
        End Get
    End Property

    Public Sub New(ByVal PictureTop As Integer, ByVal PictureLeft As Integer, ByVal PictureWidth As Integer, ByVal PictureHeight As Integer, ByVal Rectangles() As Rectangle, ByVal borehole_data As Borehole_Data, ByVal mineral_type As String)
        _mineral_type = mineral_type
        _borehole_data = borehole_data
        _image_top = PictureTop
        _image_left = PictureLeft
        _full_height = PictureHeight
        _full_width = PictureWidth
        ' The bitmap matches the picture size given here; Generate later reads its width and
        ' height back as the drawing bounds.
        _bitmap = New Bitmap(PictureWidth, PictureHeight, PixelFormat.Format32bppPArgb)
        _borehole_image = Rectangles
    End Sub
    ''' <summary>
    ''' Sets _brush_color for a value, first from the mineral colour list and otherwise from a fixed
    ''' colour per mineral. A mineral outside the four cases keeps whatever the list returned.
    ''' </summary>
    Public Sub Get_Color(ByVal value As Single)
        ' Strips the prefixes to get the bare mineral name, e.g. "histogram_Merged_Assay_Gold"
        ' becomes "Merged_Assay_Gold", then "Merged_Gold", then "Gold".
        _mineral = _mineral_type.Replace("histogram_", "")
        _mineral = _mineral.Replace("Assay_", "")
        _mineral = _mineral.Replace("Merged_", "")
        Dim color_list As New Borehole.Data.Mineral_Color_List
        _brush_color = color_list.Get_Color(_mineral, value)
        If _brush_color = Color.Empty Then
            Select Case _mineral
                Case "Copper"
                    _brush_color = Color.FromArgb(199, 97, 20)
                Case "Silver"
                    _brush_color = Color.FromArgb(192, 192, 192)
                Case "Gold"
                    _brush_color = Color.FromArgb(255, 214, 0)
                Case "Uranium"
                    _brush_color = Color.FromArgb(0, 128, 0)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' When _draw is False, the bitmap is returned untouched: blank if nothing was drawn yet,
    ''' otherwise the last drawing.
    ''' </summary>
    Public Function Generate(ByVal _draw As Boolean, ByVal page As Integer) As Image
        If _draw Then
            Generate_Data()
            Calc_Data()
            _image_top += 20
            _image_left += 20
            _full_height = _bitmap.Height
            _full_width = _bitmap.Width
            Using _graphx As Graphics = Graphics.FromImage(_bitmap)
                GenerateImage(_graphx, page)
            End Using
            _generated = True
            Return _bitmap
        Else
            Return _bitmap
        End If
    End Function

    ''' <summary>
    ''' Picks the maximum by exact mineral type; plain and merged types of the same mineral share
    ''' one maximum.
    ''' </summary>
    Private Sub Generate_Data()
        Select Case _mineral_type
            Case "histogram_Assay_Copper"
                _mineral_max = _borehole_data.CopperMax
            Case "histogram_Assay_Silver"
                _mineral_max = _borehole_data.SilverMax
            Case "histogram_Assay_Gold"
                _mineral_max = _borehole_data.GoldMax
            Case "histogram_Assay_Uranium"
                _mineral_max = _borehole_data.UraniumMax
            Case "histogram_Merged_Assay_Copper"
                _mineral_max = _borehole_data.CopperMax
            Case "histogram_Merged_Assay_Silver"
                _mineral_max = _borehole_data.SilverMax
            Case "histogram_Merged_Assay_Gold"
                _mineral_max = _borehole_data.GoldMax
            Case "histogram_Merged_Assay_Uranium"
                _mineral_max = _borehole_data.UraniumMax
        End Select
    End Sub
    Private Sub Calc_Data()
        If _mineral_max <> 0 Then
            ' The 10 pixels keep the longest bar short of the right edge. For example, a width of
            ' 210 and a maximum of 50 give 4 pixels per unit, so a value of 12.5 draws a 50-pixel
            ' bar. A zero maximum gives zero-width bars instead of dividing by zero.
            _unit = (_full_width - 10) / _mineral_max
        Else
            _unit = 0
        End If

    End Sub
    ''' <summary>
    ''' Draws onto the given graphics in the bitmap's coordinates; the page number picks which
    ''' records feed the rectangles.
    ''' </summary>
    Private Sub GenerateImage(ByVal _graphx As Graphics, ByVal page As Integer)
        Dim _mineral_value As Single
        Dim counter As Integer = 0
        ' With no rectangles there is nothing to anchor the axes to, so the bitmap stays blank.
        If _borehole_image.Length = 0 Then Exit Sub
        _graphx.FillRectangles(Brushes.White, _borehole_image)
        ' Left axis at x = 5, starting 45 pixels above the first rectangle and ending 10 pixels
        ' above the bitmap bottom.
        _graphx.DrawLine(_black_thin_pen, 5, _borehole_image(0).Top - 45, 5, _full_height - 10)
        _graphx.DrawLine(_black_thin_pen, _borehole_image(0).Left, _borehole_image(0).Top - 45, _borehole_image(0).Left, _borehole_image(0).Bottom)
        Dim is_blank As Boolean = False
        For Each rect In _borehole_image
            ' Type strings containing "Merged" read Merged_Data; all others read Assay_Data.
            If Not _mineral_type.Contains("Merged") Then
                For Each item In _borehole_data.Assay_Data
                    Select Case _mineral_type
                        Case "histogram_Assay_Copper"
                            ' The scan stops at the first record on the requested page. The
                            ' rectangle at position counter then reads the record counter places
                            ' after it. For example, if page 2 starts at index 7, the fourth
                            ' rectangle (counter 3) reads index 10.
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Copper
                            Get_Color(_borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Copper)
                            is_blank = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Assay_Silver"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Silver
                            Get_Color(_borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Silver)
                            is_blank = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Assay_Gold"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Gold
                            Get_Color(_borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Gold)
                            is_blank = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Assay_Uranium"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Uranium
                            Get_Color(_borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Assay_Uranium)
                            is_blank = _borehole_data.Assay_Data(_borehole_data.Assay_Data.IndexOf(item) + counter).Blank
                            Exit For
                    End Select
                Next
            Else
                For Each item In _borehole_data.Merged_Data
                    Select Case _mineral_type
                        Case "histogram_Merged_Assay_Copper"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Copper
                            Get_Color(_borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Copper)
                            is_blank = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Merged_Assay_Silver"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Silver
                            Get_Color(_borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Silver)
                            is_blank = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Merged_Assay_Gold"
                            If item.Page <> page Then Continue For
                            _mineral_value = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Gold
                            Get_Color(_borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Gold)
                            is_blank = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Blank
                            Exit For
                        Case "histogram_Merged_Assay_Uranium"
                            If item.Page <> page Then Continue For

                            _mineral_value = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Uranium
                            Get_Color(_borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Merged_Assay_Uranium)
                            is_blank = _borehole_data.Merged_Data(_borehole_data.Merged_Data.IndexOf(item) + counter).Blank
                            Exit For

                    End Select
                Next
            End If
            ' Blank records get no bar, separator line or label, so their rectangle stays white.
            If Not is_blank Then
                ' Bar width is the value times _unit, so a value equal to the mineral maximum
                ' spans the full width less 10 pixels.
                Dim rec_mineral As New Rectangle(rect.X, rect.Y, CInt(_mineral_value * _unit), rect.Height)

                ' Separator line along the bar's bottom edge, reaching from 45 pixels left of the
                ' rectangle to 5 pixels short of the right edge.
                _graphx.DrawLine(_black_thin_pen, rect.Left - 45, rect.Bottom, _full_width - 5, rect.Bottom)
                ' A new brush per bar, since each value may map to a different colour; it is
                ' disposed straight after filling.
                _solid_brush = New SolidBrush(_brush_color)
                _graphx.FillRectangle(_solid_brush, rec_mineral)
                _solid_brush.Dispose()
                _graphx.DrawRectangle(_black_thin_pen, rec_mineral)
                Using label_font As New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)
                    ' The value label starts 2 pixels inside the rectangle and just above its
                    ' vertical middle, clipped to the rectangle's size.
                    _graphx.DrawString(_mineral_value.ToString(), label_font, Brushes.Black, New RectangleF(rect.Left + 2, CSng(rect.Top + (rect.Height / 2) - 2), rect.Width, rect.Height))
                End Using
            End If

            ' Advances for every rectangle, blank or not, so rectangles and records stay paired by
            ' position.
            counter += 1
        Next

    End Sub

End Class
