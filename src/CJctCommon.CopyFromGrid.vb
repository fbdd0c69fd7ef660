' Copies selected properties from a source junction into this one, driven by which rows of a C1
' FlexGrid are checked. A first scan of the grid decides whether the custom component link must be
' rebuilt before anything else. The error array is then reset, and each checked row, identified by
' its RowData item, copies one group of properties. Several rows read a combo choice through
' GetGEJctGridComboListEnum to decide whether to replace, merge into or remove from a list. Unless
' the grid's header cell reads "Common Data", type-specific data is then copied by the internal
' type object, and its result becomes the return value. Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CJctCommon

    ''' <summary>
    ''' Returns True only when the type-specific copy at the end runs and succeeds, so a grid whose
    ''' header cell is "Common Data" always yields False even though common fields were copied.
    ''' GlobalJctChangeType, which defaults to 1, affects only the design factor row. SourceJct is
    ''' mostly read, but it is written when its pump configuration is restored.
    ''' </summary>
    Public Function CopyDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1FlexGridClassic, Optional ByRef GlobalJctChangeType As Integer = 1) As Boolean
        ' Only index 1 is filled, and the array is passed with a count of 1 to UpdateCustomJcts.
        Dim ObjCustomNewJN(1) As Integer
        Dim Dimension As Integer
        Dim I As Integer

        ' With EXE_Mode set, any runtime error skips to the next statement. A failure part way
        ' through then leaves a partial copy, and the function still returns normally, with False
        ' unless the final step sets True.
        If EXE_Mode Then On Error Resume Next

        CopyDataFromGrid = False

        Dim PumpConfigToStore As Integer

        Dim CustomFlagFound As Boolean = False
        ' This first pass looks only at the first row tagged as the custom name item and stops
        ' there whether or not that row is checked, so the custom link update below runs before
        ' any field is copied.
        For I = 0 To GEGrid.Rows - 1
            Select Case GEGrid.RowData(I)
                Case jctcomlistItems.jctcomlistCustomName
                    If GEGrid.Cell(CellPropertySettings.flexcpChecked, I, 1) = CellCheckedSettings.flexChecked Then
                        CustomFlagFound = True
                    End If
                    Exit For
            End Select
        Next I

        If CustomFlagFound Then
            ' For a pump (JctType 17) the source's current configuration is saved here, because it
            ' is put back after UpdateCustomJcts below.
            If SourceJct.JctType = 17 Then
                PumpConfigToStore = SourceJct.JPump.CurrentConfig
            End If
            ' Links this junction to the source's custom component: the junction's index comes
            ' from JctIndexFromTag on mvarNumber, and the component index comes from the source's
            ' CustomName.
            ObjCustomNewJN(1) = JctIndexFromTag(mvarNumber)
            Dimension = GetCustomCompIndex(SourceJct.CustomName)
            CustomName = SourceJct.CustomName
            UpdateCustomJcts(Dimension, 1, ObjCustomNewJN, False, False)
            If SourceJct.JctType = 17 Then
                ' The saved configuration is restored only if it is still no greater than the
                ' source pump's NumConfigs, so an out-of-range configuration number is never
                ' written back.
                If PumpConfigToStore <= SourceJct.JPump.NumConfigs Then
                    SourceJct.JPump.CurrentConfig = PumpConfigToStore
                End If
            End If
        End If

        ' Error entries are reset after the custom link update and before the per-row copy.
        ClearErrorArray()

        With SourceJct
            For I = 0 To GEGrid.Rows - 1
                ' Only checked rows copy anything. Rows are processed top to bottom, so a row can
                ' see values written by an earlier row in this same loop.
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, I, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(I)
                        Case jctcomlistItems.jctcomlistName
                            Name = .Name
                        Case jctcomlistItems.jctcomlistCustomName
                            CustomName = .CustomName
                            CustomFlagFound = True
                        Case jctcomlistItems.jctcomlistShow
                            ' The source's workspace flags for the number (1) and the name (2) are
                            ' read first, and the combo choice then decides how they reach
                            ' ShowNameNum.
                            IsNumberShown = .IsTextShownOnWksp(1)
                            IsNameShown = .IsTextShownOnWksp(2)

                            ' Choice 0 copies the source's ShowNameNum whole. Choice 2 calls
                            ' PutBit with 1 for each flag the source has set, and choice 4 calls
                            ' it with 0. In choices 2 and 4, bits for flags the source lacks are
                            ' left as they were.
                            If GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = 0 Then

                                ShowNameNum = .ShowNameNum
                            ElseIf GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = 2 Then

                                If IsNumberShown Then
                                    PutBit(1, 1, ShowNameNum)
                                End If
                                If IsNameShown Then
                                    PutBit(1, 2, ShowNameNum)
                                End If
                            ElseIf GetGEJctGridComboListEnum(geJctShowOnWorkspaceComboText) = 4 Then
                                If IsNumberShown Then
                                    PutBit(0, 1, ShowNameNum)
                                End If
                                If IsNameShown Then
                                    PutBit(0, 2, ShowNameNum)
                                End If
                            End If

                        Case jctcomlistItems.jctcomlistElevation
                            ' The type test reads the source, not this junction, so a tank source
                            ' skips the elevation even when the destination is another type.
                            If SourceJct.JctType = 2 Then
                                'Tank does not have an Inlet elevation so do nothing
                            Else
                                Elevation = .Elevation
                                ElevationUnits = Trim(.ElevationUnits)
                            End If
                        Case jctcomlistItems.jctcomlistElevationOut
                            If SourceJct.JctType = 2 Then
                                'Tank does not have an Inlet elevation so do nothing
                            Else
                                SecondElevationUsed = .SecondElevationUsed
                                ElevationOut = .ElevationOut
                                ' The outlet elevation is copied without conversion. A mismatch
                                ' between this junction's stored elevation units and the source's
                                ' only produces a warning that names this junction's number.
                                If mvarElevationUnits <> Trim(.ElevationUnits) Then
                                    Dim Msg As String
                                    Msg = "There is an inconsistent units for the outlet elevation at junction J" & ToSTR(Number)
                                    MsgBox(Msg, MsgBoxStyle.Exclamation, AFTAppName)
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistUseInElev
                            If SourceJct.JctType = 2 Then
                                'Tank does not have an Inlet elevation so do nothing
                            Else
                                SecondElevationUsed = .SecondElevationUsed
                                ' Sets the outlet elevation to this junction's own inlet
                                ' elevation, not the source's. If a checked elevation row came
                                ' earlier in the grid, this is the value that row just copied.
                                ElevationOut = Elevation
                            End If
                        Case jctcomlistItems.jctcomlistDesignFactor
                            ' Mode 0 copies the design factor to any junction except a pump
                            ' (JctType 17), mode 1 copies it to every junction, and any other
                            ' value leaves it unchanged.
                            Select Case GlobalJctChangeType
                                Case 0
                                    If JctType <> 17 Then
                                        DesignFactor = .DesignFactor
                                    End If
                                Case 1
                                    DesignFactor = .DesignFactor
                                Case Else
                                    'do nothing
                            End Select
                        Case jctcomlistItems.jctcomlistInitialPressure
                            ' The skip is decided by the source's type, and the empty Then branch
                            ' is what leaves the initial conditions untouched.
                            If (SourceJct.JctType = 2) Or (SourceJct.JctType = 4) Then 'General connection points do not have initial conditions
                            Else

                                ' Choice 0 overwrites the type, value and units. Choice 2 fills
                                ' the value and units only when UnitsExist reports this junction's
                                ' current units as missing, and it never changes
                                ' InitialPressureType. Other choices change nothing.
                                If GetGEJctGridComboListEnum(geJctInitialPressureComboText) = 0 Then

                                    InitialPressureType = .InitialPressureType
                                    InitialPressure = .InitialPressure
                                    InitialPressureUnits = Trim(.InitialPressureUnits)
                                ElseIf GetGEJctGridComboListEnum(geJctInitialPressureComboText) = 2 Then

                                    If UnitsExist(InitialPressureUnits) = False Then
                                        InitialPressure = .InitialPressure
                                        InitialPressureUnits = Trim(.InitialPressureUnits)
                                    End If
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistInitialTemp
                            If (SourceJct.JctType = 2) Or (SourceJct.JctType = 4) Then 'General connection points do not have initial conditions
                            Else
                                ' Uses the same rule as initial pressure: choice 0 overwrites, and
                                ' choice 2 only fills a junction whose temperature units do not
                                ' exist yet.
                                If GetGEJctGridComboListEnum(geJctInitialTemperatureComboText) = 0 Then

                                    InitialTemperature = .InitialTemperature
                                    InitialTemperatureUnits = Trim(.InitialTemperatureUnits)
                                ElseIf GetGEJctGridComboListEnum(geJctInitialTemperatureComboText) = 2 Then
                                    If UnitsExist(InitialTemperatureUnits) = False Then
                                        InitialTemperature = .InitialTemperature
                                        InitialTemperatureUnits = Trim(.InitialTemperatureUnits)
                                    End If
                                End If
                            End If
                        Case jctcomlistItems.jctcomlistIcon
                            Dim Itm As Integer
                            Itm = .IconIndex
                            IconIndex = .IconIndex
                            ' The workspace image is rebuilt only when this junction's ImageIndex
                            ' is positive. An empty source label colour falls back to the toolbox
                            ' default colour for the source's type. A negative source icon index
                            ' falls back to the toolbox default icon before GetJunctionIcon draws
                            ' it with the source's rotation.
                            If ImageIndex > 0 Then
                                Dim JctColor As System.Drawing.Color
                                Dim IconNum As Integer

                                JctColor = SourceJct.WSLabelColor
                                If JctColor.IsEmpty Then JctColor = ToolboxData(SourceJct.JctType).UserDefaultColor
                                IconNum = SourceJct.IconIndex
                                If IconNum < 0 Then IconNum = ToolboxData(SourceJct.JctType).UserDefaultIcon

                                GoJunction.Image.Image = JUNCTION.GetJunctionIcon(SourceJct.JctType, IconNum, .IconRotation, JctColor, False)
                                IconIndex = SourceJct.IconIndex
                                WSLabelColor = SourceJct.WSLabelColor
                            End If

                        Case jctcomlistItems.jctcomlistIconSize
                            ImageSize = .ImageSize
                        Case jctcomlistItems.jctcomlistNotes
                            ' Choice 0 replaces the notes. Choice 2 appends the source notes after
                            ' a blank line (two CR/LF pairs) and passes the result through
                            ' RemoveNotesCRLF, or simply takes the source notes when this junction
                            ' has none. Any other choice only writes to the log.
                            If GetGEJctGridComboListEnum(geJctNotesComboText) = 0 Then
                                Notes = .Notes
                            ElseIf GetGEJctGridComboListEnum(geJctNotesComboText) = 2 Then

                                If EmptyString(Notes) = False Then
                                    Notes = RemoveNotesCRLF(Notes & ControlChars.CrLf & ControlChars.CrLf & .Notes, "", True)
                                Else
                                    Notes = .Notes
                                End If
                            Else
                                WriteLog()
                            End If
                        Case jctcomlistItems.jctcomlistSpecialCondition
                            SpecialCondition = .SpecialCondition
                        Case jctcomlistItems.jctcomlistDesignAlert
                            Dim J As Integer
                            ' Choice 0 replaces the whole alert list with the source's. Choice 2
                            ' adds only alerts whose set ID is not already present, where index 0
                            ' means absent. Choice 3 leaves the list alone, choice 4 removes each
                            ' source alert found here, and anything else is logged. Each added
                            ' alert keeps the source's version number.
                            If GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = 0 Then
                                'first clear all design alerts
                                ClearAllDesignAlerts()
                                'then add in all of the new alerts
                                For J = 1 To .NumDesignAlerts
                                    AddDesignAlert(.DesignAlertSetID(J), .DesignAlertVersion(J), objtypesEnum.objtypeJct)
                                Next J
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = 2 Then
                                For J = 1 To .NumDesignAlerts
                                    If GetDesignAlertIndexInObject(.DesignAlertSetID(J)) = 0 Then
                                        AddDesignAlert(.DesignAlertSetID(J), .DesignAlertVersion(J), objtypesEnum.objtypeJct)
                                    Else
                                        'do nothing
                                    End If
                                Next J
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = 3 Then
                                'do nothing
                            ElseIf GetGEJctGridComboListEnum(geJctDesignLimitsComboText) = 4 Then
                                Dim DsnAlertIndex As Integer
                                For J = 1 To .NumDesignAlerts
                                    DsnAlertIndex = GetDesignAlertIndexInObject(.DesignAlertSetID(J))
                                    If DsnAlertIndex > 0 Then
                                        RemoveDesignAlert(.DesignAlertSetID(J))
                                    End If
                                Next J
                            Else
                                WriteLog()
                            End If
                        Case jctcomlistItems.jctcomlistCostDBsUsed
                            Dim MatchFound As Boolean
                            Dim J As Integer
                            Dim SourceIndex As Integer
                            Dim DestIndex As Integer
                            ' Cost databases are matched by their description strings. Choice 0
                            ' clears the list and re-adds the source's entries, choice 2 merges in
                            ' the missing ones, and choice 4 removes those the two junctions
                            ' share; other choices do nothing. The False argument selects the
                            ' ordinary cost list.
                            If GetGEJctGridComboListEnum(geJctCostDBComboText) = 0 Then
                                'first clear all cost DBs
                                ClearAllCostDBs(False)
                                'then add in all of the new cost DBs
                                For J = 1 To .NumCostDBsUsed
                                    AddCostDB(.CostDBDesc(J), False)
                                Next J
                            ElseIf GetGEJctGridComboListEnum(geJctCostDBComboText) = 2 Then
                                ' Example: the source holds A and B and the destination holds B.
                                ' The inner scan finds no match for A and adds it, then finds B
                                ' and skips it, leaving B and A.
                                For SourceIndex = 1 To .NumCostDBsUsed
                                    MatchFound = False
                                    For DestIndex = 1 To NumCostDBsUsed
                                        If CostDBDesc(DestIndex) = .CostDBDesc(SourceIndex) Then
                                            MatchFound = True
                                            Exit For
                                        End If
                                    Next DestIndex
                                    If MatchFound = False Then
                                        'Add cost DB to Destination
                                        AddCostDB(.CostDBDesc(SourceIndex), False)
                                    Else
                                        'do nothing
                                    End If
                                Next SourceIndex
                            ElseIf GetGEJctGridComboListEnum(geJctCostDBComboText) = 4 Then
                                For SourceIndex = 1 To .NumCostDBsUsed
                                    ' The scan stops after the first match, so each source
                                    ' description removes at most one entry and the loop does not
                                    ' carry on over a list the removal may have changed.
                                    For DestIndex = 1 To NumCostDBsUsed
                                        If CostDBDesc(DestIndex) = .CostDBDesc(SourceIndex) Then
                                            RemoveCostDB(.CostDBDesc(SourceIndex), False)
                                            Exit For
                                        End If
                                    Next DestIndex
                                Next SourceIndex
                            End If
                        Case jctcomlistItems.jctcomlistEnergyCostDBsUsed
                            Dim MatchFound As Boolean
                            Dim J As Integer
                            Dim SourceIndex As Integer
                            Dim DestIndex As Integer
                            ' Mirrors the cost database case above with the True argument, acting
                            ' on the energy cost list and its own count and descriptions.
                            If GetGEJctGridComboListEnum(geJctEnergyCostDBComboText) = 0 Then
                                'first clear all energy cost DBs
                                ClearAllCostDBs(True)
                                'then add in all of the new energy cost DBs
                                For J = 1 To .NumEnergyCostDBsUsed
                                    AddCostDB(.EnergyCostDBDesc(J), True)
                                Next J
                            ElseIf GetGEJctGridComboListEnum(geJctEnergyCostDBComboText) = 2 Then
                                For SourceIndex = 1 To .NumEnergyCostDBsUsed
                                    MatchFound = False
                                    For DestIndex = 1 To NumEnergyCostDBsUsed
                                        If EnergyCostDBDesc(DestIndex) = .EnergyCostDBDesc(SourceIndex) Then
                                            MatchFound = True
                                            Exit For
                                        End If
                                    Next DestIndex
                                    If MatchFound = False Then
                                        'Add cost DB to Destination
                                        AddCostDB(.EnergyCostDBDesc(SourceIndex), True)
                                    Else
                                        'do nothing
                                    End If
                                Next SourceIndex
                            ElseIf GetGEJctGridComboListEnum(geJctEnergyCostDBComboText) = 4 Then
                                For SourceIndex = 1 To .NumEnergyCostDBsUsed
                                    For DestIndex = 1 To NumEnergyCostDBsUsed
                                        If EnergyCostDBDesc(DestIndex) = .EnergyCostDBDesc(SourceIndex) Then
                                            RemoveCostDB(.EnergyCostDBDesc(SourceIndex), True)
                                            Exit For
                                        End If
                                    Next DestIndex
                                Next SourceIndex
                            End If
                        Case jctcomlistItems.jctcomlistCostMultMaterial
                            Dim J As Integer
                            Dim Ratio As Single
                            Dim Value As Single
                            ' When the units differ, every multiplier of every type is rescaled
                            ' into the source's units, not only the material ones.
                            ' mvarCostMultUnits is then updated, which makes any later checked
                            ' cost multiplier row skip this step.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                'first change the current values
                                For J = 1 To mvarNumCostMults
                                    Value = GetCostMult(mvarCostMultType(J))
                                    ' The value is taken from the old units to the decimal base
                                    ' and then out into the source's units. For example, with
                                    ' factors of 0.01 and 1, a multiplier of 50 becomes 0.5.
                                    Ratio = Value * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(J), Ratio)
                                Next J
                                mvarCostMultUnits = .CostMultUnits
                            End If
                            ' Once the units agree, only entries whose type is material take the
                            ' source's values, looked up by the same type on the source.
                            For J = 1 To mvarNumCostMults
                                If mvarCostMultType(J) = optobjCostTypeEnum.optobjCostTypeMaterial Then
                                    SetCostMult(mvarCostMultType(J), .GetCostMult(mvarCostMultType(J)))
                                End If
                            Next J
                        Case jctcomlistItems.jctcomlistCostMultInstallation
                            Dim J As Integer
                            Dim Ratio As Single
                            Dim Value As Single
                            ' Uses the same rescale as the material row, and it runs only if no
                            ' earlier checked cost row has already brought the units into line.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                'first change the current values
                                For J = 1 To mvarNumCostMults
                                    Value = GetCostMult(mvarCostMultType(J))
                                    Ratio = Value * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(J), Ratio)
                                Next J
                                mvarCostMultUnits = .CostMultUnits
                            End If
                            For J = 1 To mvarNumCostMults
                                ' Only installation entries take the source's values.
                                If mvarCostMultType(J) = optobjCostTypeEnum.optobjCostTypeInstallation Then
                                    SetCostMult(mvarCostMultType(J), .GetCostMult(mvarCostMultType(J)))
                                End If
                            Next J
                        Case jctcomlistItems.jctcomlistCostMultMaintenance
                            Dim J As Integer
                            Dim Ratio As Single
                            Dim Value As Single
                            ' Uses the same rescale as the material row, and it is skipped once an
                            ' earlier checked cost row has matched the units.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                'first change the current values
                                For J = 1 To mvarNumCostMults
                                    Value = GetCostMult(mvarCostMultType(J))
                                    Ratio = Value * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(J), Ratio)
                                Next J
                                mvarCostMultUnits = .CostMultUnits
                            End If
                            For J = 1 To mvarNumCostMults
                                ' Only maintenance entries take the source's values.
                                If mvarCostMultType(J) = optobjCostTypeEnum.optobjCostTypeMaintenance Then
                                    SetCostMult(mvarCostMultType(J), .GetCostMult(mvarCostMultType(J)))
                                End If
                            Next J
                        Case jctcomlistItems.jctcomlistCostMultOperation
                            Dim J As Integer
                            Dim Ratio As Single
                            Dim Value As Single
                            ' Uses the same rescale as the material row, and it is skipped once an
                            ' earlier checked cost row has matched the units.
                            If .CostMultUnits <> mvarCostMultUnits Then
                                'first change the current values
                                For J = 1 To mvarNumCostMults
                                    Value = GetCostMult(mvarCostMultType(J))
                                    Ratio = Value * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(J), Ratio)
                                Next J
                                mvarCostMultUnits = .CostMultUnits
                            End If
                            For J = 1 To mvarNumCostMults
                                ' Only operation entries take the source's values.
                                If mvarCostMultType(J) = optobjCostTypeEnum.optobjCostTypeOperation Then
                                    SetCostMult(mvarCostMultType(J), .GetCostMult(mvarCostMultType(J)))
                                End If
                            Next J
                        Case jctcomlistItems.jctcomlistServiceStart
                            Dim Value As Single
                            ' When the time units differ, the opposite endpoint, ServiceEnd, is
                            ' rescaled through seconds into the source's units, so it stays
                            ' consistent once the source's units and start time are copied. The
                            ' value -9999 is left as it is, so that marker survives the unit
                            ' change.
                            If .ServiceUnits <> ServiceUnits Then
                                If ServiceEnd <> -9999 Then
                                    Value = ServiceEnd
                                    ServiceEnd = Value * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                                End If
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceStart = .ServiceStart
                        Case jctcomlistItems.jctcomlistServiceEnd
                            Dim Value As Single
                            ' Mirrors the service start row: ServiceStart is rescaled before the
                            ' units and end time are copied. If both rows are checked, the second
                            ' finds the units already equal and skips the rescale.
                            If .ServiceUnits <> ServiceUnits Then
                                If ServiceStart <> -9999 Then
                                    Value = ServiceStart
                                    ServiceStart = Value * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                                End If
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceEnd = .ServiceEnd
                    End Select
                End If
            Next I
        End With

        ' The type-specific copy runs only for grids other than the common data grid, and its
        ' Boolean result decides the return value.
        If GEGrid.Cell(CellPropertySettings.flexcpText, 0, 0) <> "Common Data" Then
            If mvarInternalType.CopyJctTypeDataFromGrid(SourceJct, GEGrid) Then
                CopyDataFromGrid = True
            End If
        End If
    End Function


    'Function that reset and resizes the mvarErrorArray
    Private Function ClearErrorArray()
        ' The count goes to zero and the array is reallocated without Preserve, which discards
        ' every old entry.
        mvarNumErrorArray = 0
        ReDim mvarErrorArray(1)
    End Function

End Class
