' Stand-in for the VB-Report control for .xls templates (VBReport.XlsReportCtrl.XlsReportCtrl) and
' its enumerations; the work is done by VBReportCore.ReportCtrl over NPOI.
Namespace VBReport.XlsReportCtrl

    Public Class XlsReportCtrl
        Inherits VBReportCore.ReportCtrl(Of xlViewZoom, xlVersion, xlPoint, xlCtrlMode)
    End Class

    Public Enum xlViewZoom
        xlViewZoomAuto
    End Enum

    Public Enum xlVersion
        xlVersion2000
    End Enum

    Public Enum xlPoint
        xlMax_Full
    End Enum

    Public Enum xlCtrlMode
        xlLight
    End Enum

End Namespace
