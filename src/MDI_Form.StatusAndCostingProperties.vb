Option Compare Text

Partial Friend Class MDI_Form

    ''' <summary>
    ''' The status bar's text label, the one displayStatus writes to.
    ''' </summary>
    Friend ReadOnly Property Status() As C1.Win.C1Ribbon.RibbonLabel
        Get
            If CurrentStatusBarText Is Nothing Then CurrentStatusBarText = FORMWorkspace.SBR_Text
            Return CurrentStatusBarText
        End Get
    End Property

    ''' <summary>
    ''' The costing menu commands under their older names: optimization control (with automated
    ''' sizing) and the cost settings.
    ''' </summary>
    Friend ReadOnly Property menuCostingOptimize() As C1.Win.C1Command.C1Command
        Get
            Return tb_Analysis_OptimizationControl
        End Get
    End Property

    Friend ReadOnly Property menuCostingSetup() As C1.Win.C1Command.C1Command
        Get
            Return tb_Analysis_CostSettings
        End Get
    End Property

End Class
