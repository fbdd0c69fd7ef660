' Holds the module-wide state for pipe sizing optimization and cost reporting, declares the native
' optimizer entry points, and supplies routines that build cost lists and decide what the
' interface offers. The public settings structures, such as CostSettings and OptimizationData, are
' read by the cost routines. Many private arrays and scalars carry the same names as arguments of
' the native routines, and because they are module-level their values persist between calls. Those
' routines take ByRef scalars where arrays are expected, so several arrays have a _Base0 twin, and
' ShiftArrayBase copies between the one-based form, where slot 0 is unused, and the zero-based
' form. Several cost routines switch to On Error Resume Next when EXE_Mode is True.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports C1.Win.C1Chart
Imports System.IO
Imports AFT.SQLBase

Partial Module Optimization

    'Get Constraint Max or Min name
    Public Function GetConstraintMaxMinText(ByVal MaxMinIndex As ConstraintMinMaxEnum) As String
        ' Maps each of the three enum members to its label; any other value matches no Case, so
        ' the function returns Nothing.
        Select Case MaxMinIndex
            Case ConstraintMinMaxEnum.ConstraintMin
                Return "Minimum"
            Case ConstraintMinMaxEnum.ConstraintUndefined
                Return "Undefined"
            Case ConstraintMinMaxEnum.ConstraintMax
                Return "Maximum"
        End Select
    End Function

    ''' <summary>
    ''' Count of range sets in use; RemoveRangeSetDisconnectedDBs indexes PipeSizeRange directly
    ''' with a range-set index, so that index has to lie within the array's bounds.
    ''' </summary>
    Public NumberOfProjectPipeSizeRanges As Integer
    Public PipeSizeRange() As PipeSizeRangeData

    Public NumberOfProjectCVLists As Integer
    Public CVLists() As CVListData

    Public NumberOfProjectPumpLists As Integer
    Public PumpLists() As PumpListData

    Public NumberOfProjectJctLists As Integer
    Public JctLists() As JctListData

    ''' <summary>
    ''' Read by CalcFinalCosts, SetOptControlStatus and CheckCostReportConsistency;
    ''' LoadCostSettingsDefaults fills a structure of this type with defaults.
    ''' </summary>
    Public CostSettings As CostInfoType
    ''' <summary>
    ''' SetOptControlStatus reads this when automated sizing is in use, and LoadCostSettingsDefaults
    ''' resets its OptimizeLevel to 0.
    ''' </summary>
    Public OptimizationData As OptimizationInfo
    Public OptDebugControl As OptDebugControlInfo
    Public GSCData As OptimizationInfo
    Public EnergyCostData As EnergyCostInfo

    'variables to call the doc optimizer for generalized gradient approach

    Private NRWK As Integer
    Private NRIWK As Integer

    ''' <summary>
    ''' Real and integer workspaces for the native optimizers; the DOT and ALLDOT declarations
    ''' receive them alongside NRWK and NRIWK.
    ''' </summary>
    Private WK() As Double
    Private IWK() As Integer

    'used internally to convert the arrays
    Private WK_Base0() As Double
    ''' <summary>
    ''' Zero-based twins of WK and IWK; ShiftArrayBase moves data between a one-based array and such
    ''' a twin, dropping the unused slot 0.
    ''' </summary>
    Private IWK_Base0() As Integer

    Private NumObjectives As Integer
    Private Method As Integer '0=none, 1=DOT, 2=GA, 3=GSC
    ''' <summary>
    ''' Real and integer parameter arrays with indexes 0 to 20, 21 slots each, matching the RPRM and
    ''' IPRM arguments of DOT, ALLDOT and DOC.
    ''' </summary>
    Private RPRM(20) As Double
    Private IPRM(20) As Integer
    Private GoalSeekMethod As Integer
    Private objective As Double
    Private IPRINT As Integer
    ''' <summary>
    ''' Passed as the MinMax argument of DOT and ALLDOT.
    ''' </summary>
    Private MinMax As Integer

    ''' <summary>
    ''' One-based design variable, bound and constraint arrays, each with a _Base0 twin below; the
    ''' Continuous values further down hold a separate set of objective, design variable and
    ''' constraint values.
    ''' </summary>
    Private DesignVariableValue() As Double
    Private DesignVariableLowerBound() As Double
    Private DesignVariableUpperBound() As Double
    Private ConstraintValue() As Double
    Private DesignVariableValue_Base0() As Double
    Private DesignVariableLowerBound_Base0() As Double
    Private DesignVariableUpperBound_Base0() As Double
    Private ConstraintValue_Base0() As Double
    Private ContinuousObjective As Double
    Private ContinuousDesignVariableValue() As Double
    Private ContinuousConstraintValue() As Double

    'variables for DOC
    Private NODES1 As Integer
    ''' <summary>
    ''' NODES1, NODE1 and N1 go to DOC by reference under the same names, so whatever DOC writes
    ''' into them is kept for the next call.
    ''' </summary>
    Private NODE1 As Integer
    Private N1 As Integer

    Private OptOutFileOpen As Boolean    'Indicates if the output file is open
    Private OptOutFileName As String    'Name of text file for optimization output
    Private OptErrFileName As String     'Name of text file for optimization errors

    Private BestFeasibleContinuousObjective As Single
    Private BestFeasibleDiscreteObjective As Single

    Private CurrentDiscreteDV As Integer

    Public NewDiscreteDV As Boolean

    Public PenaltyPhase As Integer                            'integer to tell what phase of optimization is active for penalty stuff
    Public InitialObjectiveValue As Double                    'temporary storage for objective value
    Public InitialObjectiveFeasible As Boolean                'is the original design satisfied cons/feas/dis
    Public OriginalDesignInitalCost As Double

    '*** InitialLink storage
    Private DiameterRelaxationIncreasing As Single
    Private DiameterRelaxationDecreasing As Single

    Public OptimizationUse As OptimizationUseEnum
    Private DVScaleValue() As Double

    Private GSCBeta As Double

    'for goal seek optimization
    Private GSAV() As Double
    ''' <summary>
    ''' GSAV, DF, A, IC, XSAV, NXFD, OBJS and DX1 line up with the DOT003 arguments of similar
    ''' names, A with A1 and DX1 with DX; GSAV also has a zero-based twin.
    ''' </summary>
    Private GSAV_Base0() As Double
    Private DF() As Double
    Private A() As Double
    Private IC() As Integer
    Private XSAV As Double
    Private NXFD As Integer
    Private OBJS As Double
    Private DX1 As Double


    ''' <summary>
    ''' Parameter arrays for NSGA2 with indexes 0 to 9; the arrays below start with a single element
    ''' at index 0 and correspond to NSGA2's user point, reference, discrete set, generated point,
    ''' objective, Pareto and workspace arguments.
    ''' </summary>
    Private RPRM_GA(9) As Double
    Private IPRM_GA(9) As Integer
    Private X_User(0) As Double
    Private X_Ref(0) As Integer
    Private DiscreteSetArray(0) As Double
    Private X_Generated(0) As Double
    Private X_Objectives(0) As Double
    Private valnParetoArray(0) As Integer
    Private valdParetoDvars(0) As Double
    Private valdParetoWorstCons(0) As Double
    Private valdParetoObjs(0) As Double
    Private IWK_GA(0) As Integer
    Private WK_GA(0) As Double


    'for GA optimization
    Private pConGA() As Double
    ''' <summary>
    ''' pConGA, pObjGA, pDesignGA and pDVMax line up with the pCon, pObj, pDesign and pDvarMax
    ''' arguments of vdocga.
    ''' </summary>
    Private pObjGA() As Double
    Private pDesignGA() As Integer
    Private pDVMax() As Integer
    Private intParam(7) As Integer
    Private NumGenSinceImproveGA As Integer
    Private NDiscreteGA As Integer
    Private NConvergeGA As Integer
    Private TempOptMethod As optMethodEnum

    Private bestGADiscretes() As Double
    Private currentGADiscretes() As Double

    ''' <summary>
    ''' Two parameter snapshots sized like IPRM and RPRM, indexes 0 to 20, one set for a continuous
    ''' run and one for a discrete run.
    ''' </summary>
    Public IPRMSaveContinuous(20) As Integer
    Public RPRMSaveContinuous(20) As Double

    Public IPRMSaveDiscrete(20) As Integer
    Public RPRMSaveDiscrete(20) As Double

#Region "DOC version interface"

    'Entry Point for DOT700 comes from the doc.def file in the compilation directory. These functions given are case sensitive
    Private Declare Sub DOT700 Lib "visualdoc.dll" Alias "_DOT700@12" (ByRef mystring As String)

    ''' <summary>
    ''' The optional argument defaults to 0, so DOT701 can be called with no argument.
    ''' </summary>
    Private Declare Sub DOT701 Lib "visualdoc.dll" Alias "_DOT701@4" (Optional ByRef Param1 As Integer = 0)

    'DOC - Entry Point is given in DOCDEF
    Private Declare Sub DOC Lib "DOCDiscr.dll" Alias "_DOC@192" ( _
    ByRef IGOTO As Integer, _
    ByRef IPRINT As Integer, _
    ByRef X As Double, _
    ByRef XZRO As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef FZRO As Double, _
    ByRef GZRO As Double, _
    ByRef IDISCR As Integer, _
    ByRef DISCRT As Double, _
    ByRef XBND As Double, _
    ByRef NRXBND As Integer, _
    ByRef NCXBND As Integer, _
    ByRef BX As Double, _
    ByRef IBX As Integer, _
    ByRef BXL As Double, _
    ByRef BXU As Double, _
    ByRef XBST As Double, _
    ByRef WK As Double, _
    ByRef NRWK As Integer, _
    ByRef IWK As Integer, _
    ByRef NRIWK As Integer, _
    ByRef G As Double, _
    ByRef RPRM As Double, _
    ByRef IPRM As Integer, _
    ByRef Obj As Double, _
    ByRef NDVT As Integer, _
    ByRef IFIL As Integer, _
    ByRef IPRDOC As Integer, _
    ByRef II As Integer, _
    ByRef JJ As Integer, _
    ByRef j As Integer, _
    ByRef k As Integer, _
    ByRef FBST As Double, _
    ByRef CTSAV As Double, _
    ByRef ICYC As Integer, _
    ByRef NSEP As Integer, _
    ByRef NOPT As Integer, _
    ByRef FBST1 As Double, _
    ByRef IFATHM As Integer, _
    ByRef icount As Integer, _
    ByRef NODES1 As Integer, _
    ByRef NODEST As Integer, _
    ByRef NODE1 As Integer, _
    ByRef NODE2 As Integer, _
    ByRef N1 As Integer)

    'ALLDOT - Entry Point is given in DOCDEF
    Private Declare Sub ALLDOT Lib "visualdoc.dll" Alias "_ALLDOT@76" ( _
    ByRef Info As Integer, _
    ByRef Method1 As Integer, _
    ByRef IPRINT As Integer, _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef X As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef Obj As Double, _
    ByRef MinMax As Integer, _
    ByRef G As Double, _
    ByRef RPRM As Double, _
    ByRef IPRM As Integer, _
    ByRef WK As Double, _
    ByRef NRWK As Integer, _
    ByRef IWK As Integer, _
    ByRef NRIWK As Integer, _
    ByRef DISCRT As Double, _
    ByRef IDISCR As Integer)

    'DOT - Entry Point is given in DOCDEF
    Private Declare Sub DOT Lib "visualdoc.dll" Alias "_DOT@68" ( _
    ByRef Info As Integer, _
    ByRef Method1 As Integer, _
    ByRef IPRINT As Integer, _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef X As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef Obj As Double, _
    ByRef MinMax As Integer, _
    ByRef G As Double, _
    ByRef RPRM As Double, _
    ByRef IPRM As Integer, _
    ByRef WK As Double, _
    ByRef NRWK As Integer, _
    ByRef IWK As Integer, _
    ByRef NRIWK As Integer)

    'DOTSTR - Entry Point is given in DOCDEF
    Private Declare Sub DOTSTR Lib "visualdoc.dll" Alias "_DOTSTR@60" ( _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef Method1 As Integer, _
    ByRef NRWK As Integer, _
    ByRef NRWKMN As Integer, _
    ByRef NRWKD As Integer, _
    ByRef NRWMX As Integer, _
    ByRef NRIWK As Integer, _
    ByRef NSTORE As Integer, _
    ByRef NGMAX As Integer, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef MAXINT As Integer, _
    ByRef IERR As Integer, _
    ByRef JPENLT As Integer)

    'DOT003 - Entry Point is given in DOCDEF
    Private Declare Sub DOT003 Lib "visualdoc.dll" Alias "_DOT003@76" ( _
    ByRef Info As Integer, _
    ByRef NDV As Integer, _
    ByRef Obj As Double, _
    ByRef X As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef NCG As Integer, _
    ByRef IC As Integer, _
    ByRef G As Double, _
    ByRef GSAV As Double, _
    ByRef FDCH As Double, _
    ByRef FDCHM As Double, _
    ByRef IGRAD As Integer, _
    ByRef DF As Double, _
    ByRef A1 As Double, _
    ByRef XSAV As Double, _
    ByRef NXFD As Integer, _
    ByRef OBJS As Double, _
    ByRef DX As Double)

    'Used for Genetic algorithm
    Private Declare Sub NSGA2 Lib "visualdoc.dll" Alias "NSGA2" ( _
    ByRef Info As Integer, _
    ByRef InitRandom As Integer, _
    ByRef PointsInPop As Integer, _
    ByRef vardX_User As Double, _
    ByRef MaxIter As Integer, _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef NumObjectives As Integer, _
    ByRef vardXL As Double, _
    ByRef vardXU As Double, _
    ByRef varnX_Ref As Integer, _
    ByRef vardDiscreteSetArray As Double, _
    ByRef varnIPRM As Integer, _
    ByRef vardRPRM As Double, _
    ByRef vardX_Generated As Double, _
    ByRef vardX_Objectives As Double, _
    ByRef vardG As Double, _
    ByRef valnParetoArray As Integer, _
    ByRef valdParetoDvars As Double, _
    ByRef valdParetoWorstCons As Double, _
    ByRef valdParetoObjs As Double, _
    ByRef varnIWK As Integer, _
    ByRef vardWK As Double)

    ''' <summary>
    ''' RedirectDOTOut and CloseDOTOut come from visualdoc.dll, the same library as DOT, ALLDOT,
    ''' DOTSTR and NSGA2.
    ''' </summary>
    Private Declare Sub RedirectDOTOut Lib "visualdoc.dll" Alias "_RedirectDOTOut@4" (ByRef mystring As String)
    Private Declare Sub CloseDOTOut Lib "visualdoc.dll" Alias "_CloseDOTOut@0" ()

