' Stand-in for the VB-Report 6 control for .xlsx templates (VBReport6.XlsxReportCtrl) and its
' enumerations; the work is done by VBReportCore.ReportCtrl over NPOI.
Namespace VBReport6

    Public Class XlsxReportCtrl
        Inherits VBReportCore.ReportCtrl(Of xlViewZoom, xlVersion, xlMaxEndPoint, xlCtrlMode)
    End Class

    Public Enum xlViewZoom
        xlViewZoomAuto
        xlViewZoomSelection
    End Enum

    Public Enum xlVersion
        xlVersion2007
        xlv2007 = xlVersion2007
    End Enum

    Public Enum xlMaxEndPoint
        xlMax_Full
    End Enum

    Public Enum xlCtrlMode
        xlLight
        xlDebug
    End Enum

    ''' <summary>The values are the DrawingML preset shape numbers.</summary>
    Public Enum xlShapeType
        msoShape_Wedge = NPOI.OpenXmlFormats.Dml.ST_ShapeType.wedgeRectCallout
        msoShape_FlowchartExtract = NPOI.OpenXmlFormats.Dml.ST_ShapeType.flowChartExtract
    End Enum

    Public Enum xlPageCenter
        xlPageCenterBoth
    End Enum

End Namespace
