Partial Public Class BoreholeTemp

#Region "Generate Data"
    ''' <summary>
    ''' One rectangle per geology interval, 15 px from the top plus its depth in pixels, 20 px
    ''' from the left and 60 px narrower than the picture.
    ''' </summary>
    Private Sub GenerateData()
        CalcData()
        _borehole_image = _bd.Geology_Data.Select(Function(item) New Rectangle(20, CInt(15 + item.Geology_From * _graph_px),
            CInt(_full_width - 60), CInt((item.Geology_To - item.Geology_From) * _graph_px))).ToArray()
    End Sub
#End Region

End Class