#End Region

#Region "Interface with Fortran optimization"
    ''' <summary>
    ''' OPTIM, ALLDOTC, DOT003 and DOT510 load from opt.dll; this DOT003 takes 20 arguments with Obj
    ''' before NDV and IGRAD and RPRM at the end, so it is an overload distinct from the 19-argument
    ''' visualdoc.dll DOT003, and the argument list a caller passes decides which library runs.
    ''' </summary>
    Private Declare Sub OPTIM Lib "opt.dll" Alias "_OPTIM@44" ( _
    ByRef pnInfo As Integer, _
    ByRef pnIntParam As Integer, _
    ByRef pdDV As Double, _
    ByRef pdLB As Double, _
    ByRef pdUB As Double, _
    ByRef pdCons As Double, _
    ByRef pdRPRM As Double, _
    ByRef pnIPRM As Integer, _
    ByRef pdWork As Double, _
    ByRef pnIWork As Integer, _
    ByRef pdObj As Double)

    'ALLDOTC - Entry Point is given in OPTDEF
    Private Declare Sub ALLDOTC Lib "opt.dll" Alias "_ALLDOTC@76" ( _
    ByRef Info As Integer, _
    ByRef Method1 As Integer, _
    ByRef IPRINT As Integer, _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef X As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef Obj As Double, _
    ByRef MinMax As Integer, _
    ByRef G As Double, _
    ByRef RPRM As Double, _
    ByRef IPRM As Integer, _
    ByRef WK As Double, _
    ByRef NRWK As Integer, _
    ByRef IWK As Integer, _
    ByRef NRIWK As Integer, _
    ByRef DISCRT As Double, _
    ByRef IDISCR As Integer)

    'DOT003 - Entry Point is given in OPTDEF
    Private Declare Sub DOT003 Lib "opt.dll" Alias "_DOT003@80" ( _
    ByRef Info As Integer, _
    ByRef Obj As Double, _
    ByRef NDV As Integer, _
    ByRef X As Double, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef NCG As Integer, _
    ByRef IC As Integer, _
    ByRef G As Double, _
    ByRef GSAV As Double, _
    ByRef FDCH As Double, _
    ByRef FDCHM As Double, _
    ByRef DF As Double, _
    ByRef A1 As Double, _
    ByRef XSAV As Double, _
    ByRef NXFD As Integer, _
    ByRef OBJS As Double, _
    ByRef DX As Double, _
    ByRef IGRAD As Integer, _
    ByRef RPRM As Double)

    'DOT510 - Entry Point is given in OPTDEF
    Private Declare Sub DOT510 Lib "opt.dll" Alias "_DOT510@56" ( _
    ByRef NDV As Integer, _
    ByRef NCON As Integer, _
    ByRef Method1 As Integer, _
    ByRef NRWK As Integer, _
    ByRef NRWKMN As Integer, _
    ByRef NRWKD As Integer, _
    ByRef NRWMX As Integer, _
    ByRef NRIWK As Integer, _
    ByRef NSTORE As Integer, _
    ByRef NGMAX As Integer, _
    ByRef XL As Double, _
    ByRef XU As Double, _
    ByRef MAXINT As Integer, _
    ByRef IERR As Integer)

    'VDOCGA- Entry Point is given in OPTDEF
    Private Declare Sub vdocga Lib "VDOCGA.dll" Alias "_vdocga@36" ( _
    ByRef pnInfo As Integer, _
    ByVal nDvar As Integer, _
    ByVal NCON As Integer, _
    ByRef pIPRM As Integer, _
    ByRef pRPRM As Double, _
    ByRef pDvarMax As Integer, _
    ByRef pObj As Double, _
    ByRef pCon As Double, _
    ByRef pDesign As Integer)

#End Region

#Region "Update progress indicator during Online help creation"

    ''' <summary>
    ''' IFIL, BX, IBX, BXL, BXU, XBST, XBND, NRXBND, NCXBND and IPRDOC are passed to DOC by
    ''' reference under the same names.
    ''' </summary>
    Private IFIL As Integer
    Private BX() As Double
    Private IBX() As Integer
    Private BXL() As Double
    Private BXU() As Double
    Private XBST() As Double
    Private XBND() As Double
    Private SIZE_XBND As Integer
    Private NRXBND As Integer
    Private NCXBND As Integer
    Private IPRDOC As Integer

#End Region

#Region "NOPT Information"
    ''' <summary>
    ''' Discrete-value arrays passed to DOC and ALLDOT as IDISCR and DISCRT, each with a zero-based
    ''' twin.
    ''' </summary>
    Private IDISCR() As Integer
    Private DISCRT() As Double
    Private IDISCR_Base0() As Integer
    Private DISCRT_Base0() As Double
    Private j1 As Integer

    ''' <summary>
    ''' II, JJ, FBST, CTSAV, NODE2, NODEST, NOPT, ICYC, NSEP, IFATHM and FBST1 share their names
    ''' with DOC arguments and keep their values between calls.
    ''' </summary>
    Private II As Integer
    Private JJ As Integer
    Private K1 As Integer
    Private FBST As Double
    Private CTSAV As Double
    Private NODE2 As Integer
    Private NODEST As Integer
    Private icount1 As Integer

    Private NOPT As Integer
    Private ICYC As Integer
    Private NSEP As Integer
    Private IFATHM As Integer
    Private FBST1

    Private TotalNumberOfDiscretes As Integer
    Private FunctionCalls As Integer

#End Region

#Region "Optimization Constraint Pointer Variables"

    Public Const DISCRETE As Integer = 0
    Public Const CONTINUOUS As Integer = 1

    Private NumConstraints As Integer                'Number of constraints
    Private NumDesignVariables As Integer            'Number of design variables (continuous and discrete)
    Private NumDiscreteDesignVariables As Integer   'Number of discrete design variables

    Private ConstraintPointer() As Integer          'Pointer to constraint index from constraint array   
    Private ConstraintType() As Integer             'Type of constraint (FEAS, CON, POW, PHYS, LOAD, or OTHER)
    Private ConstraintInputValues() As Double       'Value of constraint (internal value)
    Private ConstraintInputUserUnits() As String    'Units that the constraint is in
    Private ConstraintPointerObjType() As Integer
    Private ConstraintPointerObjSetNum() As Integer
    Private ConstraintPointerObjSetParam() As Integer

    Private DesignVariablePointer() As Integer      'Pointer to design variable index from discrete design variable array
    Private LinkedPipePointer() As Integer

#End Region

#Region "Common Properties and Methods"

    ''' <summary>
    ''' Copies between a one-based array, whose slot 0 is unused, and a zero-based twin. It is
    ''' generic, so the Double and Integer arrays above both use it. Shifting to zero reallocates
    ''' BaseZeroArray before copying; shifting back writes into the existing BaseOneArray.
    ''' </summary>
    Friend Sub ShiftArrayBase(Of T)(ByRef BaseOneArray() As T, ByRef BaseZeroArray() As T, ByVal ShiftFromOneToZero As Boolean, Optional ByVal ArraySize As Integer = 0)

        Dim PipeIndex As Integer
        Dim Index As Integer
        Dim MaxIndex As Integer

        ' The count is ArraySize when positive, otherwise UBound of the one-based array: UBound 5
        ' gives MaxIndex 4, so elements 1 to 5 map to 0 to 4; ArraySize 3 with UBound 10 gives
        ' MaxIndex 2, so only elements 1 to 3 are copied.
        If ArraySize > 0 Then
            MaxIndex = ArraySize - 1
        Else
            MaxIndex = UBound(BaseOneArray) - 1
        End If

        'Constraint number
        Try
            ' An array with UBound 0 has no index 1 to shift from, so BaseZeroArray is made to
            ' refer to the same array, in either direction; array assignment shares the reference.
            ' Any index outside either array raises an exception that the empty Catch swallows,
            ' leaving whatever was copied up to that point.
            If UBound(BaseOneArray) > 0 Then
                'Constraint number
                If ShiftFromOneToZero Then
                    ReDim BaseZeroArray(MaxIndex)
                    For PipeIndex = 0 To MaxIndex
                        BaseZeroArray(PipeIndex) = BaseOneArray(PipeIndex + 1)
                    Next PipeIndex
                Else
                    ' No ReDim happens in this direction, so BaseOneArray must already have at
                    ' least MaxIndex + 2 slots.
                    For PipeIndex = 0 To MaxIndex
                        BaseOneArray(PipeIndex + 1) = BaseZeroArray(PipeIndex)
                    Next PipeIndex
                End If
            Else
                'user defined array, so just asign
                BaseZeroArray = BaseOneArray
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-based list of cost types for the current cost category and runs CalcAllCosts on
    ''' the final design; TotalCost is local and not read after the call. A category other than
    ''' monetary or engineering leaves NumCostTypes at 0 and CostTypes unallocated.
    ''' </summary>
    Public Sub CalcFinalCosts()

        Dim Index As Integer
        Dim TotalCost As Double

        ' When EXE_Mode is True, a runtime error skips to the next statement; otherwise errors
        ' propagate to the caller.
        If EXE_Mode = True Then On Error Resume Next
        Dim CostTypes() As optobjCostTypeEnum
        Dim CurrentCostNum As Integer
        Dim NumCostTypes As Integer

        'Only update to the optimization limits if they exist
        Select Case CostSettings.CostDataType
            Case optobjCategoryEnum.optobjCatMonetary
                ' With automated sizing the list is fixed at four entries: slots 1 to 3 get the
                ' values 1, 2 and 3, since 1 + CurrentCostNum - 1 equals CurrentCostNum, and slot
                ' 4 gets the operation type.
                If IsAutomatedSizingUsedAny() Then
                    NumCostTypes = 4
                    ReDim CostTypes(NumCostTypes)
                    For CurrentCostNum = 1 To NumCostTypes - 1
                        CostTypes(CurrentCostNum) = 1 + CurrentCostNum - 1
                    Next CurrentCostNum
                    CostTypes(NumCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
                Else
                    ' Otherwise the configured cost types are copied one to one, slot 0 left
                    ' unused.
                    NumCostTypes = CostSettings.NumCostTypes
                    ReDim CostTypes(NumCostTypes)
                    For CurrentCostNum = 1 To NumCostTypes
                        CostTypes(CurrentCostNum) = CostSettings.CostType(CurrentCostNum)
                    Next CurrentCostNum
                End If
            Case optobjCategoryEnum.optobjCatEngineering
                ' Engineering data uses only the first configured cost type.
                NumCostTypes = 1
                ReDim CostTypes(NumCostTypes)
                CostTypes(NumCostTypes) = CostSettings.CostType(1)
        End Select

        'do the costing calcs for the final design
        Call CalcAllCosts(NumCostTypes, CostTypes, TotalCost, True, True)

    End Sub

    Public Sub ResetCostReportParams(ByRef LocalUDT As OutputStyle)

    End Sub

    ''' <summary>
    ''' Returns True once a cost database listed for the range set is unknown to GetDBIndex or has
    ''' field 12 unconnected; otherwise it stays False by default. With CheckOnly False each such
    ''' database is removed and the scan starts over; with CheckOnly True the first hit ends the
    ''' search and nothing is removed.
    ''' </summary>
    Public Function RemoveRangeSetDisconnectedDBs(ByRef rangeSetIndex As Integer, Optional ByRef CheckOnly As Boolean = False) As Boolean

        If EXE_Mode = True Then On Error Resume Next

        Dim ErrorCode As Integer
        Dim DBIndex As Integer
        Dim count As Integer
        Dim Changed As Boolean
        Dim i As Integer
        Dim Remove As Boolean
        Dim DBName As String

        Changed = False

        'first check pipe cost dbs

        With PipeSizeRange(rangeSetIndex)
            ' A For loop reads .NumCostDBsUsed only once and a removal changes the list, so each
            ' removal exits the For and this Do loop rescans from entry 1 until a full pass
            ' removes nothing.
            Remove = True
            Do While Remove
                Remove = False
                For DBIndex = 1 To .NumCostDBsUsed
                    ' A %ALL% entry ends the pass, so that entry and any entries after it are
                    ' never checked.
                    If .CostDBDesc(DBIndex) = "%ALL%" Then Exit For

                    DBName = .CostDBDesc(DBIndex)
                    ErrorCode = GetDBIndex(DBName)
                    ' A GetDBIndex result of 0 marks a name with no matching database object.
                    If ErrorCode = 0 Then
                        If CheckOnly = False Then
                            RemoveRangeSetCostDB(rangeSetIndex, DBName)
                            Remove = True
                        End If
                        RemoveRangeSetDisconnectedDBs = True
                        Exit For
                    Else
                        With DatabaseObj(ErrorCode)
                            If .IsDBFieldConnected(12) = False Then
                                If CheckOnly = False Then
                                    RemoveRangeSetCostDB(rangeSetIndex, DBName)
                                    Remove = True
                                End If
                                RemoveRangeSetDisconnectedDBs = True
                                Exit For
                            End If
                        End With
                    End If
                Next 'DBIndex
            Loop
            ' When no databases remain, %ALL% is added back; this step runs even when CheckOnly is
            ' True.
            If .NumCostDBsUsed = 0 Then AddRangeSetCostDB(rangeSetIndex, "%ALL%")
        End With 'PipeSizeRange(rangeSetIndex)

    End Function

    ''' <summary>
    ''' Returns True as soon as one registered junction tag has a type that is valid for the
    ''' application and a GSC variable maximum index of 0 or more; with no tags it returns False.
    ''' VB's And evaluates both operands, so GetGSCVarMaxIndex runs even for types that fail the
    ''' first test.
    ''' </summary>
    Public Function AreThereValidGSCVariables() As Boolean

        Dim JctIndex As Integer
        Dim TotalTags As Integer
        Dim ActiveObjJctType As Integer

        TotalTags = JctTagRegister.NumTagsUsed


        'are there any GSC Variables
        Dim GSCVariableExists As Boolean = False

        For JctIndex = 1 To TotalTags
            ActiveObjJctType = JctTagRegister(JctIndex).ObjJctType
            If IsJctTypeValidForApp(ActiveObjJctType) = True And GetGSCVarMaxIndex(ActiveObjJctType) >= 0 Then
                GSCVariableExists = True
                Exit For
            End If
        Next 'JctIndex

        Return GSCVariableExists

    End Function

    Public Function ChkPipeAndJctCostDBs() As Integer

    End Function

    Public Function GetWallThicknessInch(ByRef PipeIndex As Integer) As Single

        Dim Index As Integer
        Dim NumWT As Integer
        Dim WTIndex(4) As Integer
        Dim WT(4) As Single

        If EXE_Mode = True Then On Error Resume Next

    End Function

    ''' <summary>
    ''' Fills the given structure with defaults: monetary data, one cost type, zero life, rates and
    ''' energy value, and -1 for the initial cost cap. It also resets the shared
    ''' OptimizationData.OptimizeLevel and FORMMDI.costcalcMode, whichever structure is passed. If a
    ''' maintenance or operation cost type is later chosen, SetOptControlStatus turns the control
    ''' off while SystemLife stays 0, and, since EnergyCostSource is 1, while EnergyCostValue stays
    ''' 0.
    ''' </summary>
    Public Sub LoadCostSettingsDefaults(ByRef LocalUDT As CostInfoType)

        OptimizationData.OptimizeLevel = 0
        FORMMDI.costcalcMode = costcalcmodeEnum.costcalcPumpEnergy
        LocalUDT.CostLevel = 0
        LocalUDT.CostDataType = optobjCategoryEnum.optobjCatMonetary
        LocalUDT.NumCostTypes = 1  'costinfoCostTypePipeCapital
        LocalUDT.SystemLifeUnits = "years"
        LocalUDT.SystemLife = 0.0!
        LocalUDT.InflationRate = 0.0!
        LocalUDT.InterestRate = 0.0!
        LocalUDT.RatePerPeriod = "years"
        LocalUDT.MaxInitialCost = -1.0! 'No maximum initial cost
        LocalUDT.MaxInitialCostUnits = "U.S. Dollars"
        LocalUDT.EnergyCostSource = 1
        LocalUDT.EnergyCostValue = 0.0!
        LocalUDT.EnergyCostUnits = "U.S. Dollars"
        LocalUDT.EnergyCostPerUnits = "kW-hr"
        LocalUDT.WarnForNoPipeSubCosts = -1
        LocalUDT.UserCostUnits = "None"

    End Sub

    Public Sub ResetEnergyCostInfo()

    End Sub

    ''' <summary>
    ''' Decides whether the optimization or the cost-settings toolbar button is enabled. With
    ''' automated sizing it inspects OptimizationData, otherwise CostSettings; a zero level leaves
    ''' the button on. Whenever monetary data includes a maintenance or operation cost type, the
    ''' lifecycle and energy checks run against CostSettings, even on the automated path. Example:
    ''' monetary data with an operation cost type and SystemLife 0 turns the button off.
    ''' </summary>
    Public Sub SetOptControlStatus()

        Dim OptControlStatus As Boolean
        Dim OptIndex As Integer
        Dim MonCostType As Boolean
        Dim GetLifeCycleInfo As Boolean

        If EXE_Mode = True Then On Error Resume Next

        OptControlStatus = True

        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel = 0 Then
                OptControlStatus = True
            Else
                'Are any categories combinations chosen
                If OptimizationData.ObjectiveCategory = 0 Then OptControlStatus = False
                'Are any cost types chosen
                If OptimizationData.NumObjectiveCostTypes = 0 Then OptControlStatus = False
                'Determine if any of the selected costs need lifecycle information for their calculation
                MonCostType = False
                ' MonCostType becomes True only for monetary data that includes a maintenance or
                ' operation type; it gates the lifecycle and energy checks below.
                If OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary Then
                    For OptIndex = 1 To OptimizationData.NumObjectiveCostTypes
                        If OptimizationData.ObjectiveCostType(OptIndex) = optobjCostTypeEnum.optobjCostTypeMaintenance Then MonCostType = True
                        If OptimizationData.ObjectiveCostType(OptIndex) = optobjCostTypeEnum.optobjCostTypeOperation Then MonCostType = True
                    Next OptIndex
                End If

                GetLifeCycleInfo = False
                ' Only the recurring-cost-with-limit setting, checked on the automated path alone,
                ' requires a positive maximum initial cost with valid units.
                Select Case OptimizationData.CostSettingType
                    Case costsettingtypeEnum.costsettingtypeRecurringCostWithLimit
                        GetLifeCycleInfo = True
                End Select

            End If ' OptimizationData.OptimizeLevel = 0

        Else
            ' On this branch and the zero-level branch MonCostType stays False, so no lifecycle
            ' checks follow.
            If FORMMDI.costcalcMode = costcalcmodeEnum.costcalcDoNotCalc Then
                OptControlStatus = True
            ElseIf CostSettings.CostLevel = 0 Then
                OptControlStatus = True
            Else
                'Are any categories combinations chosen
                If CostSettings.CostDataType = 0 Then OptControlStatus = False
                'Are any cost types chosen
                If CostSettings.NumCostTypes = 0 Then OptControlStatus = False
                'Determine if any of the selected costs need lifecycle information for their calculation
                MonCostType = False
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    For OptIndex = 1 To CostSettings.NumCostTypes
                        If CostSettings.CostType(OptIndex) = optobjCostTypeEnum.optobjCostTypeMaintenance Then MonCostType = True
                        If CostSettings.CostType(OptIndex) = optobjCostTypeEnum.optobjCostTypeOperation Then MonCostType = True
                    Next OptIndex
                End If
            End If  'CostSettings.CostLevel = 0
        End If
        If MonCostType Then
            'check lifecycle info
            If UnitsExist(CostSettings.SystemLifeUnits) = False Then OptControlStatus = False
            If CostSettings.SystemLife <= 0.0# Then OptControlStatus = False

            If IsAutomatedSizingUsedAny() Then
                ' Units are required here only when a positive cap is set; the default cap of -1
                ' skips the units test.
                If UnitsExist(CostSettings.MaxInitialCostUnits) = False And CostSettings.MaxInitialCost > 0.0# Then OptControlStatus = False
            End If

            'check energy costs
            If CostSettings.EnergyCostSource = 1 Then
                If CostSettings.EnergyCostValue <= 0.0# Then OptControlStatus = False
                If UnitsExist(CostSettings.EnergyCostUnits) = False Then OptControlStatus = False
                If UnitsExist(CostSettings.EnergyCostPerUnits) = False Then OptControlStatus = False
            End If
        End If
        If GetLifeCycleInfo Then
            'check income
            If UnitsExist(CostSettings.MaxInitialCostUnits) = False Then OptControlStatus = False
            If CostSettings.MaxInitialCost <= 0.0# Then OptControlStatus = False

            If IsAutomatedSizingUsedAny() Then
                If UnitsExist(CostSettings.MaxInitialCostUnits) = False And CostSettings.MaxInitialCost > 0.0# Then OptControlStatus = False
            End If
        End If

        ' The same status drives a different button depending on whether automated sizing is in
        ' use.
        If IsAutomatedSizingUsedAny() Then
            FORMMDI.tb_Analysis_OptimizationControl.enabled = OptControlStatus
        Else
            FORMMDI.tb_Analysis_CostSettings.enabled = OptControlStatus
        End If

    End Sub

    ''' <summary>
    ''' Keeps the cost report list in line with the current cost data type. Each listed parameter
    ''' must belong to group 0, which is shared by all types, or to the allowed group. Allowed
    ''' parameters that use units get default units when their display units fall outside their unit
    ''' family. A single parameter from another group causes the whole list and its units to be
    ''' rebuilt from defaults.
    ''' </summary>
    Public Sub CheckCostReportConsistency()

        Dim OutputIndex As Integer
        Dim ParamID As Integer
        Dim AreParamsChanged As Boolean
        Dim ParamIndex As Integer
        Dim ParamCount As Integer
        Dim AllowedParamIDBase As Integer
        Dim AllowedParamID(23) As Integer
        Dim CostCalcAvailable As Boolean

        If CostSettings.CostLevel = 0 Then Return

        ' A data type of 0 or less falls back to group 10, the same category value that
        ' SetCostReportParamAvailibility handles in its own branch.
        If CostSettings.CostDataType > 0 Then
            AllowedParamIDBase = CostSettings.CostDataType
        Else
            AllowedParamIDBase = 10
        End If

        ParamCount = 0
        AreParamsChanged = False
        For OutputIndex = 1 To OutputData.NumCostReportParamsUsed
            ParamID = OutputData.DisplayOrderCostReport(OutputIndex).ParamID
            With CostReportOutputParams(ParamID)
                If .OutputGroup <> AllowedParamIDBase And .OutputGroup <> 0 Then
                    AreParamsChanged = True
                Else
                    'save off allowed output params
                    ParamCount = ParamCount + 1
                    AllowedParamID(ParamCount) = ParamID
                    If .UsesUnits Then
                        ' Default units follow the project unit system held in ParameterData.
                        If IsUnitsInFamily(.UnitType, OutputData.DisplayOrderCostReport(OutputIndex).OutputDisplayUnits) = False Then
                            OutputData.DisplayOrderCostReport(OutputIndex).OutputDisplayUnits = GetDefaultUnits(.UnitType, ParameterData.UnitSystem)
                        End If
                    End If
                End If
            End With 'CostReportOutputParams(ParamID)
        Next 'OutputIndex
        If AreParamsChanged = True Then
            'need to re-set the cost report list including the common params
            Call SetCostReportDefault(OutputData, -1, 0)
            Call SetOutputCostUnits(-1, 0)
        End If

    End Sub

    Public Sub DispJctOptOutput(ByRef JctType As Integer, ByRef JctIndexFromRow() As Integer)

        Dim CurrentRow As Integer
        Dim JctIndex As Integer
        Dim TotalRows As Integer
        Dim EquipIndex As Integer
        Dim SpacerCount As Integer


    End Sub

#End Region

#Region "Cost Analysis Code"

    ''' <summary>
    ''' Sets the DisplayStatus of cost report parameters 1 to 23 to -1, or raises a negative one to
    ''' 0, according to the category and cost type. It then does the same for one pipe and one
    ''' junction output parameter according to the cost calc mode.
    ''' </summary>
    Public Sub SetCostReportParamAvailibility(ByVal LocalCostCalcMode As Integer, ByRef OptCategory As Integer, ByRef OptCostType As optobjCostTypeEnum)

        Dim ParamID As Integer
        Dim CostSpecificMatIDBase As Integer
        Dim OutputIndexBase As Integer
        Dim ParamIndex As Integer

        If EXE_Mode = True Then On Error Resume Next

        ' Category 10: parameters of another nonzero group get -1. Unless the calc mode is 2,
        ' those in this group also get -1, except IDs 15 and 17. The rest regain 0 if they were
        ' negative, and group 0 is left as it is.
        If OptCategory = 10 Then
            CostSpecificMatIDBase = 0
            For ParamIndex = 1 To 23
                With CostReportOutputParams(ParamIndex)
                    If .OutputGroup <> OptCategory And .OutputGroup > 0 Then
                        .DisplayStatus = -1
                    ElseIf LocalCostCalcMode <> 2 And .ID <> 15 And .ID <> 17 And .OutputGroup > 0 Then
                        .DisplayStatus = -1
                    ElseIf .DisplayStatus < 0 And .OutputGroup > 0 Then
                        .DisplayStatus = 0
                    End If
                End With 'CostReportOutputParams(ParamIndex)
            Next ParamIndex
        Else
            ' Each of four cost types selects one parameter ID from 20 to 23; any other type
            ' leaves the base at 0, so no parameter ID matches it.
            Select Case OptCostType
                Case optobjCostTypeEnum.optobjCostTypeFlowVolume
                    CostSpecificMatIDBase = 20
                Case optobjCostTypeEnum.optobjCostTypeInnerSurface
                    CostSpecificMatIDBase = 21
                Case optobjCostTypeEnum.optobjCostTypePipeWeight
                    CostSpecificMatIDBase = 22
                Case optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                    CostSpecificMatIDBase = 23
            End Select

            For ParamIndex = 1 To 23
                With CostReportOutputParams(ParamIndex)
                    ' Within the category only the parameter whose ID matches stays at 0 or
                    ' returns to it. Example: pipe weight gives 22, so ID 22 at -1 becomes 0,
                    ' while an ID 20 parameter of the same group at 0 becomes -1.
                    If .DisplayStatus >= 0 And .OutputGroup = OptCategory And CostSpecificMatIDBase <> .ID Then
                        .DisplayStatus = -1
                    ElseIf CostSpecificMatIDBase = .ID And .DisplayStatus < 0 Then
                        .DisplayStatus = 0
                    ElseIf .OutputGroup <> OptCategory And .OutputGroup > 0 Then
                        .DisplayStatus = -1
                    End If
                End With 'CostReportOutputParams(ParamIndex)
            Next ParamIndex

        End If

        'now deal the pump and jct energy sections
        Select Case LocalCostCalcMode
            ' Modes 0 and 1 set pipe parameter 121 and junction parameter 43 to -1, mode 2 sets
            ' both to 0, and any other mode leaves them unchanged.
            Case 0
                PipeOutputParams(121).DisplayStatus = -1
                JctOutputParams(43).DisplayStatus = -1

            Case 1
                PipeOutputParams(121).DisplayStatus = -1
                JctOutputParams(43).DisplayStatus = -1

            Case 2
                PipeOutputParams(121).DisplayStatus = 0
                JctOutputParams(43).DisplayStatus = 0

        End Select

    End Sub


#End Region

End Module
