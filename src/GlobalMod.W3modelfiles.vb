Option Compare Text
Option Strict Off
Option Explicit On

Partial Module GlobalMod

    '--- Combo texts of the global edit grids (the pipe's heat transfer, design alert, cost,
    '--- constraint and notes rows, the junction's design alert, cost and notes rows)
    Public gePipeHTFluidInternalComboText As String = ""
    Public gePipeHTPipeWallComboText As String = ""
    Public gePipeHTInsulation1ComboText As String = ""
    Public gePipeHTInsulation2ComboText As String = ""
    Public gePipeHTInsulation3ComboText As String = ""
    Public gePipeHTExternalComboText As String = ""
    Public gePipeDesignLimitsComboText As String = ""
    Public gePipeCostDBComboText As String = ""
    Public gePipeConstraintsComboText As String = ""
    Public gePipeNotesComboText As String = ""
    Public geJctDesignLimitsComboText As String = ""
    Public geJctCostDBComboText As String = ""
    Public geJctEnergyCostDBComboText As String = ""
    Public geJctNotesComboText As String = ""

    ''' <summary>
    ''' The combo box type (column 2 data) of the pipe grid's heat transfer resistance sub-rows.
    ''' </summary>
    Public Enum geEditGridComboBoxesEnum
        gePipeHTFluidInternalCombo = 10
        gePipeHTPipeWallCombo = 11
        gePipeHTInsulation1Combo = 12
        gePipeHTInsulation2Combo = 13
        gePipeHTInsulation3Combo = 14
        gePipeHTExternalCombo = 15
    End Enum

    ''' <summary>
    ''' The junction grid's combo choices by their GetGEJctGridComboListText index.
    ''' </summary>
    Public Enum GEJctAddRemoveReplaceEnum
        Replace = 0
        Add = 2
        Remove = 4
    End Enum

End Module
