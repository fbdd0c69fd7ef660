' Holds the data shared by junctions in a flow model: identity, location, workspace label styling,
' cost tables, transient-event data, solver results, and a late-bound type-specific object in
' mvarInternalType. Position, lock state and label text are not stored here. They are read and
' written through the diagram junction in mGoJunction, so that object must be set before those
' properties are used. The guarded indexed accessors treat indices as 1-based and return the
' type's default when the index is out of range. When GlobalMod.EXE_Mode is set, several accessors
' switch to On Error Resume Next, so runtime errors inside them are skipped rather than raised.
' Pipe slots pair a resolved pipe index with a signed pipe number, and pipe indices are resolved
' on demand from tags through WORKMOD.PipeIndexFromTag.
Option Compare Text
Imports System.Math
Imports RENVEVIAControlLib
Imports RENVEVIAControlLib.RENVEVIA
Imports Northwoods.Go

Partial Friend Class CJctCommon

#Region "Private Variables"
    ''' <summary>
    ''' Backs GoJunction, Locked, LabelX, LabelY, LabelText, CenterX and CenterY, each of which
    ''' dereferences it without a Nothing check.
    ''' </summary>
    Private mGoJunction As AFTDiagramJunction ' Junction Link
    ''' <summary>
    ''' Kept apart from mGoJunction and only reachable through VRObject; nothing in this class reads
    ''' it.
    ''' </summary>
    Private _VRObject As AFTDiagramJunction

    ' General Data
    Public JctType As Integer
    Private mvarNumber As Integer
    Public JctDataAppNum As Integer
    Public JctDataVersion As Integer
    Private mvarName As String
    Private mvarTempNumPipes As Integer
    ''' <summary>
    ''' Signed pipe numbers per pipe slot. A positive entry is what GetFirstOpenUpstreamPipeIndex
    ''' and GetUpstreamPipeIndex select, and PipeIndexSigned copies this sign onto the resolved
    ''' index.
    ''' </summary>
    Private mvarPipeNumber() As Integer
    Private mvarImageSize As Single
    Public IconRotation As Integer
    Public IconIndex As Integer

    ' Location Data
    Public Defined As Boolean
    Private mvarElevation As Single         ' Elevation ("z" value)
    Private mvarElevationOut As Single ' Elevation (z)
    Private mvarElevationUnits As String
    Public SecondElevationUsed As Integer
    Public XActual As Single
    Public YActual As Single
    Public ZActual As Single
    Public ActualXYZUnits As String
    Public DesignFactor As Single

    ' Flow Data
    Private mvarInitialPressureType As Integer
    Private mvarInitialPressure As Double
    Private mvarInitialPressureUnits As String
    Private mvarInitialTemperature As Double
    Private mvarInitialTemperatureUnits As String
    Public NumInitialConcentrations As Integer
    Public CustomName As String
    Public RawDataFileName As String
    Private mvarSpecialCondition As Integer
    Private mvarModelStatus As Integer

    ' Fault Data
    Public JctClosedBy As String

    ' Workspace Data
    Public WorkspaceID As Integer
    Public VRLabelX As Single
    Public VRLabelY As Single
    Public ShowNameNum As Integer   ' 0 = Don't Show, 1 = Number 2 = Name
    Public ShowOnWorkspace As Integer   ' 0/default = don't show, 1 = show
    Public ShowInModelData As Integer   ' 0/default = don't show, 1 = show
    Public ShowInOutput As Integer      ' 0/default = don't show, 1 = show
    Public ShowOnVR As Integer      ' 0/default = don't show, 1 = show

    Private mvarNotes As String
    Public TransientOutput As Integer

    ' Starting Transient Record Value
    Public StartRecord As Integer


    Public WSLabelDefaultLocation As Boolean
    Private _WSLabelColor As System.Drawing.Color
    Private _WSLabelFont As System.Drawing.Font
    Private _WSLabelFontItalic As Integer
    Private _WSLabelFontBold As Integer
    Private _WSLabelFontSize As Single
    Private _WSLabelFontname As String


    ' CostDBs
    Private mvarNumCostDBsUsed As Integer
    Private mvarCostDBDesc() As String
    Private mvarNumEnergyCostDBsUsed As Integer
    Private mvarEnergyCostDBDesc() As String
    Private mvarNumCostMults As Integer
    Private mvarCostMultUnits As String
    ''' <summary>
    ''' Parallel with mvarCostMultValue. Both are indexed by the same cost multiplier position up to
    ''' mvarNumCostMults.
    ''' </summary>
    Private mvarCostMultType() As GlobalMod.optobjCostTypeEnum
    Private mvarCostMultValue() As Single

    Private mvarNumMaxCostGps As Integer
    Private mvarMaxCostGroupType() As GlobalMod.optobjCostTypeEnum
    Private mvarMaxCostGroupName() As String
    Public NumService As Integer
    Public ServiceUnits As String
    Public ServiceStart As Single
    Public ServiceEnd As Single
    Public ZeroCostIfOptIsInitial As Integer

    Public NumDesignAlerts As Integer
    ''' <summary>
    ''' mvarDesignAlertSetID, mvarDesignAlertVersion and mvarDesignAlertObjType are parallel arrays
    ''' that share one index and are exposed by the three DesignAlert properties without bounds
    ''' checks.
    ''' </summary>
    Private mvarDesignAlertSetID() As Integer
    Private mvarDesignAlertVersion() As Integer
    Private mvarDesignAlertObjType() As Integer

    ''' <summary>
    ''' Returns 0 without reading or changing RGBSetting.
    ''' </summary>
    Public Function CheckAndSetIconColors(ByRef RGBSetting As Short) As Double
        Return 0
    End Function

    ''' <summary>
    ''' Separate from JctTypeIndex and ImageIndex; the shown code never reads it.
    ''' </summary>
    Private mvarJctIndex As Integer    ' Index to junction in WorkSpace
    Public JctTypeIndex As Integer
    Public Selected As Boolean
    Public ImageIndex As Integer

    Public VRIndex As Integer   ' 3D Index
    Public WSLabelIndex As Integer
    Public FirstNameLine As String
    Public SecondNameLine As String
    Public ScenarioName As String
    Private mvarJctElevation As Single      ' Solver Version of elevation
    Private mvarJctElevationOut As Single   ' Solver Version of output 
    Private mvarSolutionStatus As Integer   ' Indicates Junction calc. status
    Private mvarMaxNumPipes As Integer      ' Holds max poss. no. of pipes
    Private mvarAbsoluteLabelX As Single    ' Absolute label center
    Private mvarAbsoluteLabelY As Single    ' Absolute label center
    Public SourceJctNumber As Integer   '' -to be used to duplicate Custom Pipe Flags to temp pipes
    ' Calculation Status flags
    Public CustomJctStatusFlag As GlobalMod.customjctstatusEnum   '0 do not custom solve 1 custom solve required
    Public JctDoneStatus As Integer   ' custom node is done solving


    ' Output Grid Rows
    Public OutputGridRow As Integer

    ' Cost data
    Private mvarNumCostTypeAmounts As Integer
    ''' <summary>
    ''' Slots 1 to mvarNumCostTypeAmounts hold one cost type each, matched by position with
    ''' mvarCostTypeAmount and mvarCostTypeDBDesc.
    ''' </summary>
    Private mvarCostType() As Integer
    ''' <summary>
    ''' Slot 0 is a running total that the CostTypeAmount setter rebuilds on every write, so it must
    ''' not be assigned directly.
    ''' </summary>
    Private mvarCostTypeAmount() As Double
    ''' <summary>
    ''' Each slot holds a tab-separated list of database descriptions without duplicates. The
    ''' CostTypeDBDesc setter appends to it and the getter shows it comma-separated.
    ''' </summary>
    Private mvarCostTypeDBDesc() As String
    ''' <summary>
    ''' Indexed (constraint, parameter), both from 1. The getter limits constraints to the internal
    ''' object's NumConstraints and parameters to mvarMaxNumConstParams.
    ''' </summary>
    Private mvarContinousConstraintStatus(,) As Integer
    Private mvarMaxNumConstParams As Integer
    Public NumDiscreteCostInfo As Integer
    Private mvarDiscreteCostType() As Integer
    Private mvarDiscreteCostAmount() As Double
    Private mvarDiscreteCostSize() As Double
    Private mvarDiscreteCostDBDesc() As String
    Private mvarDiscreteCostTable() As String
    Private mvarNumCostItems As Integer
    Private mvarCostItem() As CCostItem
    Public CostNeeded As Boolean
    Public CostDataAvailable As Boolean
    Public KbaseComponentType As Integer
    Public IsKBaseJct As Boolean
    Private mvarNumKBaseCosts As Integer
    Private mvarKBaseCostIndex() As Integer

    Public OutputPressureStag As Double
    Public OutputPressureStatic As Double
    Public OutputTemperatureStag As Double
    Public OutputTemperatureStatic As Double
    Public OutputEnthalpyStag As Double
    Public OutputRg As Double

    Public PipeAreaForLossSqFt As Single
    '' multiflow solver variables
    Public JctEqnNumber As Integer
    '' flowpath
    Private mvarCdASolver As Double  ''' coefficient of discharge * area
    Private mvarOutputConc() As Double
    Private mvarOutputConcSave() As Double
    Private mvarNumConcentrations As Integer
    Public IsDynamicMixture As Boolean

    Public FlowJct As Double
    Public OutputMassFlowAcc As Double
    Public OutputVolFlowAcc As Double
    Public OutputMassFlowThruAcc As Double
    Public OutputVolFlowThruAcc As Double
    Public FluidIndex As Integer  ' Starts at 22 for first Descrete Fluid
    Public FluidGroup As Integer  ' Starts at 1 for each fluid
    Public FluidPipeIndex As Integer  ' for each fluid group
    Public OldOutputPressureStag As Double

    '' previous time step recent value (only for pressure & temp)
    Private mvarRecentOutputTemperatureStag As Double
    Private mvarRecentOutputPressureStag As Double

    ''' <summary>
    ''' Resolved pipe indices per slot, where 0 means not yet resolved. Types 7 and 27 use slots 1
    ''' to 3 and others use slots 1 to mvarNumberOfPipes.
    ''' </summary>
    Private mvarPipeIndex() As Integer
    Private mvarNumLegsAtJct As Integer
    ''' <summary>
    ''' Signed leg entries. LegsAtJct strips the sign and LegsAtJctSigned keeps it.
    ''' </summary>
    Private mvarLegsAtJct() As Integer
    ''' <summary>
    ''' Subtracted from mvarNumLegsAtJct by NumOpenLegsAtJct, so it should never exceed that count.
    ''' </summary>
    Public NumClosedLegsAtJct As Integer
    Public JctInWhichLeg As Integer
    Public LegPositionIndex As Integer
    Public TransientJctPressure As Double
    Private _TransientJctNetFlow As Double
    ' Transient Variables
    ' Array to hold X1 coeff for each section
    Public X1_Pressure() As Double
    ' Array to hold X2 coeff for each section
    Public X2_Pressure() As Double
    ' Array to hold X3 coeff for each section
    Public X3_Pressure() As Double
    Public X1_Flow() As Double
    Public X2_Flow() As Double
    Public X3_Flow() As Double
    ' Transient Variables    
    Public VaporPressure As Single
    Public rho As Single
    Public TransientDataExtrapolated As Boolean
    Public TransEventFlag As Integer
    Public EventStartTime As Single
    Public StartIndex As Integer
    Public EventStartTimeOffset As Single

    Public SpecialConditionSolver As Integer
    ' Iteration indicated by a special condition, unchanging during run
    Public SpecialConditionForTimeStep As Integer
    ' Iteration indicated by a special condition, may change every iteration
    Public GSCDesignVariableDirty As Boolean
    Public GSCDesignVariableElevation As Boolean

    Public IsGSCGoal As Boolean ' Only set by CSolver
    Public IsGSCVariable As Boolean ' Only set by CSolver
    Public PctDependentValues As Integer  'Percent Pressures
    ' save original transient special conditions
    Public TransientSpecialCondition As Integer


    ''' <summary>
    ''' This and the mvarEvent arrays are parallel and share an event index. Their read-only
    ''' properties index them directly with no bounds check.
    ''' </summary>
    Private mvarRepeatTransient() As Integer
    Public AbsoluteTime As Integer
    Private mvarEventParameter() As Integer
    Private mvarEventOperator() As Integer
    Private mvarEventValueSolver() As Single
    Private mvarEventFirstLocation() As Integer
    Private mvarEventFirstObject() As Integer
    Private mvarEventSecondLocation() As Integer
    Private mvarEventSecondObject() As Integer
    Private mvarEventFirstObjectIndex() As Integer
    Private mvarEventSecondObjectIndex() As Integer

    ' create save values for all X1s, X2s, X3s and CdA
    Public TransientData0 As CRawDataSet
    Public TransientData1 As CRawDataSet
    Public TransientData2 As CRawDataSet
    Public TransientExists As Boolean   ' True if there is committed transient data
    Public TimeLastEvent As Double      'time of last event
    ' Do we have rule, stop at time or repeat rules attached???
    Public JctHasEvents As Boolean
    Public NumTransientMessages As Integer
    Private mvarTransientMessages() As String
    Private mvarTransientMessageTime() As Single
    'end of Transient Variables

    Public PartialConnectedPipeStatus As Integer    ' 0 = default, 1 = is source, 2 = is not source
    Public PartialPipeIndex As Integer
    ' Does this Jct have a gas pocket in it ?
    Public GasPocketExists As Boolean
    Public SavedErrorMessageExists As Boolean

    Public SolverCost As Double   ' Cost summed during solve
    Public SolverCustomName As String ' added for name in VR

    Private mvarStoredCdAUser As Single  ' Area Change Temp CdA Storage
    Public InitialCost As Double ' added for pipe raise event
    Private LoadFlag As Boolean
    Public ThisIsATempObj As Boolean

    Private mvarErrorString As String
    Private mvarErrorArray() As String
    Private mvarNumErrorArray As Integer
    ' Universal Systems
    Public SystemCurveIsFixedFlow As Boolean
    Public SystemCurveMdot As Single
    Public SystemCurvePipeIndexWithFlow As Integer
    ' Interface variables
    Public CurveRefDensitySolver As Single
    Private IsNumberShown As Boolean
    Private IsNameShown As Boolean
    ' Object variables
    Private mvarInternalType As Object
    Private mvarAreaChange As CJctAreaChange
    Private mvarBranch As CJctBranch
    Private mvarControlValve As CJctControlValve
    Private mvarElbow As CJctElbow
    Private mvarFlowKnown As CJctFlowKnown
    Private mvarGenComp As CJctGenComp
    Private mvarHeatExch As CJctHeatExch
    Private mvarOrifice As CJctOrifice
    Private mvarPressureKnown As CJctPressureKnown
    Private mvarPump As CJctPump
    Private mvarTank As CJctTank
    Private mvarSpray As CJctSpray
    Private mvarTeeWye As CJctTeeWye
    Private mvarThreeWayValve As CJctThreeWayValve
    Private mvarValve As CJctValve

    'Popup Tooltip
    Public NumPopUpLines As Integer
#End Region

#Region "RENVEVIA Public Properties"
    ''' <summary>
    ''' Plain pass-through to _VRObject with no link to the workspace diagram object.
    ''' </summary>
    Public Property VRObject() As AFTDiagramJunction
        Get
            Return _VRObject
        End Get
        Set(ByVal value As AFTDiagramJunction)
            _VRObject = value
        End Set
    End Property

    Public ReadOnly Property GoJunction() As AFTDiagramJunction
        Get
            Return mGoJunction
        End Get
    End Property

    ''' <summary>
    ''' Reads lock state from the image only, but the setter unlocks or locks both the image and the
    ''' label together, keeping them consistent.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return Not mGoJunction.Image.Movable
        End Get
        Set(ByVal value As Boolean)
            mGoJunction.Image.Movable = Not value
            mGoJunction.AFTLabel.Movable = Not value
        End Set
    End Property

    ''' <summary>
    ''' Label offset from the image's left edge rather than an absolute position. For example, an
    ''' image at Left 100 with its label at Left 130 gives 30.
    ''' </summary>
    Public Property LabelX() As Single
        Get
            Return GoJunction.AFTLabel.Left - GoJunction.Image.Left
        End Get
        Set(ByVal value As Single)
            ' The center is captured before the label moves. Without a view attached, the
            ' junction's center is re-applied afterwards, in case moving the label shifted it, so
            ' only the label changes position.
            Dim OldCenterX As Single = CenterX
            Dim OldCenterY As Single = CenterY
            GoJunction.AFTLabel.Left = GoJunction.Image.Left + value
            If GoJunction.View Is Nothing Then
                CenterX = OldCenterX
                CenterY = OldCenterY
            End If
        End Set
    End Property

    Public Property LabelY() As Single
        Get
            Return GoJunction.AFTLabel.Top - GoJunction.Image.Top
        End Get
        Set(ByVal value As Single)
            ' Same as LabelX but on the vertical axis: the stored center is restored when no view
            ' is attached.
            Dim OldCenterX As Single = CenterX
            Dim OldCenterY As Single = CenterY
            GoJunction.AFTLabel.Top = GoJunction.Image.Top + value
            If GoJunction.View Is Nothing Then
                CenterX = OldCenterX
                CenterY = OldCenterY
            End If
        End Set
    End Property

    Public Property WSLabelColor() As System.Drawing.Color
        Get
            Return _WSLabelColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _WSLabelColor = value
        End Set
    End Property

    Public Property WSLabelFont() As System.Drawing.Font
        Get
            Return _WSLabelFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            _WSLabelFont = value
        End Set
    End Property

    'Workspace label Font Styles
    Public Property WSLabelFontItalic() As Integer
        Get
            Return _WSLabelFontItalic
        End Get
        Set(ByVal value As Integer)
            _WSLabelFontItalic = value
        End Set
    End Property

    Public Property WSLabelFontBold() As Integer
        Get
            Return _WSLabelFontBold
        End Get
        Set(ByVal value As Integer)
            _WSLabelFontBold = value
        End Set
    End Property

    Public Property WSLabelFontSize() As Single
        Get
            Return _WSLabelFontSize
        End Get
        Set(ByVal value As Single)
            _WSLabelFontSize = value
        End Set
    End Property

    Public Property WSLabelFontname() As String
        Get
            Return _WSLabelFontname
        End Get
        Set(ByVal value As String)
            _WSLabelFontname = value
        End Set
    End Property
#End Region

    Public SPID As String
    Public SPObjType As String
    Public SPDrawingID As String
    Public SPOPCID As String
    Public SPImageCenterX As Single
    Public SPImageCenterY As Single
#Region "Data Origin"
    Private mvarDataOrigin() As String ' array to store the data origin type for each data prop. called from CJunctionData
    Private mvarDataOriginDisplay() As String
    ' provide a flag to know if we have a prop def file
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
#End Region

    ''' <summary>
    ''' Default property, so obj(i) on a CJctCommon reads or writes DesignAlertSetID(i). The index
    ''' is used directly against the array and is not checked against NumDesignAlerts.
    ''' </summary>
    Default Public Property DesignAlertSetID(ByVal Index As Integer) As Integer
        Get
            Return mvarDesignAlertSetID(Index)
        End Get
        Set(ByVal value As Integer)
            mvarDesignAlertSetID(Index) = value
        End Set
    End Property

    Public Property DesignAlertVersion(ByVal Index As Integer) As Integer
        Get
            Return mvarDesignAlertVersion(Index)
        End Get
        Set(ByVal value As Integer)
            mvarDesignAlertVersion(Index) = value
        End Set
    End Property

    Public Property DesignAlertObjType(ByVal Index As Integer) As Integer
        Get
            Return mvarDesignAlertObjType(Index)
        End Get
        Set(ByVal value As Integer)
            mvarDesignAlertObjType(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the diagram label's text directly, so the value is not kept in this class.
    ''' </summary>
    Public Property LabelText() As String
        Get
            Return GoJunction.AFTLabel.Text
        End Get
        Set(ByVal value As String)
            GoJunction.AFTLabel.Text = value
        End Set
    End Property

    Public Property TransientJctNetFlow() As Double
        Get
            Return _TransientJctNetFlow
        End Get
        Set(ByVal value As Double)
            _TransientJctNetFlow = value
        End Set
    End Property

    ''' <summary>
    ''' Negative values are clamped to 0, so -5 places the junction at X 0. The Y coordinate is kept
    ''' by building a new PointF from the current center.
    ''' </summary>
    Public Property CenterX() As Single
        Get
            Return mGoJunction.Center.X
        End Get
        Set(ByVal value As Single)
            If value < 0 Then
                value = 0
            End If
            mGoJunction.Center = New PointF(value, mGoJunction.Center.Y)
        End Set
    End Property

    Public Property CenterY() As Single
        Get
            Return mGoJunction.Center.Y
        End Get
        Set(ByVal value As Single)
            ' Same clamp as CenterX: any negative Y becomes 0 while X is preserved.
            If value < 0 Then
                value = 0
            End If
            mGoJunction.Center = New PointF(mGoJunction.Center.X, value)
        End Set
    End Property

    Public ReadOnly Property TransientMessages(ByVal Index As Integer) As String
        Get
            Return mvarTransientMessages(Index)
        End Get
    End Property

    Public ReadOnly Property TransientMessageTime(ByVal Index As Integer) As Single
        Get
            Return mvarTransientMessageTime(Index)
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the internal object reports no constraints or when either index falls outside
    ''' 1 to NumConstraints or 1 to mvarMaxNumConstParams.
    ''' </summary>
    Public Property ContinousConstraintStatus(ByVal nConst As Integer, ByVal nParam As Integer) As Integer
        Get
            ' In EXE mode, late-binding or array errors below are ignored and the getter returns
            ' 0.
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            Dim InternalObj As Object
            InternalObj = mvarInternalType
            If InternalObj.JctHasConstraints Then
                If nConst > 0 And nConst <= InternalObj.NumConstraints And nParam > 0 And nParam <= mvarMaxNumConstParams Then
                    ContinousConstraintStatus = mvarContinousConstraintStatus(nConst, nParam)
                End If
            End If
            InternalObj = Nothing
        End Get
        Set(ByVal Value As Integer)
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            Dim InternalObj As Object
            InternalObj = mvarInternalType
            If InternalObj.JctHasConstraints Then
                ' Writes only when the internal object has constraints, nConst lies in 1 to
                ' NumConstraints and nParam is positive.
                If nConst > 0 And nConst <= InternalObj.NumConstraints And nParam > 0 Then
                    mvarContinousConstraintStatus(nConst, nParam) = Value
                End If
            End If
            InternalObj = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Out-of-range indices, including 0, return Nothing rather than raising.
    ''' </summary>
    Public ReadOnly Property CostDBDesc(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mvarNumCostDBsUsed Then
                CostDBDesc = mvarCostDBDesc(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Both getter and setter accept only 1 to mvarNumCostItems. Outside that range the getter
    ''' returns Nothing and the setter does nothing.
    ''' </summary>
    Public Property CostItem(ByVal Index As Integer) As CCostItem
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index > 0 And Index <= mvarNumCostItems Then
                CostItem = mvarCostItem(Index)
            End If
        End Get
        Set(ByVal Value As CCostItem)
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index > 0 And Index <= mvarNumCostItems Then
                mvarCostItem(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only units that UNITS.IsUnitsInFamily accepts for family 22 are stored. Any other value is
    ''' silently dropped and the previous units are kept.
    ''' </summary>
    Public Property CostMultUnits() As String
        Get
            Return mvarCostMultUnits
        End Get
        Set(ByVal value As String)
            If UNITS.IsUnitsInFamily(22, value) Then
                mvarCostMultUnits = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter accepts index 0, where the type array has a slot next to the total amount, while
    ''' the setter only writes slots 1 and above.
    ''' </summary>
    Public Property CostType(ByVal Index As Integer) As Integer
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostType = mvarCostType(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostType(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Index 0 returns the total built by the setter; indices 1 to mvarNumCostTypeAmounts return
    ''' single amounts.
    ''' </summary>
    Public Property CostTypeAmount(ByVal Index As Integer) As Double
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeAmount = mvarCostTypeAmount(Index)
            End If
        End Get
        Set(ByVal Value As Double)
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostTypeAmount(Index) = Value
            End If
            ' The total in slot 0 is rebuilt on every set, even when Index was out of range, so it
            ' never goes stale. Only amounts above the COMMON.GetSpecialOutputFlags(0, True)
            ' threshold count. For example, slots holding 100, 50 and a value at or below that
            ' threshold give a total of 150.
            mvarCostTypeAmount(0) = 0
            For i As Integer = 1 To mvarNumCostTypeAmounts
                If mvarCostTypeAmount(i) > COMMON.GetSpecialOutputFlags(0, True) Then
                    mvarCostTypeAmount(0) = mvarCostTypeAmount(0) + mvarCostTypeAmount(i)
                End If
            Next i
        End Set
    End Property

    ''' <summary>
    ''' The stored tab-separated list is returned with each tab replaced by ", ". Slot 0 is readable
    ''' here even though the setter never fills it.
    ''' </summary>
    Public Property CostTypeDBDesc(ByVal Index As Integer) As String
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If Index >= 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeDBDesc = CommonStrings.ReplaceStringWithString(mvarCostTypeDBDesc(Index), vbTab, ", ", False)
            End If
        End Get
        Set(ByVal Value As String)
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            ' Adds Value to the slot's tab-separated list unless it is already present. For
            ' example, a slot holding "A" that is set to "B" becomes "A<tab>B", and setting "A"
            ' again leaves it unchanged.
            Dim DBDesc As String
            Dim DescLength As Integer
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                Dim Found As Boolean
                Dim Pos As Integer = 0
                Dim TotalLength As Integer = Len(mvarCostTypeDBDesc(Index))
                Found = False
                ' Pos is changed only by GetStringData, so the scan ends when the call has
                ' consumed the whole string or when a match is found.
                Do While Not Found And Pos < TotalLength
                    READMOD.GetStringData(mvarCostTypeDBDesc(Index), Pos, GlobalMod.sepTypeEnum.sepTab, DBDesc, DescLength, True)
                    ' Under Option Compare Text this comparison ignores case, so "Steel" and
                    ' "steel" count as the same entry.
                    If DBDesc = Value Then
                        Found = True
                    End If
                Loop
                If Not Found Then
                    ' An empty slot takes Value alone, so the list never starts with a leading
                    ' tab.
                    If TotalLength = 0 Then
                        mvarCostTypeDBDesc(Index) = Value
                    Else
                        mvarCostTypeDBDesc(Index) = mvarCostTypeDBDesc(Index) & vbTab & Value
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for indices outside 1 to mvarNumEnergyCostDBsUsed.
    ''' </summary>
    Public ReadOnly Property EnergyCostDBDesc(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mvarNumEnergyCostDBsUsed Then
                EnergyCostDBDesc = mvarEnergyCostDBDesc(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstLocation(Index)
        End Get
    End Property

    Public ReadOnly Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObject(Index)
        End Get
    End Property

    Public ReadOnly Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObjectIndex(Index)
        End Get
    End Property

    Public ReadOnly Property EventOperator(ByVal Index As Integer) As Integer
        Get
            Return mvarEventOperator(Index)
        End Get
    End Property

    Public ReadOnly Property EventParameter(ByVal Index As Integer) As Integer
        Get
            Return mvarEventParameter(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondLocation(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObject(Index)
        End Get
    End Property

    Public ReadOnly Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObjectIndex(Index)
        End Get
    End Property

    Public ReadOnly Property EventValueSolver(ByVal Index As Integer) As Single
        Get
            Return mvarEventValueSolver(Index)
        End Get
    End Property

    ''' <summary>
    ''' Any nonzero stored value reads as True.
    ''' </summary>
    Public ReadOnly Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            Return CBool(mvarRepeatTransient(Index))
        End Get
    End Property

    ''' <summary>
    ''' Maps a junction type code to the version number held by the matching class, for example 5 to
    ''' JAreaChange and 27 to JThreeWayValve. Code 0 asks the current internal object for its own
    ''' version instead, and unknown codes give 0.
    ''' </summary>
    Public ReadOnly Property GetJctTypeVerNum(ByVal LocalJctType As Integer) As Integer
        Get
            Dim VerNum As Integer
            Select Case LocalJctType
                Case 0
                    VerNum = CInt(mvarInternalType.JctTypeVerNum)
                Case 5
                    VerNum = JAreaChange.JctTypeVerNum
                Case 1
                    VerNum = JBranch.JctTypeVerNum
                Case 9
                    VerNum = JControlValve.JctTypeVerNum
                Case 6
                    VerNum = JElbow.JctTypeVerNum
                Case 3
                    VerNum = JFlowKnown.JctTypeVerNum
                Case 20
                    VerNum = JGenComp.JctTypeVerNum
                Case 15
                    VerNum = JHeatExch.JctTypeVerNum
                Case 12
                    VerNum = JOrifice.JctTypeVerNum
                Case 4
                    VerNum = JPresKnown.JctTypeVerNum
                Case 17
                    VerNum = JPump.JctTypeVerNum
                Case 2
                    VerNum = JTank.JctTypeVerNum
                Case 16
                    VerNum = JSpray.JctTypeVerNum
                Case 7
                    VerNum = JTeeWye.JctTypeVerNum
                Case 27
                    VerNum = JThreeWayValve.JctTypeVerNum
                Case 8
                    VerNum = JValve.JctTypeVerNum
                Case Else
                    VerNum = 0
            End Select
            Return VerNum
        End Get
    End Property

    Public ReadOnly Property GetNumErrorArray() As Integer
        Get
            Return mvarNumErrorArray
        End Get
    End Property

    ''' <summary>
    ''' Total legs minus closed legs. For example, 4 legs with 1 closed gives 3.
    ''' </summary>
    Public ReadOnly Property NumOpenLegsAtJct() As Integer
        Get
            Return mvarNumLegsAtJct - NumClosedLegsAtJct
        End Get
    End Property

    ''' <summary>
    ''' Types 17 and 9, which GetJctTypeVerNum routes to JPump and JControlValve, always report
    ''' False. Every other type defers to the internal object's JctHasConstraints.
    ''' </summary>
    Public ReadOnly Property JctUsesGeneralConstraints() As Boolean
        Get
            Dim UsesConstraints As Boolean = False
            Select Case JctType
                Case 17, 9
                    UsesConstraints = False
                Case Else
                    If mvarInternalType.JctHasConstraints Then
                        UsesConstraints = True
                    End If
            End Select
            Return UsesConstraints
        End Get
    End Property

    ''' <summary>
    ''' Returns the leg without its sign, so -12 and 12 both read as 12. Out-of-range indices return
    ''' 0.
    ''' </summary>
    Public ReadOnly Property LegsAtJct(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumLegsAtJct Then
                LegsAtJct = Abs(mvarLegsAtJct(Index))
            End If
        End Get
    End Property

    Public ReadOnly Property LegsAtJctSigned(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumLegsAtJct Then
                LegsAtJctSigned = mvarLegsAtJct(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the amount of the first slot from 1 up whose type matches, narrowed to Single, or 0
    ''' when no slot matches. The result is the same whether or not the amount exceeds the
    ''' special-output threshold.
    ''' </summary>
    Public ReadOnly Property GetCostForType(ByVal LocalCostType As GlobalMod.optobjCostTypeEnum) As Single
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            Dim i As Integer
            Dim Cost As Single = 0
            For i = 1 To mvarNumCostTypeAmounts
                If mvarCostType(i) = LocalCostType Then
                    Cost = CSng(mvarCostTypeAmount(i))
                    Exit For
                End If
            Next i
            If Cost > COMMON.GetSpecialOutputFlags(0, True) Then
                GetCostForType = Cost
            Else
                GetCostForType = Cost
            End If
        End Get
    End Property

    ''' <summary>
    ''' Indices outside 1 to mvarNumErrorArray return Nothing.
    ''' </summary>
    Public ReadOnly Property GetErrorArray(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mvarNumErrorArray Then
                GetErrorArray = mvarErrorArray(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumLegsAtJct() As Integer
        Get
            Return mvarNumLegsAtJct
        End Get
    End Property

    ''' <summary>
    ''' Types 7 and 27 always use three fixed slots, while other types are bounded by
    ''' mvarNumberOfPipes. Reads outside the valid range return 0.
    ''' </summary>
    Public Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            PipeIndex = 0
            If JctType = 7 Or JctType = 27 Then
                If Index > 0 And Index <= 3 Then
                    PipeIndex = mvarPipeIndex(Index)
                End If
            ElseIf Index > 0 And Index <= mvarNumberOfPipes Then
                PipeIndex = mvarPipeIndex(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Index 0 is a reset request rather than a slot. The array is ReDimmed without
            ' Preserve, which clears every stored index and sizes it to 3 or to mvarMaxNumPipes.
            If Index = 0 Then
                If JctType = 7 Or JctType = 27 Then
                    ReDim mvarPipeIndex(3)
                Else
                    ReDim mvarPipeIndex(mvarMaxNumPipes)
                End If
            ElseIf JctType = 7 Or JctType = 27 Then
                If Index > 0 And Index <= 3 Then
                    mvarPipeIndex(Index) = Value
                End If
            ElseIf Index > 0 And Index <= mvarNumberOfPipes Then
                mvarPipeIndex(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies the sign of mvarPipeNumber at the same slot to the resolved index. For example, slot
    ''' 2 holding index 14 with pipe number -7 gives -14. An unresolved slot stays 0 because only
    ''' positive indices are signed.
    ''' </summary>
    Public ReadOnly Property PipeIndexSigned(ByVal Index As Integer) As Integer
        Get
            Dim SignedIndex As Integer = 0
            If JctType = 7 Or JctType = 27 Then
                If Index > 0 And Index <= 3 Then
                    SignedIndex = mvarPipeIndex(Index)
                End If
            ElseIf Index > 0 And Index <= mvarNumberOfPipes Then
                SignedIndex = mvarPipeIndex(Index)
            End If
            If SignedIndex > 0 Then
                SignedIndex = Sign(mvarPipeNumber(Index)) * SignedIndex
            End If
            Return SignedIndex
        End Get
    End Property

    ''' <summary>
    ''' VRLabelX is an offset from the junction center when it is above -999990, and any value at or
    ''' below that uses the center itself. For example, an offset of 20 with CenterX 100 gives 120.
    ''' </summary>
    Public ReadOnly Property AbsoluteLabelX_VR() As Single
        Get
            If VRLabelX > -999990 Then
                Return VRLabelX + CenterX
            Else
                Return CenterX
            End If
        End Get
    End Property

    ''' <summary>
    ''' Vertical counterpart of AbsoluteLabelX_VR, using the same -999990 cutoff for VRLabelY.
    ''' </summary>
    Public ReadOnly Property AbsoluteLabelY_VR() As Single
        Get
            If VRLabelY > -999990 Then
                Return VRLabelY + CenterY
            Else
                Return CenterY
            End If
        End Get
    End Property

    ''' <summary>
    ''' Scans slots in order for the first positive pipe number whose pipe has an empty
    ''' PipeClosedBy. Unresolved slots are filled from the pipe tag as it goes, so this getter also
    ''' updates mvarPipeIndex.
    ''' </summary>
    Public ReadOnly Property GetFirstOpenUpstreamPipeIndex(Optional ByVal ReturnSigned As Boolean = False) As Integer
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            Dim i As Integer
            GetFirstOpenUpstreamPipeIndex = 0
            For i = 1 To mvarNumberOfPipes
                If mvarPipeNumber(i) > 0 Then
                    If mvarPipeIndex(i) = 0 Then
                        mvarPipeIndex(i) = WORKMOD.PipeIndexFromTag(mvarPipeNumber(i))
                    End If
                    ' A pipe counts as open only when PipeClosedBy is empty.
                    If GlobalMod.PipeObj(mvarPipeIndex(i)).PipeClosedBy.Length = 0 Then
                        GetFirstOpenUpstreamPipeIndex = mvarPipeIndex(i)
                        Exit For
                    End If
                End If
            Next i
            ' When no open positive pipe is found but pipes exist, slot 1 is returned as a
            ' fallback. It is signed through PipeIndexSigned when requested, or otherwise resolved
            ' from its tag if still 0.
            If GetFirstOpenUpstreamPipeIndex = 0 And mvarNumberOfPipes > 0 Then
                If ReturnSigned Then
                    GetFirstOpenUpstreamPipeIndex = PipeIndexSigned(1)
                Else
                    GetFirstOpenUpstreamPipeIndex = mvarPipeIndex(1)
                    If GetFirstOpenUpstreamPipeIndex = 0 Then
                        GetFirstOpenUpstreamPipeIndex = WORKMOD.PipeIndexFromTag(mvarPipeNumber(1))
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for junctions with more than two pipes. Otherwise it resolves the first positive
    ''' pipe number through its tag on every call without caching it, and returns 0 if no slot is
    ''' positive.
    ''' </summary>
    Public ReadOnly Property GetUpstreamPipeIndex() As Integer
        Get
            If GlobalMod.EXE_Mode Then
                On Error Resume Next
            End If
            If mvarNumberOfPipes > 2 Then
                GetUpstreamPipeIndex = 0
                Exit Property
            End If
            Dim i As Integer
            Dim UpstreamIndex As Integer = 0
            For i = 1 To mvarNumberOfPipes
                If mvarPipeNumber(i) > 0 Then
                    UpstreamIndex = WORKMOD.PipeIndexFromTag(mvarPipeNumber(i))
                    Exit For
                End If
            Next i
            GetUpstreamPipeIndex = UpstreamIndex
        End Get
    End Property
End Class
