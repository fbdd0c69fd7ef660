' Builds one junction's header and rows in the model data grid, and answers lookups about cost
' databases and pump configurations. LoadMDHeader picks the type-specific object into
' mvarInternalType from the junction type, then writes one caption per entry in its MDParam list.
' FillMDGrid walks the same MDParam list and builds a tab-separated row whose cells line up with
' those captions. It reads mvarInternalType without setting it, and LoadMDHeader is the only
' member here that assigns it. Option Compare Text makes every string comparison below
' case-insensitive, including the "%ALL%" checks and the database and raw-data name matches.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Friend Class CJctCommon
	
       '--------------------------------------------------------------------------------
       ' procedure : FillMDGrid
       ' purpose   :
       ' on entry  : ByRef LocalGrid - description
       '             ByVal RowFill As Integer -
       ' on exit   :
       ' revisions :
       '--------------------------------------------------------------------------------
       '
       Public Sub FillMDGrid(ByRef LocalJctType As Integer, ByRef GridRow As Integer, ByRef LocalGrid As AFTGrid, ByVal RowFill As Integer, Optional ByRef ScenarioName As String = "")
           ' In EXE_Mode a failing statement is skipped and the method carries on, so the row is
           ' still written to the grid. In other modes the error goes to the caller.
           If EXE_Mode Then
               On Error Resume Next
           End If
           Dim ParamID As Integer
           Dim Ptr As Integer
           Dim dblTemp As Double
           Dim ColCtr As Integer
           Dim TempRow As String
           Dim DefinedStr As String
           Dim TempStr As String
           Dim Position As Integer

           ' TransferMDSettings runs on the current type object before NumMDParams and MDParam are
           ' read, so the loop below sees whatever state that call leaves.
           mvarInternalType.TransferMDSettings()

           'First jump to Column that will contain the Jct Number & Name; this may have to be
           'appended to multiple junctions based on number & name settings
           If ScenarioName = "" Then
               ' The first cell is the junction number with no group separators. For example, 12
               ' gives "12" and 0 gives "0". With a scenario name the cell becomes "12 - "
               ' followed by the name.
               TempRow = Format(mvarNumber, "###0")
           Else
               TempRow = Format(mvarNumber, "###0") & " - " & ScenarioName
           End If

           'Loop thru rest of columns -- Start at Column 2
           For Ptr = 1 To mvarInternalType.NumMDParams
               ParamID = mvarInternalType.MDParam(Ptr)
               Select Case ParamID
                   Case CT_JUNCTION_PROPERTY.CTJct_Name
                       TempRow = TempRow & vbTab & mvarName

                   Case CT_JUNCTION_PROPERTY.CTJct_Defined
                       If Defined Then
                           TempRow = TempRow & vbTab & "Yes"
                       Else
                           TempRow = TempRow & vbTab & "No"
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_InletElevation
                       If (UnitsExist(mvarElevationUnits)) Then
                           ' When LocalJctType is 2, both cells are left blank even though units
                           ' exist.
                           If (LocalJctType = 2) Then
                               TempRow = TempRow & vbTab & vbTab
                           Else
                               TempRow = TempRow & vbTab & ToSTR(mvarElevation) & vbTab & mvarElevationUnits
                           End If
                       Else
                           TempRow = TempRow & vbTab & vbTab
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_OutletElevation
                       ' The outlet elevation uses the same units as the inlet elevation and is
                       ' shown only when SecondElevationUsed is also true. VB's And evaluates both
                       ' operands.
                       If (UnitsExist(mvarElevationUnits) And SecondElevationUsed) Then
                           If (LocalJctType = 2) Then
                               TempRow = TempRow & vbTab & vbTab
                           Else
                               TempRow = TempRow & vbTab & ToSTR(mvarElevationOut) & vbTab & mvarElevationUnits
                           End If
                       Else
                           TempRow = TempRow & vbTab & vbTab
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_DesignFactor
                       TempRow = TempRow & vbTab & ToSTR(DesignFactor)

                   Case CT_JUNCTION_PROPERTY.CTJct_InitialPressure
                       If UnitsExist(mvarInitialPressureUnits) Then
                           If (LocalJctType = 2) Then
                               TempRow = TempRow & vbTab & vbTab
                           Else
                               ' The same pressure value is passed for all three value arguments,
                               ' formatted to OutputData.Digits.
                               DefinedStr = FormattedNumber(mvarInitialPressure, mvarInitialPressure, mvarInitialPressure, OutputData.Digits)
                               TempRow = TempRow & vbTab & DefinedStr & vbTab & mvarInitialPressureUnits
                           End If
                       Else
                           TempRow = TempRow & vbTab & vbTab
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_InitialTemp
                       If UnitsExist(mvarInitialTemperatureUnits) Then
                           If (LocalJctType = 2) Then
                               TempRow = TempRow & vbTab & vbTab
                           Else
                               DefinedStr = FormattedNumber(mvarInitialTemperature, mvarInitialTemperature, mvarInitialTemperature, OutputData.Digits)
                               TempRow = TempRow & vbTab & DefinedStr & vbTab & mvarInitialTemperatureUnits
                           End If
                       Else
                           TempRow = TempRow & vbTab & vbTab
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_ConnectedPipes
                       ' Connected pipes occupy a single cell holding a comma-separated list of
                       ' the signed pipe numbers. For example, mvarPipeNumber(1)=3 and (2)=-7 give
                       ' "3,-7". With zero pipes the cell is empty but still present.
                       TempRow = TempRow & vbTab

                       For ColCtr = 1 To mvarNumberOfPipes
                           ' The comma goes only between entries, so there is no leading or
                           ' trailing separator.
                           If ColCtr > 1 Then
                               TempRow = TempRow & ","
                           End If
                           TempRow = TempRow & ToSTR(mvarPipeNumber(ColCtr))
                       Next

                   Case CT_JUNCTION_PROPERTY.CTJct_CustomName
                       ' An empty custom name still appends the tab, which keeps the column in
                       ' place.
                       If Not EmptyString(CustomName) Then
                           TempRow = TempRow & vbTab & CustomName
                       Else
                           TempRow = TempRow & vbTab
                       End If

                   Case CT_JUNCTION_PROPERTY.CTJct_DesignAlerts
                       DefinedStr = ToSTR(NumDesignAlerts)
                       TempRow = TempRow & vbTab & DefinedStr

                   Case CT_JUNCTION_PROPERTY.CTJct_SpecialCondition
                       ' A value of -1 shows "N/A". The open and closed wordings also depend on
                       ' JctType, and within each inner Select the first matching case wins.
                       Select Case mvarSpecialCondition
                           Case -1
                               TempRow = TempRow & vbTab & "N/A"
                           Case CTOpenClosed.CTOC_NONE
                               TempRow = TempRow & vbTab & "None"
                           Case CTOpenClosed.CTOC_CLOSE 'CV OR 3WV OR PV OR HX OR orifice
                               ' For example, a pump that is closed reads "Off", and any type not
                               ' listed reads "Closed".
                               Select Case JctType
                                   Case CTFlowControlType.FCT_V3WV
                                       TempRow = TempRow & vbTab & "Failed Closed"
                                   Case CT_JUNCTION_TYPE.CTJct_FlowKnown
                                       TempRow = TempRow & vbTab & "Flow Off"
                                   Case CTFlowControlType.FCT_PMP
                                       TempRow = TempRow & vbTab & "Off"
                                   Case Else
                                       TempRow = TempRow & vbTab & "Closed"
                               End Select
                           Case CTOpenClosed.CTOC_OPEN 'CV OR 3WV OR PV OR HX OR invisible orifice or spr nozzle
                               ' For example, a pump that is open reads "Off With Flow Through",
                               ' and unlisted types read "Open".
                               Select Case JctType
                                   Case CTFlowControlType.FCT_V3WV
                                       TempRow = TempRow & vbTab & "Failed Open"
                                   Case CTFlowControlType.FCT_PV
                                       TempRow = TempRow & vbTab & "Fully Open - No Control"
                                   Case CTFlowControlType.FCT_HX
                                       TempRow = TempRow & vbTab & "No Heat Transfer"
                                   Case CTFlowControlType.FCT_PMP
                                       TempRow = TempRow & vbTab & "Off With Flow Through"
                                   Case Else
                                       TempRow = TempRow & vbTab & "Open"
                               End Select
                           Case CTOpenClosed.CTOC_PIPE1_CLOSE
                               TempRow = TempRow & vbTab & "Pipe #1 Closed"
                           Case CTOpenClosed.CTOC_PIPE2_CLOSE
                               TempRow = TempRow & vbTab & "Pipe #2 Closed"
                       End Select

                   Case CT_JUNCTION_PROPERTY.CTJct_ShowNameNum
                       ' Only the values 0 to 3 have labels, ranging from "None" to "Number &
                       ' Name".
                       Select Case ShowNameNum
                           Case 0
                               TempRow = TempRow & vbTab & "None"
                           Case 1
                               TempRow = TempRow & vbTab & "Number"
                           Case 2
                               TempRow = TempRow & vbTab & "Name"
                           Case 3
                               TempRow = TempRow & vbTab & "Number & Name"
                       End Select

                   Case CT_JUNCTION_PROPERTY.CTJct_ShowOnWorkspace
                       ' Only 0 and 5 are mapped here, to "Not Shown" and "Shown".
                       Select Case ShowOnWorkspace
                           Case 0
                               TempRow = TempRow & vbTab & "Not Shown"
                           Case 5
                               TempRow = TempRow & vbTab & "Shown"
                       End Select

                   Case CT_JUNCTION_PROPERTY.CTJct_ShowInOutput
                       ' -1 is VB's True, so this reads a Boolean-style flag as "Shown" or "Not
                       ' Shown".
                       Select Case ShowInOutput
                           Case 0
                               TempRow = TempRow & vbTab & "Not Shown"
                           Case -1
                               TempRow = TempRow & vbTab & "Shown"
                       End Select

                   Case CT_JUNCTION_PROPERTY.CTJct_ShowOnVR
                       ' The ShowOnVR positions are tested in the order 5, 1, 2, 4 rather than
                       ' numeric order, so the labels always appear as Jct, Number, Name, Data.
                       ' For example, positions 1 and 4 set give "Number,Data".
                       TempStr = ""

                       Position = 5
                       If GetBit(Position, ShowOnVR) = 1 Then
                           TempStr = TempStr & "Jct,"
                       End If

                       Position = 1
                       If GetBit(Position, ShowOnVR) = 1 Then
                           TempStr = TempStr & "Number,"
                       End If

                       Position = 2
                       If GetBit(Position, ShowOnVR) = 1 Then
                           TempStr = TempStr & "Name,"
                       End If

                       Position = 4
                       If GetBit(Position, ShowOnVR) = 1 Then
                           TempStr = TempStr & "Data"
                       End If

                       ' No positions set gives "None". Otherwise a trailing comma is trimmed. For
                       ' example, positions 5 and 2 build "Jct,Name," which becomes "Jct,Name".
                       ' "Data" carries no comma, so a list ending in it needs no trim.
                       If Len(TempStr) = 0 Then TempStr = "None" Else If Right(TempStr, 1) = "," Then TempStr = Left(TempStr, Len(TempStr) - 1)

                       TempRow = TempRow & vbTab & TempStr
                   Case Else
                       ' Parameters not handled above are passed to the type object, together with
                       ' the grid and the row built so far, for type-specific handling.
                       mvarInternalType.FillJctTypeMDGrid(Me, LocalGrid, ParamID, TempRow)
               End Select
           Next Ptr

           'JctRef
           If RowFill = 0 Then
               With LocalGrid
                   .AddItem(TempRow)
                   ' The new row is always the last one, at index Rows - 1. Its cell data is
                   ' initialised before RowData is set. RowData holds JctIndex so the grid row can
                   ' be traced back to this junction.
                   .InitCellDataStructForRow(.Rows - 1)
                   .RowData(.Rows - 1) = JctIndex
               End With
           Else
               With LocalGrid
                   ' Selecting from column 0 to the last column and then assigning Clip spreads
                   ' the tab-separated text across the selected cells, one segment per column,
                   ' starting at column 0.
                   .RowSel = GridRow
                   .Row = GridRow
                   .Col = 0
                   .ColSel = .Cols - 1
                   .Clip = TempRow
                   .RowData(.Row) = JctIndex
               End With
           End If
       End Sub

       '--------------------------------------------------------------------------------
       ' procedure : FillMDSelection
       ' date      : 7/30/2011
       ' purpose   :
       ' on entry  : ByRef LocalList As AFTCheckedListBox -
       '             ByRef LocalJctType As Integer -
       '             ByRef NumCommon As Integer -
       ' on exit   :
       ' revisions :
       '--------------------------------------------------------------------------------
       '
       Public Sub FillMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef LocalJctType As Integer, ByRef NumCommon As Integer)
           Return

       End Sub

       Public Function GetCustomHeader(ByRef LocalJctType As Integer) As String
       End Function


       '--------------------------------------------------------------------------------
       ' procedure : GetRawDataConfigIndex
       ' purpose   : returns config index to which the raw data specified by RawDataRef belongs
       '              or 0 if not found
       ' on entry  : ByRef RawDataRef -
       ' on exit   :
       ' revisions :
       '--------------------------------------------------------------------------------
       '
       Public Function GetRawDataConfigIndex(ByRef RawDataRef As String) As Integer
           ' In EXE_Mode errors are skipped. The result then stays 0, or whatever index was last
           ' assigned.
           If EXE_Mode Then
               On Error Resume Next
           End If
           Dim ConfigCtr As Integer
           Dim LocalPump As CJctPump
           ' A return of 0 means not found. Only pump junctions are searched, and config indexes
           ' start at 1.
           GetRawDataConfigIndex = 0
           If JctType = CTFlowControlType.FCT_PMP Then
               LocalPump = JPump
               ' The first configuration whose RawDataFileName equals RawDataRef, ignoring case,
               ' wins. For example, if configs 2 and 3 both match, the result is 2.
               For ConfigCtr = 1 To LocalPump.NumConfigs
                   If LocalPump.PumpConfig(ConfigCtr).RawDataFileName = RawDataRef Then
                       GetRawDataConfigIndex = ConfigCtr
                       Exit For
                   End If
               Next ConfigCtr
               LocalPump = Nothing
           End If
       End Function

       ''' <summary>
       ''' Returns True only when exactly one database is in use and its description is "%ALL%" in
       ''' any letter case. IsEnergyCost chooses between the energy-cost list and the general cost
       ''' list. For example, two entries with the first being "%ALL%" give False.
       ''' </summary>
       Public Function IsAllCostDBsSelected(Optional ByRef IsEnergyCost As Boolean = False) As Boolean
           If Not IsEnergyCost Then
               If mvarNumCostDBsUsed = 1 Then
                   If mvarCostDBDesc(1) = "%ALL%" Then
                       IsAllCostDBsSelected = True
                   Else
                       IsAllCostDBsSelected = False
                   End If
               Else
                   IsAllCostDBsSelected = False
               End If
           ElseIf mvarNumEnergyCostDBsUsed = 1 Then
               If mvarEnergyCostDBDesc(1) = "%ALL%" Then
                   IsAllCostDBsSelected = True
               Else
                   IsAllCostDBsSelected = False
               End If
           Else
               IsAllCostDBsSelected = False
           End If
       End Function

       '--------------------------------------------------------------------------------
       ' procedure : IsCostDBUsed
       ' date      : 2/18/2011
       ' purpose   :
       ' on entry  : DBDesc As String -
       '              IsEnergyCost --
       ' on exit   :
       ' revisions :
       '--------------------------------------------------------------------------------
       '
       Public Function IsCostDBUsed(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False) As Boolean
           Dim Index As Integer
           Dim DBCtr As Integer

           ' When all databases are selected, Index is forced to 1, so any DBDesc counts as used,
           ' even an empty one. Otherwise a 1-based linear search runs. An empty list or no match
           ' leaves Index at 0, which gives False.
           If Not IsEnergyCost Then
               If Me.IsAllCostDBsSelected Then
                   Index = 1
               Else
                   Index = 0
                   For DBCtr = 1 To mvarNumCostDBsUsed
                       If mvarCostDBDesc(DBCtr) = DBDesc Then
                           Index = DBCtr
                           Exit For
                       End If
                   Next DBCtr
               End If
           Else
               ' This branch is the same check as above, run against the energy-cost database
               ' list.
               If Me.IsAllCostDBsSelected(True) Then
                   Index = 1
               Else
                   Index = 0
                   For DBCtr = 1 To mvarNumEnergyCostDBsUsed
                       If mvarEnergyCostDBDesc(DBCtr) = DBDesc Then
                           Index = DBCtr
                           Exit For
                       End If
                   Next DBCtr
               End If
           End If

           ' Only whether a match was found matters here. The matching position itself is
           ' discarded.
           If Index > 0 Then
               IsCostDBUsed = True
           Else
               IsCostDBUsed = False
           End If

       End Function

       Public Sub LoadMDHeader(ByRef LocalJctType As Integer, ByRef LocalGrid As C1FlexGridClassic)
           If EXE_Mode Then
               On Error Resume Next
           End If
           Dim Row As Integer
           Dim Col As Integer
           Dim Ptr As Integer
           Dim ParamID As Integer

           ' The junction type chooses which type-specific object supplies the parameter list and
           ' any extra columns.
           Select Case LocalJctType
               Case CT_JUNCTION_TYPE.CTJct_AreaChg
                   mvarInternalType = mvarAreaChange
               Case CT_JUNCTION_TYPE.CTJct_Branch
                   mvarInternalType = mvarBranch
               Case CT_JUNCTION_TYPE.CTJct_CV
                   mvarInternalType = mvarControlValve
               Case CT_JUNCTION_TYPE.CTJct_Elbow
                   mvarInternalType = mvarElbow
               Case CT_JUNCTION_TYPE.CTJct_FlowKnown
                   mvarInternalType = mvarFlowKnown
               Case CT_JUNCTION_TYPE.CTJct_GenComp
                   mvarInternalType = mvarGenComp
               Case CT_JUNCTION_TYPE.CTJct_HXMulti
                   mvarInternalType = mvarHeatExch
               Case CT_JUNCTION_TYPE.CTJct_Orifice
                   mvarInternalType = mvarOrifice
               Case CT_JUNCTION_TYPE.CTJct_PresKnown
                   mvarInternalType = mvarPressureKnown
               Case CT_JUNCTION_TYPE.CTJct_Pump
                   mvarInternalType = mvarPump
               Case CT_JUNCTION_TYPE.CTJct_Tank
                   mvarInternalType = mvarTank
               Case CT_JUNCTION_TYPE.CTJct_Spray
                   mvarInternalType = mvarSpray
               Case CT_JUNCTION_TYPE.CTJct_TeeWye
                   mvarInternalType = mvarTeeWye
               Case CT_JUNCTION_TYPE.CTJct_3WayValve
                   mvarInternalType = mvarThreeWayValve
               Case CT_JUNCTION_TYPE.CTJct_Valve
                   mvarInternalType = mvarValve
               ' An unrecognised type exits with the grid and mvarInternalType left unchanged.
               Case Else
                   Exit Sub
           End Select
           ' Captions go in row 0. Column 0 holds the junction type name above the number cells
           ' that FillMDGrid writes.
           Row = 0

           With LocalGrid
               .Row = Row
               Col = 0
               .Col = 0
               .Text = mvarInternalType.JctTypeName
               SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)
               'First jump to Column that will contain the Jct Number & Name; this may have to be
               'appended to multiple junctions based on number & name settings

               'Loop thru rest of columns -- Start at Column 2
               For Ptr = 1 To mvarInternalType.NumMDParams
                   ' The grid grows ten columns at a time once Col is within two of the last
                   ' column. Since a parameter here adds at most two columns, the loop stays in
                   ' range. For example, with Cols=5 and Col=3 the grid becomes 15 columns wide.
                   If Col >= (.Cols - 2) Then
                       .Cols = .Cols + 10
                   End If
                   ParamID = mvarInternalType.MDParam(Ptr)
                   ' Each caption and column count here must mirror the cells FillMDGrid appends
                   ' for the same ParamID, because rows are matched to captions by position only.
                   Select Case ParamID
                       Case CT_JUNCTION_PROPERTY.CTJct_Name
                           Col += 1
                           .Col = Col
                           .Text = "Name"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_Defined
                           Col += 1
                           .Col = Col
                           .Text = "Object" & vbCrLf & "Defined"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)
                       Case CT_JUNCTION_PROPERTY.CTJct_InletElevation
                           Col += 1
                           .Col = Col
                           .Text = "Inlet" & vbCrLf & "Elevation"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)
                           Col += 1
                           .Col = Col
                           .Text = "Elevation" & vbCrLf & "Units"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_OutletElevation
                           Col += 1
                           .Col = Col
                           .Text = "Outlet" & vbCrLf & "Elevation"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)
                           Col += 1
                           .Col = Col
                           .Text = "Elevation" & vbCrLf & "Units"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_DesignFactor
                           Col += 1
                           .Col = Col
                           .Text = "Design" & vbCrLf & "Factor"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_InitialPressure
                           Col += 1
                           .Col = Col
                           .Text = "Initial Pressure"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)
                           Col += 1
                           .Col = Col
                           .Text = "Initial Pressure" & vbCrLf & "Units"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_InitialTemp
                           Col += 1
                           .Col = Col
                           .Text = "Initial Temperature"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)
                           Col += 1
                           .Col = Col
                           .Text = "Initial Temperature" & vbCrLf & "Units"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_ConnectedPipes
                           Col += 1
                           .Col = Col
                           .Text = "Connected Pipes" & vbCrLf & "(+ = in,- = out)"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_CustomName
                           Col += 1
                           .Col = Col
                           .Text = "Database" & vbCrLf & "Source"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_SpecialCondition
                           Col += 1
                           .Col = Col
                           .Text = "Special" & vbCrLf & "Condition"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_DesignAlerts
                           Col += 1
                           .Col = Col
                           .Text = "Design" & vbCrLf & "Alerts"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_ShowNameNum
                           Col += 1
                           .Col = Col
                           .Text = "Show" & vbCrLf & "Number/Name"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)
                       Case CT_JUNCTION_PROPERTY.CTJct_ShowOnWorkspace
                           Col += 1
                           .Col = Col
                           .Text = "Show On" & vbCrLf & "Workspace"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)

                       Case CT_JUNCTION_PROPERTY.CTJct_ShowInOutput
                           Col += 1
                           .Col = Col
                           .Text = "Show In" & vbCrLf & "Output"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, Col, 1, 3)
                       Case CT_JUNCTION_PROPERTY.CTJct_ShowOnVR
                           Col += 1
                           .Col = Col
                           .Text = "Show On" & vbCrLf & "Visual Report"
                           SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, Col, 1, 3)

                       Case Else
                           ' Captions for type-specific parameters are left to the type object,
                           ' which receives the grid, the current Col and the ParamID.
                           mvarInternalType.LoadJctTypeMDHeader(LocalGrid, Col, ParamID)

                   End Select
               Next Ptr
               'all extra columns are out of the view
               LocalGrid.Cols = Col + 1
           End With
       End Sub

   End Class
