' Holds shared, read-only colours for a selection rectangle and settable links to docking objects;
' Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports Northwoods.Go
Imports NWPoint = Northwoods.Go.GoPoint
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors

Partial Class GraphForm
    Inherits System.Windows.Forms.UserControl

#Region "--- FIELDS ---"

    ''' <summary>
    ''' Alpha 140 of 255 gives a partly transparent fill.
    ''' </summary>
    Private Shared ReadOnly selectionRectColor As Color = Color.FromArgb(140, 255, 255, 225)
    ''' <summary>
    ''' Alpha 89 makes the border fainter than the fill.
    ''' </summary>
    Private Shared ReadOnly selectionRectBorderColor As Color = Color.FromArgb(89, 186, 165, 0)

    Friend Property CheckedOtherGraphs As Boolean

    ''' <summary>
    ''' These auto-properties stay Nothing until assigned, so check them before use.
    ''' </summary>
    Friend Property docTabMain() As DevExpress.XtraBars.Docking2010.Views.BaseDocument
    Friend Property docGraphTiler As GraphTilerUC
    Friend Property DocPanel As DevExpress.XtraBars.Docking.DockPanel

#End Region
End Class
