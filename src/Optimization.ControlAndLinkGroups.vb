Option Compare Text
Imports System.Math
Imports DevExpress.Utils.Frames
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VB = Microsoft.VisualBasic

Partial Module Optimization

#Region "Optimization Globals"


    'Define Optimization Control Parameters

    'Define Real Optimization Control Parameters

    'Define Integer Optimization Control Parameters

#End Region

    Public Sub ReadOptimizationControlFromFile(ByRef LocalUDT As OptimizationInfo, ByRef FileNum As Integer)

        'Search forward to Sizing Preferences section
        Dim TempString, SectionID As String
        Dim DataFlag As Integer
        SectionID = ""
        ' Option Compare Text makes this header match case-insensitively. If the header is never
        ' found, or is the file's last line, nothing in LocalUDT changes.
        Do Until SectionID = "[Sizing Preferences]" Or EOF(FileNum)
            SectionID = LineInput(FileNum)
        Loop
        If EOF(FileNum) Then Exit Sub
        ' All settings sit on the single line right after the header, comma separated. SectionID
        ' is reused below as the field buffer.
        TempString = LineInput(FileNum)

        'Begin reading instance data
        TempString = Trim(TempString)
        Dim StartIndex As Integer = 1
        ' Field order is fixed: strategy, method, DOT count, GA count, then the DOT values, then
        ' the GA values. For example "1,2,3,0,a,b,c" gives strategy 1, method 2, three DOT values
        ' and no GA values.
        GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
        LocalUDT.GeneralStrategy = CInteger(CDecimalRead(SectionID), False)
        GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
        LocalUDT.Method = CInteger(CDecimalRead(SectionID), False)
        GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
        Dim NumDOTCtrlData As Integer = CInteger(CDecimalRead(SectionID), False)
        GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
        Dim NumGACtrlData As Integer = CInteger(CDecimalRead(SectionID), False)
        ' A count of 0 reads nothing. Slots are filled from index 1.
        For I As Integer = 1 To NumDOTCtrlData
            GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
            LocalUDT.DOTCtrlData(I).ParamVal = CDecimalRead(SectionID)
        Next
        For I As Integer = 1 To NumGACtrlData
            GetStringData(TempString, StartIndex, sepTypeEnum.Comma, SectionID, DataFlag, True)
            LocalUDT.GACtrlData(I).ParamVal = CDecimalRead(SectionID)
        Next

    End Sub

    'This function calculates only plant initial material and installation costs and returns the value of that cost.
    Public Function CalcInitalCostOnly() As Double

        ' In EXE_Mode an error is skipped, so the result is whatever CostValue holds, 0 if it was
        ' never set.
        If EXE_Mode Then On Error Resume Next

        '*** Get cost values for Material and Installation cost ***

        Dim CostTypes() As optobjCostTypeEnum
        Dim NumCostTypes As Integer = 2
        ' Only elements 1 and 2 are used; element 0 stays unused in this 1-based layout.
        ReDim CostTypes(NumCostTypes)

        CostTypes(1) = optobjCostTypeEnum.optobjCostTypeMaterial '(Including sales tax)
        CostTypes(2) = optobjCostTypeEnum.optobjCostTypeInstallation

        Dim CostValue As Double
        CalcAllCosts(NumCostTypes, CostTypes, CostValue, True, False)

        Return (CostValue)

    End Function

    Public Sub DisplayOptInfo(Optional ByRef UseCurrentValues As Boolean = False)

        If OptimizationUse = OptimizationUseEnum.OptimizationUseGSC Then
            Exit Sub
        End If

        ' With no automated sizing in use, no dialog is shown.
        If Not IsAutomatedSizingUsedAny() Then GoTo Comp2 'Optimization (Sizing) is used with a sizeable (component or pipe)

        Dim InfoDlg As New InfoForm
        Dim I As Integer
        With InfoDlg
            DispGenOptInfo(.LST_Info)
            DispGenCostInfo(.LST_Info)
            DispDetailedOptInfo(.LST_Info)

            If UseCurrentValues Then
                With .LST_Info
                    .Items.Add("")
                    .Items.Add("Current Parameters")
                    .Items.Add("")
                    ' IPRM and RPRM must each reach index 20 here, or the listing fails.
                    For I = 1 To 20
                        .Items.Add("IPRM(" & ToSTR(I) & ")=" & ToSTR(IPRM(I)))
                    Next
                    For I = 1 To 20
                        .Items.Add("RPRM(" & ToSTR(I) & ")=" & ToSTR(RPRM(I)))
                    Next
                End With
            End If

            ' The cursor is reset before the modal dialog, so it does not stay busy while the
            ' dialog waits for the user.
            Cursor.Current = Cursors.Default
            .Text = "Optimization Control Parameters"
            .LBL_Header.Text = "These are the parameters being used in this optimization run:"
            .HelpTopic = 2512
            .ShowData(0, 0, False)
        End With
        InfoDlg.ShowDialog()
        InfoDlg.Dispose()
