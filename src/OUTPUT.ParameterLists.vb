' Relabels, checks and lists the output parameters that the results screens show, and writes grids
' and lists to text files. Every routine works on shared module-level tables of COutputParam
' objects indexed from 1, together with the matching OutputData display-order arrays.
' ChangeSlurryOutputParameters rewrites the labels of fixed table slots to match the current
' slurry type, and then refreshes the language layer. CheckOutputUnits repairs the display units
' of each displayed summary row. The two LoadOutputParametersIntoList overloads fill a list box or
' a combo box with filtered parameter names, using each parameter's table index as its key.
' ExportGrid and ExportList print delimited rows to a file number that the caller has already
' opened.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports System.IO

Imports Training.AFTTypes
Imports CodeBase.COMPDATA
Imports CodeBase.Settings
Imports CodeBase.CommonStrings

Partial Module OUTPUT
    ''' <summary>
    ''' The caller's COutputParam objects are edited in place: passing the array ByVal copies only
    ''' the array reference, not the objects it holds. Slots 7, 36, 37 and 44 to 47 are fixed
    ''' positions, so this only works while the caller's table keeps those parameters at those
    ''' indexes.
    ''' </summary>
    Public Sub ChangeSlurryOutputParameters(ByVal LocalOutputParams() As COutputParam)

        'Change to match current slurry type
        With LocalOutputParams(7)
            ' Only slurrytypeSimple gets the clear-water "Iw" wording. Any other slurry type falls
            ' to Else and gets the clear-fluid "If" wording.
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                ' OutputCtrlName is the text that LoadOutputParametersIntoList adds to the lists,
                ' so the new name is what users see when they pick a parameter.
                .OutputCtrlName = "Iw"
                .SetHeaderText("Iw")
                .Description = "Head loss of clear water only per length of pipe - does not include the added head gradient due to slurry"
            Else
                .OutputCtrlName = "If"
                .SetHeaderText("If")
                .Description = "Head loss of clear fluid only per length of pipe - does not include the added head gradient due to slurry"
            End If
        End With

        ' Slots 36 and 37 change only the control name and the header. Their descriptions are left
        ' as they were.
        With LocalOutputParams(36)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Im - Iw / Sm - Sw"
                .SetHeaderText("(Im - Iw) / (Sm - Sw)")
            Else
                .OutputCtrlName = "Im - If / Sm - Sf"
                .SetHeaderText("(Im - If) / (Sm - Sf)")
            End If
        End With

        With LocalOutputParams(37)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Im - Iw"
                .SetHeaderText("Im - Iw")
            Else
                .OutputCtrlName = "Im - If"
                .SetHeaderText("Im - If")
            End If
        End With

        ' Slots 44 to 47 change the control name and the description, but not the header text.
        With LocalOutputParams(44)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Velocity Standard (at Jm equals Iw)"
                .Description = "Mean velocity of slurry based on entire pipe diameter when Jm = Iw with horizontal orientation"
            Else
                .OutputCtrlName = "Velocity Standard (at Jm equals If)"
                .Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal orientation"
            End If
        End With

        With LocalOutputParams(45)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Jm Standard (at Jm equals Iw)"
                .Description = "Value of head loss of slurry mixture per length of pipe which equals Iw with horizontal orientation"
            Else
                .OutputCtrlName = "Jm Standard (at Jm equals If)"
                .Description = "Value of head loss of slurry mixture per length of pipe which equals If with horizontal orientation"
            End If
        End With

        With LocalOutputParams(46)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Volumetric Flow Standard (at Jm equals Iw)"
                .Description = "Volumetric flow rate of slurry when Jm = Iw with horizontal orientation"
            Else
                .OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
                .Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
            End If
        End With

        With LocalOutputParams(47)
            If SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
                .OutputCtrlName = "Mass Flow Standard (at Jm equals Iw)"
                .Description = "Mass flow rate of slurry when Jm = Iw with horizontal orientation"
            Else
                .OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
                .Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
            End If
        End With

        ' Runs once, after every slot above has been rewritten, so the language refresh sees the
        ' final slurry-specific text.
        LanguageObj.UpdateLanguage(False)
    End Sub

    ''' <summary>
    ''' Covers the pipe, junction, pump, heat exchanger, valve, tank, cost report and slurry tables,
    ''' each paired with its own display order and shown count. None of the transient tables are
    ''' checked here.
    ''' </summary>
    Public Sub CheckOutputUnits()

        '*****************************************************************************
        '   DESCRIPTION OF CheckAndResetOutputUnits PROCEDURE
        'Checks all output parameters to be sure that units are assigned if needed.
        'IF they are not, they are assigned the basic units.
        '*****************************************************************************
        CheckAndResetOutputUnits(PipeOutputParams, OutputData.DisplayOrderPipe, OutputData.NumPipeParamsUsed)
        CheckAndResetOutputUnits(JctOutputParams, OutputData.DisplayOrderJct, OutputData.NumJctParamsUsed)
        CheckAndResetOutputUnits(PumpSumOutputParams, OutputData.DisplayOrderPumpSum, OutputData.NumPumpSumParamsUsed)
        CheckAndResetOutputUnits(HexSumOutputParams, OutputData.DisplayOrderHexSum, OutputData.NumHexSumParamsUsed)
        CheckAndResetOutputUnits(ValveSumOutputParams, OutputData.DisplayOrderValveSum, OutputData.NumValveSumParamsUsed)
        CheckAndResetOutputUnits(TankSumOutputParams, OutputData.DisplayOrderTankSum, OutputData.NumTankSumParamsUsed)
        CheckAndResetOutputUnits(CostReportOutputParams, OutputData.DisplayOrderCostReport, OutputData.NumCostReportParamsUsed)
        CheckAndResetOutputUnits(SlurryOutputParams, OutputData.DisplayOrderSlurry, OutputData.NumSlurryParamsUsed)

    End Sub

    ''' <summary>
    ''' Walks display positions 1 to NumShown. Each position's ParamID selects the parameter in
    ''' LocalOutputObj. The units stored on the display-order entry are replaced with the preferred
    ''' units for the parameter's UnitType when they are unknown or belong to another unit family.
    ''' The array elements are structures, so the assignments change the array's own entries.
    ''' NumShown is never changed, despite being passed ByRef.
    ''' </summary>
    Private Sub CheckAndResetOutputUnits(ByRef LocalOutputObj() As COutputParam, ByRef OutputOrder() As OutputDisplayStruct, ByRef NumShown As Integer)
        Dim localcount As Integer, localnumlisted As Integer
        Dim localOutputParam As COutputParam

        'First, check that all parameters to be listed have units assigned

        For localnumlisted = 1 To NumShown
            ' The display position and the table index differ. For example, display position 1 may
            ' hold ParamID 12, so the lookup must go through ParamID and not through
            ' localnumlisted.
            localcount = OutputOrder(localnumlisted).ParamID
            ' Empty table slots are skipped, so a display entry that points at a missing parameter
            ' keeps whatever units it had.
            If Not LocalOutputObj(localcount) Is Nothing Then
                localOutputParam = LocalOutputObj(localcount)
                With localOutputParam
                    ' Parameters with no units, or with UnitType -1, are never changed. Both
                    ' conditions are tested, because And does not short-circuit.
                    If (.UsesUnits) And (.UnitType <> -1) Then
                        'Assign default units
                        If Not UnitsExist(OutputOrder(localnumlisted).OutputDisplayUnits) Then
                            ' Unrecognised unit text falls back to the preferred units for the
                            ' type. For example, an entry for UnitType 3 whose text UnitsExist
                            ' rejects becomes PreferredUnits(3).
                            OutputOrder(localnumlisted).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                        Else
                            ' Units that exist but fail IsUnitsInFamily for this UnitType are also
                            ' reset, so a display entry can never keep a valid unit of the wrong
                            ' kind.
                            If Not IsUnitsInFamily(.UnitType, OutputOrder(localnumlisted).OutputDisplayUnits) Then
                                OutputOrder(localnumlisted).OutputDisplayUnits = ParameterData.PreferredUnits(.UnitType)
                            End If
                        End If

                    End If
                End With
            End If
        Next


    End Sub
    'Load the array of output parameters into a Listbox on the output screen
    'Read in array of output parameters and outputunits
    'AllParameters = True if all parameters to be be loaded regardless of DisplayStatus
    Public Sub LoadOutputParametersIntoList(ByRef List1 As AFTListBox, ByRef ObjType As CodeBase.COMPDATA.objtypesEnum, Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        ' Error trapping changes with EXE_Mode. When it is set, a failing statement is skipped and
        ' the routine carries on; otherwise the error goes up to the caller.
        If EXE_Mode Then On Error Resume Next
        Dim localTransient As Boolean
        Dim localcount As Integer, numtotalparams As Integer
        Dim localparams() As COutputParam

        ' Copies the chosen module-level table into a local array with the same upper bound. Only
        ' references are copied, so the local entries are the same objects. Index 0 is never
        ' filled. If ObjType matches no case, numtotalparams stays 0 and both loops below do
        ' nothing.
        Select Case ObjType
            Case CodeBase.COMPDATA.objtypesEnum.objtypePipe
                numtotalparams = UBound(PipeOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PipeOutputParams(localcount)
                Next localcount
                ' Steady and summary tables set localTransient False, and transient tables set it
                ' True. This flag decides whether the ArchiveTransient filter below applies.
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypePipeTransient
                numtotalparams = UBound(PipeTransOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PipeTransOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeJct
                numtotalparams = UBound(JctOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = JctOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeJctTransient
                numtotalparams = UBound(JctTransOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = JctTransOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypePumpSummary
                numtotalparams = UBound(PumpSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PumpSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypePumpTransient
                numtotalparams = UBound(PumpTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PumpTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeValveSummary
                numtotalparams = UBound(ValveSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = ValveSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeValveTransient
                numtotalparams = UBound(ValveTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = ValveTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeHexSummary
                numtotalparams = UBound(HexSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = HexSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeHexTransient
                numtotalparams = UBound(HexTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = HexTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeTankSummary
                numtotalparams = UBound(TankSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = TankSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeTankTransient
                numtotalparams = UBound(TankTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = TankTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

        End Select

        List1.BindStart()
        List1.BindEnd()

        For localcount = 1 To numtotalparams
            With localparams(localcount)

                ' Filtering rules. A negative DisplayStatus is always excluded. Zero is included
                ' only when AllParameters is True, and a positive value is always included. For
                ' example, DisplayStatus 0 with AllParameters False is skipped, while the same
                ' parameter with AllParameters True is added if it passes the remaining checks.
                If .DisplayStatus >= 0 Then

                    If AllParameters Or (.DisplayStatus > 0) Then
                        ' Transient tables also drop any parameter whose ArchiveTransient is
                        ' archivelevelNever. Non-transient tables ignore ArchiveTransient.
                        If Not localTransient Or (.ArchiveTransient <> archivelevelEnum.archivelevelNever) Then
                            ' Text-only parameters are listed only when ShowTextParameters is
                            ' True.
                            If ShowTextParameters Or Not .TextOnlyOutput Then
                                ' The item key is localcount, the parameter's index in the source
                                ' table. The list position is not stored, so callers can map a
                                ' selection straight back to the table.
                                List1.AFTListAdd(.OutputCtrlName, localcount)
                            End If
                        End If
                    End If

                End If
            End With
        Next

        ' Clears only the references held by the local copy. The module-level table and its
        ' objects are untouched.
        For localcount = 1 To numtotalparams
            localparams(localcount) = Nothing
        Next localcount

    End Sub
    ''' <summary>
    ''' Combo-box version of the list-box overload above, with the same table selection and filters.
    ''' Any change to the filtering must be made in both overloads to keep the lists consistent.
    ''' </summary>
    Public Sub LoadOutputParametersIntoList(ByRef List1 As AFTComboBox, ByRef ObjType As CodeBase.COMPDATA.objtypesEnum, Optional ByRef AllParameters As Boolean = False, Optional ByRef ShowTextParameters As Boolean = False)
        If EXE_Mode Then On Error Resume Next
        Dim localTransient As Boolean
        Dim localcount As Integer, numtotalparams As Integer
        Dim localparams() As COutputParam

        Select Case ObjType
            Case CodeBase.COMPDATA.objtypesEnum.objtypePipe
                numtotalparams = UBound(PipeOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PipeOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypePipeTransient
                numtotalparams = UBound(PipeTransOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PipeTransOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeJct
                numtotalparams = UBound(JctOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = JctOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeJctTransient
                numtotalparams = UBound(JctTransOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = JctTransOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypePumpSummary
                numtotalparams = UBound(PumpSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PumpSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypePumpTransient
                numtotalparams = UBound(PumpTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = PumpTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeValveSummary
                numtotalparams = UBound(ValveSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = ValveSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeValveTransient
                numtotalparams = UBound(ValveTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = ValveTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeHexSummary
                numtotalparams = UBound(HexSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = HexSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeHexTransient
                numtotalparams = UBound(HexTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = HexTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

            Case CodeBase.COMPDATA.objtypesEnum.objtypeTankSummary
                numtotalparams = UBound(TankSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = TankSumOutputParams(localcount)
                Next localcount
                localTransient = False

            Case CodeBase.COMPDATA.objtypesEnum.objtypeTankTransient
                numtotalparams = UBound(TankTransSumOutputParams)
                ReDim localparams(numtotalparams)
                For localcount = 1 To numtotalparams
                    localparams(localcount) = TankTransSumOutputParams(localcount)
                Next localcount
                localTransient = True

        End Select

        ' Both bind calls run back to back before any item is added.
        List1.BindStart()
        List1.BindEnd()

        ' Same four-level filter as the list-box overload: DisplayStatus sign, AllParameters,
        ' ArchiveTransient for transient tables, then TextOnlyOutput.
        For localcount = 1 To numtotalparams
            With localparams(localcount)

                If .DisplayStatus >= 0 Then

                    If AllParameters Or (.DisplayStatus > 0) Then
                        If Not localTransient Or (.ArchiveTransient <> archivelevelEnum.archivelevelNever) Then
                            If ShowTextParameters Or Not .TextOnlyOutput Then
                                List1.AFTListAdd(.OutputCtrlName, localcount)
                            End If
                        End If
                    End If

                End If
            End With
        Next

        For localcount = 1 To numtotalparams
            localparams(localcount) = Nothing
        Next localcount

    End Sub
    Public Sub LoadPipeTransientOutputComboBox_DEAD(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
    End Sub

    Public Sub LoadJctTransientComboBox_DEAD(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
    End Sub
    Public Sub StoreSpecialGridBackColor_DEAD(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridSpecialCols() As CDynArray)
    End Sub
    Public Sub SetSpecialGridBackColorForRow_DEAD(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridSpecialCols As CDynArray, ByRef GridRow As Integer)
    End Sub

    ''' <summary>
    ''' Writes every grid row as one line, using the legacy VB Print and PrintLine file routines on
    ''' FileNum. Each cell except the last is followed by Separator. A cell is written as is when
    ''' IsText returns 0. For any other result, it is passed through Non_vbCrLf_String and wrapped
    ''' in Quote.
    ''' </summary>
    Friend Sub ExportGrid(ByRef FileNum As Integer, ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Separator As String, ByVal Quote As String)
        Dim localRow As Integer, localcol As Integer
        Dim localC1FlexGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        localC1FlexGrid = Grid1
        ' Both loops start at 0, so row 0 and column 0 are written along with the other cells.
        For localRow = 0 To localC1FlexGrid.Rows - 1
            ' The loop stops at Cols - 2 so that the last column can be written with PrintLine,
            ' with no trailing separator. For example, with three columns a, b and c, the output
            ' line is a, Separator, b, Separator, c, then the line end. A one-column grid skips
            ' this loop and prints only the last-column branch.
            For localcol = 0 To localC1FlexGrid.Cols - 2
                If IsText(localC1FlexGrid.TextMatrix(localRow, localcol)) = 0 Then
                    'PRINT THIS ITEM TO THE FILE
                    Print(FileNum, localC1FlexGrid.TextMatrix(localRow, localcol) & Separator)
                Else
                    Print(FileNum, Quote & Non_vbCrLf_String(localC1FlexGrid.TextMatrix(localRow, localcol)) & Quote & Separator)
                End If
            Next
            'HANDLE LAST COLUMN SPECIAL
            If IsText(localC1FlexGrid.TextMatrix(localRow, localC1FlexGrid.Cols - 1)) = 0 Then
                PrintLine(FileNum, localC1FlexGrid.TextMatrix(localRow, localC1FlexGrid.Cols - 1))
            Else
                PrintLine(FileNum, Quote & Non_vbCrLf_String(localC1FlexGrid.TextMatrix(localRow, localC1FlexGrid.Cols - 1)) & Quote)

            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes each list item on its own line, wrapped in Quote. Items whose length is 0 produce no
    ''' line at all, so the line count can be smaller than the item count.
    ''' </summary>
    Private Sub ExportList(ByRef FileNum As Integer, ByRef List1 As ListBox, ByVal Separator As String, ByVal Quote As String)
        Dim localRow As Integer

        For localRow = 0 To List1.Items.Count - 1
            If Len(List1.Items(localRow)) > 0 Then
                PrintLine(FileNum, Quote & List1.Items(localRow) & Quote)
            End If
        Next

    End Sub

End Module
