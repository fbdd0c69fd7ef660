Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' GlobalMod, the globals typed with the program's own classes: the model's junctions and pipes,
''' the per-type junction lists, the paths, the main window and the graph windows.
''' </summary>
Partial Module GlobalMod

    '--- The model (index 0 is a working object; 1 to MaxJctIndex / MaxPipeIndex are the model)
    Public JctObj() As CJctCommon
    Public PipeObj() As CPipe
    Public AllJctTypeObj As CJctCommon
    Public GeneralPipeDataObj As CPipe

    '--- The junctions of each type, 1 to COMPDATA.NumberOfComponentTypes(type)
    Public JctAreaChange() As CJctCommon
    Public JctBranch() As CJctCommon
    Public JctCheckValve() As CJctCommon
    Public JctControlValve() As CJctCommon
    Public JctDeadEnd() As CJctCommon
    Public JctElbow() As CJctCommon
    Public JctFlowKnown() As CJctCommon
    Public JctGenComp() As CJctCommon
    Public JctHeatExch() As CJctCommon
    Public JctJetPump() As CJctCommon
    Public JctOrifice() As CJctCommon
    Public JctPressureKnown() As CJctCommon
    Public JctPump() As CJctCommon
    Public JctReliefValve() As CJctCommon
    Public JctScreen() As CJctCommon
    Public JctSpray() As CJctCommon
    Public JctTank() As CJctCommon
    Public JctTeeWye() As CJctCommon
    Public JctThreeWayValve() As CJctCommon
    Public JctValve() As CJctCommon
    Public JctVenturi() As CJctCommon
    Public JctVolBal() As CJctCommon
    Public JctWeir() As CJctCommon

    '--- Paths
    Public PathObj() As CPathObj

    '--- Windows
    Public FORMMDI As MDI_Form
    ''' <summary>The same MDI_Form as FORMMDI (StartForm sets FORMMenus = FORMMDI).</summary>
    Public FORMMenus As MDI_Form
    Public FORMGraph As GraphForm
    Public FORMGraphChild As GraphForm
    Public FORMGraphData As GraphDataForm
    Public TabIcons As ImageList

    '--- Graphs
    Public GraphSetObj As CGraphSet
    Public CurrentGraphSets As New List(Of CGraphSet)

    ''' <summary>
    ''' True when any pipe or junction of the model is in automated sizing (optimization level 3,
    ''' optlevelOptimized, or more).
    ''' </summary>
    Public Function IsAutomatedSizingUsedAny() As Boolean
        Dim i As Integer

        For i = 1 To MaxPipeIndex
            If PipeObj(i).OptimizeFlag >= optlevelEnum.optlevelOptimized Then Return True
        Next i
        For i = 1 To MaxJctIndex
            If JctObj(i).JctOptimizationLevel >= optlevelEnum.optlevelOptimized Then Return True
        Next i
        Return False

    End Function

End Module