Comp2:

    End Sub

    'This function returns the number of pipes that are linked to the input Pipe Index
    'The logic for determining which pipes are linked is somewhat complicated

    Public Function NumLinkedPipes(ByRef PipeNumber As Integer, Optional ByRef IgnoreDependentDesignLinks As Boolean = False) As Integer

        Dim I As Integer 'Loop Variable

        Dim M As Integer, Count As Integer

        '*** Determine number of linked pipes -- this will be zero or more ***

        M = PipeIndexFromTag(PipeNumber)
        Count = 0

        For I = 1 To MaxPipeIndex

            ' M is an array index, not the tag passed in, so the pipe itself is excluded by index.
            If I = M Then GoTo Comp3 'Don't compare to ourselves (never happen!)

            With PipeObj(I)

                If .GetUltimateLinkPipeIndex(False) = M Then
                    ' When IgnoreDependentDesignLinks is True, linked pipes with OptimizeFlag = 1
                    ' are not counted.
                    If Not IgnoreDependentDesignLinks Or .OptimizeFlag <> 1 Then 'Either this is a link group optimization or we have a design group and the note optimized pipe is not an independent destination pipe
                        Count = Count + 1
                    End If
                End If

            End With

Comp3:
        Next I

        Return (Count)

    End Function

    Public Sub SelectPipesInLinkGroup()

        Dim I As Integer, J As Integer
        Dim K As Integer
        Dim P As Integer

        Dim PipeIsSelected(MaxPipeIndex) As Boolean

        If EXE_Mode Then On Error Resume Next

        If NumberSelectedPipes = 0 Then Exit Sub

        '*** Get unselect all previously selected pipes ***

        For I = 1 To NumberSelectedPipes
            ' Selection flags are cleared first. SelectPipeArray still holds the old list until
            ' SetSelectedArrays rebuilds it, so the loop below reads the original selection.
            PipeObj(SelectPipeArray(I)).Selected = False
        Next I

        '*** Select all pipes in the the same group as selected pipes ***

        For J = 1 To NumberSelectedPipes

            K = SelectPipeArray(J)

            ' An index of 0 or less is skipped, as is a pipe whose link group index is 0 or less.
            If K > 0 Then

                P = PipeObj(K).GetUltimateLinkPipeIndex(True)

                If P > 0 Then

                    'Select all destination pipes in Link Group
                    For I = 1 To MaxPipeIndex
                        If PipeObj(I).GetUltimateLinkPipeIndex(True) = P Then PipeObj(I).Selected = True
                    Next I

                End If
            End If

        Next J

        ' This rebuilds the selection arrays from the flags set above. It must run last.
        SetSelectedArrays()

        Exit Sub

    End Sub

    Public Sub SetLinkBasisPipes(ByRef NumBasisPipeFound As Integer, ByRef BasisPipeIndexes() As Integer)

        Dim I As Integer

        ' PipeTagArray is reset even when the sub exits early.
        ReDim PipeTagArray(MaxPipeIndex)

        If EXE_Mode Then On Error Resume Next

        ' A negative count asks for basis pipes to be found automatically. A count of 0 or more
        ' means the caller already chose them, so the list is left as it is.
        If NumBasisPipeFound >= 0 Then Exit Sub
        NumBasisPipeFound = 0

        '*** Setup Basis Pipe Array ***

        'The user has not explicitly picked link basis pipes
        ReDim BasisPipeIndexes(MaxPipeIndex)

        For I = 1 To MaxPipeIndex
            ' A negative LinkData marks a basis pipe.
            If PipeObj(I).LinkData < 0 Then
                NumBasisPipeFound = NumBasisPipeFound + 1
                BasisPipeIndexes(NumBasisPipeFound) = I
                'Save tag number of found basis pipe for sort
                PipeTagArray(NumBasisPipeFound) = PipeObj(I).Number
            End If
        Next I

        If NumBasisPipeFound > 0 Then

            ' Both arrays are trimmed to the count, with slots starting at 1. When none are found
            ' they stay sized to MaxPipeIndex and the count is 0.
            ReDim Preserve BasisPipeIndexes(NumBasisPipeFound)
            ReDim Preserve PipeTagArray(NumBasisPipeFound)

            'Sort by tag number
            Sort_Integer_Array_With_IntegerData(PipeTagArray, BasisPipeIndexes, NumBasisPipeFound, False)

        End If

    End Sub

    Private Sub AdjustGroupCosts(ByRef NumCostTypes As Integer, ByRef CostTypes() As optobjCostTypeEnum, ByRef TotalCostValue As Double, ByRef IncludeNonOptimized As Boolean)
    End Sub

    Private Sub CheckUniquePipeCost(ByRef UniqPipeIndex As Integer, ByRef NumMSTCostsNotFound As Integer, ByRef ItemNotFoundString As String, ByRef RefersToType As objtypesEnum, ByRef RefersToName As String, Optional ByRef CheckSizeFeet As Single = 0.0F)
    End Sub

    ''' <summary>
    ''' Cost types other than those handled below return 0.
    ''' </summary>
    Public Function ConvertEngCostValue(ByRef CostType As optobjCostTypeEnum, ByRef CostValue As Single, ByRef CostUnits As String) As Single

        If EXE_Mode Then On Error Resume Next

        'Linearity of costs with respect to units means that we can just multiply by linear conversion factor
        If CostType = optobjCostTypeEnum.optobjCostTypeFlowVolume Then

            'Convert the costs from English units to international units
            Return (Convert_From_Feet_Cubed(CostUnits) * CostValue)

        ElseIf CostType = optobjCostTypeEnum.optobjCostTypeInnerSurface Then

            'Convert the costs from English units to international units
            Return (Convert_From_Feet_Squared(CostUnits) * CostValue)

        ElseIf CostType = optobjCostTypeEnum.optobjCostTypePipeWeight _
            Or CostType = optobjCostTypeEnum.optobjCostTypePipeFluidWeight Then

            'Convert the costs from English units to international units
            Return (Convert_From_lbm(CostUnits) * CostValue)

        End If

    End Function

    Public Function GetEngUnitConversionFactor(ByRef CostType As optobjCostTypeEnum, ByRef Units As String) As Single

        If EXE_Mode Then On Error Resume Next

        'Linearity of costs with respect to units means that we can just multiply by linear conversion factor
        If CostType = optobjCostTypeEnum.optobjCostTypeFlowVolume Then

            'Make sure the units entered are flow volume eng units
            If Not IsUnitsInFamily(ParamSubTypeEnum.SubTypeFlowVolume, Units) Then Units = ParameterData.PreferredUnits(ParamSubTypeEnum.SubTypeFlowVolume)
            'Convert the costs from English units to international units
            Return Convert_From_Feet_Cubed(Units)

        ElseIf CostType = optobjCostTypeEnum.optobjCostTypeInnerSurface Then

            'Make sure the units entered are area eng units
            If Not IsUnitsInFamily(ParamSubTypeEnum.SubTypeArea, Units) Then Units = ParameterData.PreferredUnits(ParamSubTypeEnum.SubTypeArea)
            'Convert the costs from English units to international units
            Return Convert_From_Feet_Squared(Units)

        ElseIf CostType = optobjCostTypeEnum.optobjCostTypePipeWeight _
            Or CostType = optobjCostTypeEnum.optobjCostTypePipeFluidWeight Then

            'Make sure the units entered are mass eng units
            If Not IsUnitsInFamily(ParamSubTypeEnum.SubTypeMass, Units) Then Units = ParameterData.PreferredUnits(ParamSubTypeEnum.SubTypeMass)
            'Convert the costs from English units to international units
            Return Convert_From_lbm(Units)

        End If

    End Function

    ''' <summary>
    ''' This function returns a string containing the name of the input optimization method number
    ''' </summary>
    Public Function GetOptimizationMethodText(ByRef Index As Integer, Optional ByRef Default_Renamed As Boolean = False) As String

        Dim TempString As String

        ' Only indexes 1 to 9 have names, and only method 1 can take the " (Default)" suffix. Any
        ' other index is logged and returns Nothing.
        Select Case Index
            Case 1
                TempString = "Modified Method of Feasible Directions"
                If Default_Renamed Then TempString += " (Default)"
            Case 2
                TempString = "Sequential Linear Programming"
            Case 3
                TempString = "Sequential Quadratic Programming"
            Case 4
                TempString = "Modern Penalty Method"
            Case 5
                TempString = "Genetic Algorithm"
            Case 6
                TempString = "Genetic Algorithm - Start Continuous MMFD"
            Case 7
                TempString = "Genetic Algorithm - Start Continuous SQP"
            Case 8
                TempString = "Genetic Algorithm - Start Continuous SLP"
            Case 9
                TempString = "Genetic Algorithm - Start Continuous MPM"
            Case Else
                WriteLog()
        End Select

        Return (TempString)

    End Function

End Module
