Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars

Partial Module SolveMod

    ''' <summary>
    ''' Returns the added loss K for a pipe, both parts scaled by DesignFactorLosses. Only the
    ''' AddLossK part gets the non-Newtonian correction. Example: AddLossK 2.0 and AddLoss3K 0.5
    ''' with factor 1.1 and correction 0.9 give 2.0*1.1*0.9 + 0.5*1.1 = 1.98 + 0.55 = 2.53.
    ''' </summary>
    Function GetPipeKFactor(ByRef PipeIndex As Integer, Optional ByVal LocalMdot As Single = -1.2201901E+20F) As Single

        ' get the K factor for the pipe flow
        ' input: PipeIndex
        '        (optional) LocalMdot

        'changed 5/28/13  uses LocalMdot (possibly -maxsngle) instead of global vars
        'so must set the value of LocalMDot to CALCDF.DesignFlowRate or .Base2FlowRate if calculating K at design or base2
        'default is at Mdot

        Dim TestKFactor As Single, KFactor As Single
        Dim AddLossK As Single, Add3_K As Single
        Dim Row As Integer
        Dim Mdot As Single   'this proc could be called when LocalMdot present and also when not

        With GlobalMod.PipeObj(PipeIndex)

            AddLossK = .AddLossK(True) * .DesignFactorLosses
            Add3_K = .AddLoss3K * .DesignFactorLosses

            If AddLossK > 0 Then
                ' The default LocalMdot lies below -1E+20, so only a caller-supplied flow passes
                ' this test. Any real flow, including zero or negative, overrides the leg flow.
                If LocalMdot > -1.0E+20 Then
                    'local override
                    Mdot = LocalMdot
                Else
                    ' PipeInWhichLeg can be signed, so its absolute value is used to index
                    ' SolverLegObj.
                    Row = Math.Abs(GlobalMod.PipeObj(PipeIndex).PipeInWhichLeg)
                    Mdot = SolverLegObj(Row).FlowLeg
                End If

                'reuse the previous K correction when Mdot has not changed
                If GlobalMod.PipeObj(PipeIndex).PreviousKCorrection >= 0 And Mdot = GlobalMod.PipeObj(PipeIndex).PreviousFlow Then
                    ' The cached correction is used only while it is non-negative and the flow
                    ' matches the last one exactly (Single equality). A negative
                    ' PreviousKCorrection forces a recompute.
                    AddLossK = AddLossK * GlobalMod.PipeObj(PipeIndex).PreviousKCorrection
                Else
                    ' The correction is stored on the pipe before it is applied, so the next call
                    ' at the same flow skips GetKCorrectForNonnewtonian.
                    GlobalMod.PipeObj(PipeIndex).PreviousKCorrection = GetKCorrectForNonnewtonian(-1, PipeIndex, -1, -1, Mdot, False)
                    AddLossK = AddLossK * GlobalMod.PipeObj(PipeIndex).PreviousKCorrection
                End If

                ' PreviousFlow is updated on both branches, so the cache key always matches the
                ' correction stored with it. When AddLossK is zero the cache is left untouched.
                GlobalMod.PipeObj(PipeIndex).PreviousFlow = Mdot
            End If

            ' Add3_K is added after the correction, so it is never scaled by the non-Newtonian
            ' factor.
            TestKFactor = AddLossK + Add3_K
            KFactor = TestKFactor

        End With

        Return KFactor

    End Function

    ''' <summary>
    ''' Stops at the first pipe whose RJct value is nonzero. A junction with no pipes returns True.
    ''' </summary>
    Function AllZeroK(ByRef JctIndex As Integer) As Boolean

        'true if none of the pipes at the junction has a K loss

        Dim Row As Integer, PipeIndex As Integer

        For Row = 1 To GlobalMod.JctObj(JctIndex).NumberOfPipes
            PipeIndex = GlobalMod.JctObj(JctIndex).PipeIndex(Row)

            If RJct(JctIndex, PipeIndex, GlobalMod.PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False) <> 0 Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Resets ClosedByTag to the tags of the first pipe of LegIndex. It then appends each new tag
    ''' found on the first pipe of every other leg meeting at JctIndex. Changed is set to -1 only
    ''' when a tag is appended and is never cleared here, so the caller owns its reset.
    ''' </summary>
    Private Sub BuildClosedByTags(ByRef JctIndex As Integer, ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef Changed As Integer)

        'lookup routine to check a leg for any pipes that are closed by another element :
        'starting with the first pipe of a leg add the tag of the controlling element in the ClosedByTag$ string
        'so we have just the element and not which pipe or junction
        'check this in the closedby$ tag before adding it

        Dim Row As Integer, PCls As String, JCls As String, JctRow As Integer, PipeIndex As Integer, SLP As Integer, SLJ As Integer, PClose As String

        Dim PipeRow As Integer, CJct As Integer, CPipe As Integer, InPipeRow As Integer, Cls As String

        PipeRow = SolverLegObj(LegIndex).PipeIndex(1)

        ClosedByTag = GlobalMod.PipeObj(PipeRow).PipeClosedBy

        ' Bounds are 0..NumSolverLegObjs, so any leg index can be marked. Each other leg is read
        ' once even when several of its pipes meet this junction.
        Dim DidLeg(NumSolverLegObjs) As Boolean

        For Row = 1 To GlobalMod.JctObj(JctIndex).NumberOfPipes
            PipeIndex = GetNthPipeIndex(JctIndex, Row, False)

            ' GetNthPipeIndex can return zero or less; such entries are skipped.
            If PipeIndex > 0 Then
                InPipeRow = GlobalMod.PipeObj(PipeIndex).PipeInWhichLeg

                'check this in the closedby$ tag
                If InPipeRow <> LegIndex And DidLeg(InPipeRow) = False Then

                    'want to ignore if the pipe is from the same leg as this one, otherwise
                    'it will check each pipe JctIndex the same leg

                    'starting with the first pipe of a leg add the tag of the controlling element in the ClosedByTag$ string
                    PipeRow = SolverLegObj(InPipeRow).PipeIndex(1)

                    PClose = GlobalMod.PipeObj(PipeRow).PipeClosedBy    'returns tags

                    'build the closedby tags
                    DidLeg(InPipeRow) = True
                    ' Each pass removes one tag from the front of PClose until it is empty. Tags
                    ' start with J or P. Example: "J12P3" gives "J12" then "P3".
                    Do While Len(PClose) <> 0

                        ' The search starts at position 2 so the leading letter of the current tag
                        ' does not count as the start of the next one.
                        CJct = InStr(2, PClose, "J", CompareMethod.Text)
                        CPipe = InStr(2, PClose, "P", CompareMethod.Text)

                        If CJct = 0 Then
                            SLJ = CPipe
                        ElseIf CPipe = 0 Then
                            SLJ = CJct
                        ElseIf CJct < CPipe Then
                            SLJ = CJct
                        Else
                            SLJ = CPipe
                        End If

                        ' With no further J or P, the rest of the string is the last tag.
                        If SLJ = 0 Then
                            Cls = PClose
                            PClose = ""
                        Else
                            Cls = Left(PClose, SLJ - 1)
                            ' Right keeps the text from SLJ onward, so the next pass starts on
                            ' that tag's letter.
                            PClose = Right(PClose, (Len(PClose) - SLJ + 1))
                        End If

                        ' Membership is a per-tag match, so "J1" is not taken as in "J12".
                        If Not ContainsObjTag(ClosedByTag, Cls) Then
                            ClosedByTag = ClosedByTag & Cls
                            Changed = -1
                        End If

                    Loop

                End If

            End If
        Next  'find the junction in the leg of ActiveLegPipe(i)

    End Sub

    Private Function CalcTRef(ByRef jct As Integer) As Single

        Dim Tref As Single

        Return Tref

    End Function

    ''' <summary>
    ''' Three passes after the flow solution, each adding cautions at WarningLevel 2. Pass 1 covers
    ''' pipes with a junction-linked add-loss entry. Pass 2 covers junctions not excluded by type.
    ''' Pass 3 covers check valves (type 16).
    ''' </summary>
    Private Sub ChkForwardFlow()

        'find any pipes and junctions with negative flow

        'called after the gas flow calcs are done

        'steady and transient

        'different procedure for junctions:
        'the K-factors are derived using flow ranges that will be exceeded
        'so if flow is negative thru a pipe this method may produce warnings that don't currently exist.

        Dim FirstTime As Boolean
        FirstTime = True
        Dim AnyNegFlow As Boolean
        AnyNegFlow = True
        Dim Row As Integer, PipeIndex As Integer
        Dim LossCoeff1 As Single, LossType As CAddLoss.addlossCatEnum, JunctionIndex As Integer, SpecialKLoss As Integer
        Dim Diam1 As Single
        Dim SignedJunc, KeyTimeStep As Integer
        Dim FlowVal As Double, OneFlowVal As Double, TimeString As String, MsgText As String
        Dim OneFlowValArray() As Double
        Dim TwoFlowValArray(,) As Double

        ' PipeIndexFromRow maps output rows to object indices, so holes in PipeObj are skipped.
        For Row = 1 To GlobalMod.MaxPipeIndex
            PipeIndex = PipeIndexFromRow(Row)

            With GlobalMod.PipeObj(PipeIndex)

                'check each add loss factor defined for the pipe
                If Not EmptyString(.PipeLossString) Then

                    Dim s As String, Index As Integer

                    s = .PipeLossString
                    Index = 1
                    ' ParseLossString advances Index through s. The loop ends when it returns a
                    ' negative SignedJunc. Only entries with a positive SignedJunc other than 800
                    ' lead to a flow check.
                    Do
                        AddLossMgr.ParseLossString(Index, s, LossType, SignedJunc, KeyTimeStep, LossCoeff1, Diam1, SpecialKLoss)
                        'reuse specialkLoss to equal the absolute value when type is 800 and expr=0
                        'it is not used again
                        If SignedJunc > 0 And SignedJunc <> 800 Then
                            'added 10/26/10, modified 6/30/20

                            If FirstTime Then    'do this one time only

                                ' In steady runs, the flows for all pipes are read once, on the
                                ' first qualifying entry of any pipe, and reused for every later
                                ' pipe.
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ReDim OneFlowValArray(MaxPipeIndex)

                                    GetPipeOutputVars(OneFlowValArray, 4, "lbm/sec", 0, False, True, -1, False, 3)
                                    FlowVal = OneFlowValArray(PipeIndex)

                                End If

                                FirstTime = False

                            End If

                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then

                                FlowVal = OneFlowValArray(PipeIndex)

                            Else ' analysisTypeEnum.analysisTypeTransientXTS

                                ' Transient runs read this pipe's full time history on every
                                ' qualifying entry. GetMaxMin2D reduces it to one value plus the
                                ' time text used in the message.
                                ReDim TwoFlowValArray(PipeIndex, TransientControl.TotalTimeSteps)

                                GetPipeOutputVarsTimeRange(TwoFlowValArray, 4, "lbm/sec", PipeIndex, False, True, -1, -1)

                                GetMaxMin2D(TwoFlowValArray, objtypesEnum.objtypePipe, PipeIndex, 0, OneFlowVal, "", TimeString, -1, -1)
                                FlowVal = OneFlowVal

                            End If

                            ' A caution needs a negative flow that is also above the bound from
                            ' GetSpecialOutputFlags(0, True). Values at or below that bound are
                            ' not reported.
                            If FlowVal < 0 And FlowVal > GetSpecialOutputFlags(0, True) Then

                                If Not AnyNegFlow Then
                                    'add blank line before first section of warnings
                                    CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                                    AnyNegFlow = True

                                End If

                                MsgText = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") &
                                             "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                                             "Flow is negative through Pipe xxxx",
                                                                                             GlobalMod.PipeObj(PipeIndex).NumberAndName(False, 1, False), "", "", "") &
                                             ". " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Loss factors may be in error", "", "", "", "") & "."

                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    'add the time of the negative flow
                                    MsgText = MsgText & " " & AddParen(TimeString & " " & OutputData.TimeFormat, False)

                                End If

                                FORMOutput.LST_GeneralWarnings.Items.Add(MsgText)

                                FORMOutput.WarningLevel = 2

                                ' Leaves the entry loop so a pipe gets at most one caution,
                                ' however many loss entries it has.
                                Exit Do

                            End If
                        End If
                    Loop Until SignedJunc < 0

                End If

            End With

        Next Row

        '2. look thru the junctions and check for neg flow
        FirstTime = True
        AnyNegFlow = True

        For Row = 1 To GlobalMod.MaxJctIndex
            'only 1 entry per known error site
            JunctionIndex = JctIndexFromRow(Row)

            ' These types get no negative-flow check here. Type 16 is excluded so check valves are
            ' handled only in pass 3.
            Select Case GlobalMod.JctObj(JunctionIndex).JctType
                Case 1, 2, 4, 7, 16, 17, 22, 23, 24, 25, 26, 27
                    'no flow check for these junction types
                    Continue For
            End Select

            ' Type 9 junctions are checked only when JctIsPDCV is true.
            If GlobalMod.JctObj(JunctionIndex).JctType = 9 And JctIsPDCV(JunctionIndex) = False Then
                'valvecv and not checkvalve
                Continue For
            End If

            If FirstTime Then

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then

                    ReDim OneFlowValArray((MaxJctIndex))

                    ' Junction flow is read as output variable 29 for all junctions at once, on
                    ' the first junction that reaches this point.
                    GetJctOutputVars(OneFlowValArray, 29, "", 0, False, -1, False, 3)
                    FlowVal = OneFlowValArray(JunctionIndex)

                End If

                FirstTime = False

            End If

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                FlowVal = OneFlowValArray(JunctionIndex)

            Else

                ' As with pipes, transient runs reread this junction's history on each visit.
                ReDim TwoFlowValArray(JunctionIndex, TransientControl.TotalTimeSteps)

                GetJctOutputVarsTimeRange(TwoFlowValArray, 29, "", JunctionIndex, False, -1, -1)
                GetMaxMin2D(TwoFlowValArray, objtypesEnum.objtypeJct, JunctionIndex, 0, OneFlowVal, "", TimeString, -1, -1)
                FlowVal = OneFlowVal

            End If

            If FlowVal < 0 And FlowVal > GetSpecialOutputFlags(0, True) Then

                If Not AnyNegFlow Then
                    'add blank line before first section of warnings
                    CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                    AnyNegFlow = True

                End If

                'add the current junction
                'add junc only 1
                'don't add Row. , if another error list corresponds to JctIndex this will show up twice

                Dim MsgText2 As String
                MsgText2 = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") &
                      "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                      "Flow is negative through Junction xxxx",
                                                                      GlobalMod.JctObj(JunctionIndex).NumberAndName(False, 1, False), "", "", "") &
                                       ". " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Loss factors may be in error", "", "", "", "") & "."

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

                    MsgText2 = MsgText2 & " " & AddParen(TimeString & " " & OutputData.TimeFormat, False)

                End If

                'not a warning, it's a caution
                FORMOutput.LST_GeneralWarnings.Items.Add(MsgText2)

                FORMOutput.WarningLevel = 2

            End If

        Next Row

        '3. look thru the check valves for reverse flow

        FirstTime = True
        For Row = 1 To GlobalMod.MaxJctIndex

            JunctionIndex = JctIndexFromRow(Row)

            Select Case GlobalMod.JctObj(JunctionIndex).JctType

                ' Check valves use output variable 27 and have no lower bound, so any negative
                ' value is reported.
                Case 16
                    'check valve
                    If FirstTime Then

                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            ReDim OneFlowValArray(MaxJctIndex)

                            GetJctOutputVars(OneFlowValArray, 27, "", 0, False, -1, False, 3)

                            FlowVal = OneFlowValArray(JunctionIndex)

                        End If

                        FirstTime = False

                    End If

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        FlowVal = OneFlowValArray(JunctionIndex)
                    Else
                        ReDim TwoFlowValArray(JunctionIndex, TransientControl.TotalTimeSteps)
                        GetJctOutputVarsTimeRange(TwoFlowValArray, 27, "", JunctionIndex, False, -1, -1)
                        GetMaxMin2D(TwoFlowValArray, objtypesEnum.objtypeJct, JunctionIndex, 0, OneFlowVal, "", TimeString, -1, -1)
                        FlowVal = OneFlowVal
                    End If

                    If FlowVal < 0 Then

                        If Not AnyNegFlow Then
                            'add blank line before first section of warnings
                            CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                            AnyNegFlow = True

                        End If

                        'add the current junction
                        'add junc only 1
                        'don't add Row. , if another error list corresponds to JctIndex this will show up twice

                        Dim MsgText3 As String
                        MsgText3 = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") &
                      "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                      "Flow is negative through Junction xxxx",
                                                                      GlobalMod.JctObj(JunctionIndex).NumberAndName(False, 1, False), "", "", "") &
                                       ". " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Loss factors may be in error", "", "", "", "") & "."

                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

                            MsgText3 = MsgText3 & " " & AddParen(TimeString & " " & OutputData.TimeFormat, False)

                        End If

                        'not a warning, it's a caution
                        FORMOutput.LST_GeneralWarnings.Items.Add(MsgText3)

                        FORMOutput.WarningLevel = 2

                    End If

            End Select

        Next Row

    End Sub

    ''' <summary>
    ''' Warns, at WarningLevel 3, when a tank pipe would be fed gas instead of liquid. Steady runs
    ''' test the pipe depth and the signed flow. Transient runs test sampled time steps and report
    ''' the first one that fails.
    ''' </summary>
    Private Sub ChkNegDepthInFlow()
        ' Check that the pipes for which velocities are getting set up to be input
        ' to the PSIM momentum equation are connected to the liquid depth.  If not
        ' then make a check to make sure that the pipe is already flowing into the
        ' tank.  If not issue a warning that the vapor in the tank is going to get
        ' pushed into that pipe.
        Dim i As Integer, SpecCondsAndStatus As Integer
        Dim TankIO As Boolean, JunctionIndex As Integer, TestTank(1) As Integer
        Dim JctIndex As Integer, PipeIndex As Integer, Counter As Integer
        Dim TwoFlowValArray() As Double
        Dim TankElev() As Double, KeyTimeStep As Integer, QuelTime As String
        'tank tee diagrams and definitions
        '      from pipe leaving       into pipe entering the tank
        '                     \             /
        '\             /                    V leftelev
        ' V tank outlet elev   INTANK     tank outlet elev  V
        'INTANK is equal to 1 when the pipe is flowing into the tank since this is
        'the way it is setup in PSIM
        'NOTE: ABOVE NOT OK IN CURRENT PSIM--DEPEND ON PIPE FLOW REVERSAL QUESTION
        Dim WarnPhrase As String
        'added 5/25/10

        TankIO = False
        For JctIndex = 1 To GlobalMod.MaxJctIndex
            'iterate thru JctIndexFromRow to skip holes
            JunctionIndex = JctIndexFromRow(JctIndex)

            With GlobalMod.JctObj(JunctionIndex)

                If .JctType = 2 Then
                    'tank junction

                    ' Only work with the junctions that are in the drawing area
                    If .ShowInOutput Then
                        ' GetTankSumOutputVars takes a list of tanks; this holds just the current
                        ' one in element 1.
                        TestTank(1) = JunctionIndex

                        For Counter = 1 To GlobalMod.JctObj(JunctionIndex).NumberOfPipes 'loop through number of pipes connected to tank

                            Dim FLA As Boolean
                            FLA = True

                            PipeIndex = GlobalMod.JctObj(JunctionIndex).PipeIndex(Counter)

                            Select Case GlobalMod.FORMMDI.AnalysisType
                                ' A negative PipeDepth means the pipe end is above the liquid. The
                                ' warning is raised only if the flow, signed by the pipe's
                                ' direction at the tank, is negative.
                                Case analysisTypeEnum.analysisTypeSteady
                                    'if pipe depth is negative

                                    If GlobalMod.JctObj(JunctionIndex).JTank.PipeDepth(Counter) < 0 Then

                                        'warn if the signed flow is negative
                                        If GlobalMod.PipeObj(PipeIndex).OutputFlowPipe * Math.Sign(GlobalMod.JctObj(JunctionIndex).PipeIndexSigned(Counter)) < 0 Then FLA = False
                                    End If

                                Case analysisTypeEnum.analysisTypeTransientXTS

                                    'figure out the FERArray row for tankjio
                                    Dim ID As objtypesEnum
                                    ID = objtypesEnum.objtypePipe
                                    ' Output row of the pipe, needed by GetSpecCondAndStatus.
                                    i = GetMSOutputRowFromObjIndex(ID, PipeIndex)

                                    ' Only every Frequency-th step is sampled. The last step is
                                    ' included only when TotalTimeSteps is a multiple of
                                    ' Frequency.
                                    For KeyTimeStep = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                                        ReDim TankElev(1)
                                        ' Refreshes TankElev(1) with the tank output for this
                                        ' step, for comparison with the pipe end elevation.
                                        GetTankSumOutputVars(1, TestTank, TankElev, 4, "", 1, False, KeyTimeStep, False)

                                        ReDim TwoFlowValArray(PipeIndex)
                                        GetPipeOutputVars(TwoFlowValArray, 4, "", PipeIndex, False, False, KeyTimeStep, False, 3)

                                        ' Only steps where the pipe end is above that tank value
                                        ' are tested.
                                        If GlobalMod.JctObj(JunctionIndex).JTank.PipeElevFt(Counter, -1, False) > TankElev(1) Then

                                            'here I have to check whether there is a special condition on the pipe at this timestep()
                                            'if there is and it says that the pipe is closed at this time step then neglect this warning
                                            'if there is no special condition on the pipe then no problem
                                            'but if a special condition exists and the lastimestepchange() says that the pipe is open,
                                            'then show the warning

                                            If TwoFlowValArray(PipeIndex) * Math.Sign(GlobalMod.JctObj(JunctionIndex).PipeIndexSigned(Counter)) < 0 Then
                                                ' The first failing step is recorded and the scan
                                                ' for this pipe stops.
                                                FLA = False
                                                QuelTime = FORMOutput.CurrentTimeText(KeyTimeStep, False)
                                                Exit For

                                            ElseIf TwoFlowValArray(PipeIndex) = 0 Then
                                                ' A zero flow is flagged only when status 145 reads
                                                ' 1 at this step and the pipe has no special
                                                ' condition.
                                                SpecCondsAndStatus = GetSpecCondAndStatus(ID, i, 145, KeyTimeStep)
                                                If SpecCondsAndStatus = 1 And GlobalMod.PipeObj(PipeIndex).SpecialCondition = 0 Then
                                                    FLA = False
                                                    QuelTime = FORMOutput.CurrentTimeText(KeyTimeStep, False)
                                                    Exit For
                                                End If
                                            End If
                                        End If

                                    Next 'timestep
                            End Select

                            If Not FLA Then
                                ' TankIO guards the blank line and the level change, so both
                                ' happen once per run of this check.
                                If TankIO = False Then
                                    'add blank line before warnings
                                    CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                                    TankIO = True
                                    FORMOutput.WarningLevel = 3
                                End If

                                WarnPhrase = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") &
                                             "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                                             "Flow is into system at Tank Junction xxxx",
                                                                                             GlobalMod.JctObj(JunctionIndex).NumberAndName(False, 1, True), "", "", "") &
                                             ". " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Pipe intake elevation above the surface will supply gas, not liquid", "", "", "", "") & "."

                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    ' Units are appended only when TimeFormatIndex is 0; other
                                    ' formats carry their own text.
                                    If OutputData.TimeFormatIndex = 0 Then
                                        WarnPhrase = WarnPhrase & " " & AddParen(QuelTime & " " & OutputData.TimeFormat, False)
                                    Else
                                        WarnPhrase = WarnPhrase & " " & AddParen(QuelTime, False)
                                    End If
                                End If

                                FORMOutput.LST_GeneralWarnings.Items.Add(WarnPhrase)

                            End If

                        Next 'pipe connected to this tank

                    End If
                End If
            End With
        Next 'JctIndex
    End Sub

    ''' <summary>
    ''' Cautions, at WarningLevel 2, for any pipe, or any segment of a multi-segment pipe, that is
    ''' shorter than its elevation change. A 0.1% tolerance applies. Example: a 100 ft pipe passes a
    ''' 100.1 ft rise and is flagged at 100.2 ft.
    ''' </summary>
    Private Sub ChkPipeLen()

        'Fixed a bug where this sub was not checking pipes that had only 1 length
        'segment, but which were still marked to have more than 1 length segment

        'enhanced 3/1/13: Len(PIPE()) = sum of the len(segments).
        'this routine looks for any pipe shorter than its elevation change

        Dim ActLen As Single
        Dim i As Integer

        Dim t As Boolean
        Dim j As Integer
        Dim Elv As Single
        t = True

        ' Indexes PipeObj directly from 1 to MaxPipeIndex rather than through PipeIndexFromRow.
        For i = 1 To GlobalMod.MaxPipeIndex
            With GlobalMod.PipeObj(i)
                ' The absolute difference makes the test the same for rising and falling pipes.
                Elv = Math.Abs(.PipeElevationFeet(1) - .PipeElevationFeet(2))
                If Elv > 1.001 * .LengthTotalFeet Then '3/1/13

                    If Not t Then
                        'add blank line before first section of warnings
                        CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                        t = True
                    End If

                    '3/1/13 added elevation test
                    FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") &
                     "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                     "Pipe xxxx length is shorter than the elevation change (between Junction yyyy and zzzz).",
                                                                     .NumberAndName(False, 1, True),
                                                                     JctObj(.UpstreamJctIndex).NumberAndName(False, 1, False),
                                                                     JctObj(.DownstreamJctIndex).NumberAndName(False, 1, False), ""))

                    FORMOutput.WarningLevel = 2
                End If
            End With
        Next


        'part 2 was already taken out and put where pipe length <> sum of segments AND Mpipe is open
        '8/13/12

        'part 3: look for all pipes with .num length segments in use
        For i = 1 To GlobalMod.MaxPipeIndex
            With GlobalMod.PipeObj(i)
                ' Pipes with one segment were covered by the whole-pipe test above.
                If .NumLengthSegments > 1 Then
                    For j = 1 To .NumLengthSegments

                        If j = 1 Then
                            ' Segment 1 rises from the pipe's begin elevation; later segments rise
                            ' from the end of the segment before. Example: begin 10 ft and segment
                            ' ends at 30 and 25 ft give changes of 20 and -5 ft.
                            ActLen = .LengthSegmentEndElevFeet(j) - .BeginElevFeet
                        Else
                            'only segments 2 to n
                            ActLen = .LengthSegmentEndElevFeet(j) - .LengthSegmentEndElevFeet(j - 1)
                        End If

                        If Math.Abs(ActLen) > 1.001 * .LengthSegmentLengthFeet(j) Then

                            If Not t Then
                                'add blank line before first section of warnings
                                CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)

                                t = True
                            End If

                            'modified text message 10/30/13
                            FORMOutput.LST_GeneralWarnings.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") &
                             "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS,
                                                                             "Pipe xxxx segment length yyyy is shorter than the elevation change.",
                                                                             .NumberAndName(False, 1, True),
                                                                             ToSTR(j), "", ""))

                            FORMOutput.WarningLevel = 2
                        End If

                    Next 'pipe seg
                End If
            End With
        Next 'pipe

    End Sub

End Module
