#Region "Imports"

Imports System
Imports System.ComponentModel

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Imports Microsoft.Win32
Imports Northwoods.Go
Imports Northwoods.Go.Layouts
Imports DevExpress.XtraBars
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports CodeBase.MDI_Form.FileOpenerSaver
Imports DevExpress.LookAndFeel
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraCharts

#End Region

Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

End Class
