' Draws a vertical depth ruler into a bitmap the size of the picture and lays out one rectangle
' per merged borehole interval on the same pixel scale. The constructor reads the collar unit of
' the first record, and Calculate_Rectangles turns it into pixels per unit. Generate_Image draws
' ticks and labels with that same value, so interval tops line up with ruler depths. Each Generate
' call moves Ruler_Start to the last labelled value, so successive calls continue the ruler where
' the previous one stopped.
Imports Borehole.Data

Public Class BoreholeScale

#Region "Variables"
    Private _image_rect As Rectangle

    ''' <summary>
    ''' Pixels per collar unit on the page, set in Calculate_Rectangles and read by Generate_Image.
    ''' It keeps its default zero when the borehole data is empty.
    ''' </summary>
    Private _page_ppu As Single

    Private _graph_ppu As Single
    Private _height As Single
    Private _width As Single

    Private _drawing_pen As Pen
    Private _big_line_size As Integer
    Private _mid_line_size As Integer
    Private _small_line_size As Integer
    Private _offset As Integer
    ''' <summary>
    ''' Ticks get a label every _line_interval units and a big line every _big_line_interval units,
    ''' counted from the first tick.
    ''' </summary>
    Private _line_interval As Integer
    Private _big_line_interval As Integer
    Private _down_line_length As Integer

    Private _bitmap As Bitmap

    ''' <summary>
    ''' _start and _end are the top and bottom y of the ruler axis, and rectangles are placed
    ''' downward from _start as well.
    ''' </summary>
    Private _start As Single
    Private _end As Single

    Private _rectangles As Rectangle()
    Private _graph_rectangles As Rectangle()
    Private _borehole_data As Borehole_Data
    Private _adjustment As Single
    Private _control_scale As Single
    ''' <summary>
    ''' First labelled value of the ruler; Generate_Image moves it forward after each drawing.
    ''' </summary>
    Private _ruler_start As Single
    Private _ruler_interval As Single
    Private _font As Font

#End Region

#Region "Properties"
    Public ReadOnly Property Rectangles()
        Get
            Return _rectangles
        End Get
    End Property

    Public Property Ruler_Start() As Single
        Get
            Return _ruler_start
        End Get
        Set(ByVal value As Single)
            _ruler_start = value
        End Set
    End Property

    Public ReadOnly Property Ruler_Interval() As Single
        Get
            Return _ruler_interval
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' control_scale is the drawing scale as a fraction, 0.01 for 1/100. The ruler runs from 50 px
    ''' down to 10 px above the bottom, the axis line 5 px from the left.
    ''' </summary>
    Public Sub New(ByVal PictureTop As Integer, ByVal PictureLeft As Integer, ByVal PictureWidth As Integer, ByVal PictureHeight As Integer, ByVal borehole_data As Borehole_Data, ByVal control_scale As Single)
        _image_rect = New Rectangle(PictureLeft, PictureTop, PictureWidth, PictureHeight)
        _width = PictureWidth
        _height = PictureHeight
        _borehole_data = borehole_data
        _control_scale = control_scale
        _bitmap = New Bitmap(PictureWidth, PictureHeight)
        _drawing_pen = New Pen(Color.Black, 1)
        _font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Pixel)
        _offset = 5
        _start = 50
        _end = _height - 10
        ' The target is an Integer, so the Single difference is rounded; this is the ruler length
        ' in pixels.
        _down_line_length = _end - _start
        _big_line_size = 15
        _mid_line_size = 10
        _small_line_size = 5
        _line_interval = 5
        _big_line_interval = 10
        ' Runs last because it needs _start, _width and _control_scale to be set already.
        GenerateData()
    End Sub

    Public Function Generate() As Bitmap
        Generate_Image()
        Return _bitmap
    End Function

    Private Sub Generate_Image()
        Dim graphx As Graphics = Graphics.FromImage(_bitmap)
        graphx.FillRectangle(Brushes.White, _bitmap.GetBounds(GraphicsUnit.Pixel))
        graphx.DrawLine(_drawing_pen, _offset, _start, _offset, _end)
        Dim full_length_units As Single
        Dim ruler_current As Single = _ruler_start
        ' Pixels divided by pixels per unit gives the ruler length in units. Example: a 560 px
        ' picture gives _end 550 and a 500 px ruler; at 2 px per unit that is 250 units, with
        ' ticks 0 to 250 at y 50, 52, up to 550.
        full_length_units = _down_line_length / _page_ppu

        ' The loop bound is rounded to an Integer. If the unit count is not whole, no pass
        ' equals full_length_units, so the last tick is drawn as an ordinary one.
        For Iteration As Integer = 0 To full_length_units
            If Iteration = 0 Then
                graphx.DrawLine(_drawing_pen, _offset, _start, _offset + _big_line_size, _start) ' draw big at top
                graphx.DrawString((_ruler_start + Iteration).ToString, _font, Brushes.Black, _offset + _big_line_size + 5, _start - 5)
                ruler_current = _ruler_start + Iteration
            ElseIf Iteration = full_length_units Then
                ' Reached only when the unit count is whole. The end tick gets no label, so in the
                ' 250 unit example the last label is at 245.
                graphx.DrawLine(_drawing_pen, _offset, Iteration * _page_ppu + _start, _offset + _big_line_size, Iteration * _page_ppu + _start) ' draw big at end
            Else
                ' Every fifth unit gets a mid tick and a label, and that value becomes the
                ' candidate for the next ruler start.
                If Iteration Mod _line_interval = 0 Then
                    graphx.DrawLine(_drawing_pen, _offset, Iteration * _page_ppu + _start, _offset + _mid_line_size, Iteration * _page_ppu + _start)
                    graphx.DrawString((_ruler_start + Iteration).ToString, _font, Brushes.Black, _offset + _mid_line_size + 5, Iteration * _page_ppu + _start - 5)
                    ruler_current = _ruler_start + Iteration
                Else
                    graphx.DrawLine(_drawing_pen, _offset, Iteration * _page_ppu + _start, _offset + _small_line_size, Iteration * _page_ppu + _start)
                End If
                ' Each tick is drawn a second time here. The shorter line lies inside the longer
                ' one, so multiples of ten end up big, other multiples of five stay mid, and the
                ' rest stay small.
                If Iteration Mod _big_line_interval = 0 Then
                    graphx.DrawLine(_drawing_pen, _offset, Iteration * _page_ppu + _start, _offset + _big_line_size, Iteration * _page_ppu + _start)
                Else
                    graphx.DrawLine(_drawing_pen, _offset, Iteration * _page_ppu + _start, _offset + _small_line_size, Iteration * _page_ppu + _start)
                End If
            End If
        Next

        ' The interval is the span from the old start to the last labelled value, and that value
        ' becomes the new start. Starting at 0 in the 250 unit example gives an interval of 245
        ' and a Ruler_Start of 245 for the next call.
        _ruler_interval = ruler_current - _ruler_start
        _ruler_start = ruler_current
        graphx.Dispose()
    End Sub

    Private Sub GenerateData()
        ' With empty data, _rectangles is never set and _page_ppu stays zero.
        If _borehole_data.IsEmpty Then Exit Sub
        Dim adjustment As Single
        Dim uom As Calculations.Unit_Of_Measure
        ' Only the first record's collar unit is read, and any string not listed here falls back
        ' to millimetres.
        Select Case _borehole_data.Borehole_Data(0).Collar_Uom
            Case "mm"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Millimeters)
            Case "cm"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Centimeters)
            Case "m"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Meters)
            Case "inch"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Inches)
            Case "feet"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Feet)
            Case "yard"
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Yards)
            Case Else
                uom = New Calculations.Unit_Of_Measure(Calculations.MeasurementUnit.Millimeters)
        End Select

        ' This Adjustment factor scales Pixels_Per_mm into pixels per collar unit in
        ' Calculate_Rectangles.
        adjustment = uom.Adjustment

        Calculate_Rectangles(adjustment)

    End Sub

    ''' <summary>
    ''' Pixels per unit of the collar's unit on the page, then one rectangle per merged interval at
    ''' that spacing, so a ruler tick at a depth and the top of an interval starting there meet.
    ''' </summary>
    Private Sub Calculate_Rectangles(ByVal uom_adjustment As Single)
        _page_ppu = uom_adjustment * Calculations.Unit_Of_Measure.Pixels_Per_mm * _control_scale
        For Each item As Merged_Item In _borehole_data.Merged_Data
            ' Rectangles start 50 px from the left and stop 5 px short of the right edge. Their
            ' top is _start plus depth times pixels per unit. Example: at 2 px per unit, From 10
            ' and To 15 give y 70 and height 10; CInt rounds fractional pixels.
            item.Rect = New Rectangle(50, CInt(_start + item.Merged_From * _page_ppu), CInt(_width - 55), CInt((item.Merged_To - item.Merged_From) * _page_ppu))
        Next
        ' Rectangle is a structure, so the array holds copies, and later changes to an item's Rect
        ' do not reach Rectangles.
        _rectangles = _borehole_data.Merged_Data.Select(Function(item) item.Rect).ToArray()
    End Sub

#Region "Calculate Data"
    Private Sub CalcData()


    End Sub
#End Region

#End Region

End Class
