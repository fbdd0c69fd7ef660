Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1Command
Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields are declared WithEvents so that handlers elsewhere in the class can bind with
    ''' Handles clauses. Assigning a new instance to one of them moves those handlers to the new
    ''' object.
    ''' </summary>
    Public WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Public WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Public WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    ''' <summary>
    ''' A help keyword is stored per HelpProvider, so a control gets help from both providers only
    ''' if it is set up on each of them.
    ''' </summary>
    Public WithEvents Examples_Help_US As System.Windows.Forms.HelpProvider
    Public WithEvents Examples_Help_SI As System.Windows.Forms.HelpProvider
    Public WithEvents C1CommandDockTop As C1.Win.C1Command.C1CommandDock

#Region "Define element commands"

#End Region


End Class
