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

    '--- Pipe renumbering in progress (a pipe may then take the temporary number 100000)
    Public RenumberFlag As Boolean
    '--- The control valve override function is offered and checked
    Public UseControlValveOverrides As Boolean = True
    '--- A valve read from the model uses the Grove Flexflo data
    Public GroveFlexFlo As Boolean

    '--- Some pipe of the model allows partially full flow (CheckPipesSupportPartiallyFull)
    Public PipesSupportPartiallyFull As Boolean

    ''' <summary>
    ''' Sets PipesSupportPartiallyFull from the model's pipes.
    ''' </summary>
    Public Sub CheckPipesSupportPartiallyFull()
        Dim i As Integer
        PipesSupportPartiallyFull = False
        If PipeObj Is Nothing Then Exit Sub
        For i = 1 To Math.Min(MaxPipeIndex, UBound(PipeObj))
            If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).SupportsPartiallyFull Then
                PipesSupportPartiallyFull = True
                Exit Sub
            End If
        Next i
    End Sub

    '--- Older model file formats. The tables of earlier versions' loss and material numbering are
    '--- not part of this program, so entries keep the form they were read in.

    ''' <summary>
    ''' A material, size and type of a file from before the pipe material databases; kept as read.
    ''' </summary>
    Public Sub ConvertOldAFTMaterial(ByRef Material As String, ByRef Size As String, ByRef MaterialType As String)
        Material = Trim(Material)
        Size = Trim(Size)
        MaterialType = Trim(MaterialType)
    End Sub

    ''' <summary>
    ''' A version 4 (or earlier) add-loss string in the version 5 form; the entries are kept.
    ''' </summary>
    Public Function ConvertF4AddLossString(ByVal LossString As String) As String
        Return Trim(LossString)
    End Function

    ''' <summary>
    ''' A version 5 add-loss string in the current form; the entries are kept.
    ''' </summary>
    Public Function ConvertF5AddLossString(ByVal LossString As String) As String
        Return Trim(LossString)
    End Function

    ''' <summary>
    ''' The add-loss ID of a version 5 handbook loss number; the number is kept as the ID.
    ''' </summary>
    Public Function GetIDFromF5AddLossIndex(ByVal F5Index As Integer) As Integer
        Return F5Index
    End Function

End Module
