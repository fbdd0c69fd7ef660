' Exposes the cost, link, geometry, elevation, heat and output values of a pipe, mostly as thin
' wrappers over mvar fields. Indexed accessors are 1-based and check the matching count field, so
' an index outside the range is ignored on set and returns the type's default (0 or Nothing) on
' get. Setters for dimensions, units, roughness, bulk modulus and loss strings store the value and
' then call a recalculation routine such as IDChange, CalcPipeArea, DuctSizeChange, SetPipeElevs,
' SetPipeLength, RoughnessChange or UpdateWavespeed. Many of these calls run only when UnitsExist
' accepts the stored units, so a value set before its units is recalculated once the units setter
' runs. Size accessors return either the input or the solver figures depending on a diaChangeEnum
' argument, and Option Compare Text makes every string "=" in the file case-insensitive.
Option Compare Text
#Region "Imports"
Imports DevExpress.XtraEditors.Controls
Imports PDS
Imports Northwoods.Go
Imports Northwoods.Go.Draw

#End Region

Partial Friend Class CPipe

#Region "Properties"
    ''' <summary>
    ''' Resolves the pipe index whose sizing this pipe follows, or -1. For a fixed-dependent pipe it
    ''' follows LinkData one step: if the linked pipe itself links onward (LinkData &gt; 0) that
    ''' further tag is used, otherwise the linked pipe's own Number. For example, if this pipe links
    ''' to tag 5 and pipe 5 has LinkData 8, the result is the index of pipe 8. For a
    ''' fixed-independent pipe its own LinkData is used directly.
    ''' </summary>
    ReadOnly Property GetUltimateLinkPipeIndex(Optional ByVal AllowLinkBasis As Boolean = False) As Integer
        Get
            ' When EXE_Mode is set, a runtime error inside the getter is skipped and execution
            ' continues with the next statement.
            If EXE_Mode Then On Error Resume Next
            Dim i As Integer
            Dim tmpPipeIndex As Integer
            Dim tmpLinkData As Integer

            Select Case mvarOptimizeFlag
                Case optobjOptimizeFlagEnum.optobjFixedIndependent
                    tmpLinkData = LinkData
                Case optobjOptimizeFlagEnum.optobjFixedDependent
                    tmpLinkData = LinkData
                    tmpPipeIndex = PipeIndexFromTag(tmpLinkData)
                    If tmpPipeIndex > 0 Then
                        If PipeObj(tmpPipeIndex).LinkData > 0 Then
                            tmpLinkData = PipeObj(tmpPipeIndex).LinkData
                        ElseIf PipeObj(tmpPipeIndex).LinkData = -1 Then
                            tmpLinkData = PipeObj(tmpPipeIndex).Number
                        Else
                            tmpLinkData = PipeObj(tmpPipeIndex).Number
                        End If
                    Else
                        tmpLinkData = -1
                    End If
                ' These flags, and any flag not listed, never follow a link through tmpLinkData.
                Case optobjOptimizeFlagEnum.optobjAdverseSizeFixedLen, optobjOptimizeFlagEnum.optobjMinCostConstrained
                    tmpLinkData = -1
                Case Else
                    tmpLinkData = -1
            End Select

            ' A positive tag is turned into an array index; a tag that PipeIndexFromTag cannot
            ' place gives -1.
            If tmpLinkData > 0 Then
                tmpPipeIndex = PipeIndexFromTag(tmpLinkData)
                If tmpPipeIndex > 0 Then
                    i = tmpPipeIndex
                Else
                    i = -1
                End If
            ElseIf AllowLinkBasis And LinkData = -1 Then
                i = PipeIndexFromTag(mvarNumber)
            Else
                i = -1
            End If

            GetUltimateLinkPipeIndex = i

        End Get
    End Property

    ''' <summary>
    ''' True only for the two fixed-dependent flags; every other flag, listed or not, gives False.
    ''' </summary>
    ReadOnly Property IsPipeDiscreteOrDependent() As Boolean
        Get
            Select Case mvarOptimizeFlag
                Case optobjOptimizeFlagEnum.optobjFixedDependent, optobjOptimizeFlagEnum.optobjNonlinearFixedDependent
                    IsPipeDiscreteOrDependent = True
                Case optobjOptimizeFlagEnum.optobjAdverseSizeFixedLen, optobjOptimizeFlagEnum.optobjMinCostConstrained, optobjOptimizeFlagEnum.optobjNonlinearFixedLength
                    IsPipeDiscreteOrDependent = False
                Case Else
                    IsPipeDiscreteOrDependent = False
            End Select
        End Get
    End Property

    Property LinkData() As Integer
        Get
            LinkData = mvarLinkData
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            ' Assigns only on a change; with EXE_Mode set, errors in the setter are skipped.
            If mvarLinkData <> Value Then mvarLinkData = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored tab-separated list with each tab turned into ", ", so
    ''' "A&lt;tab&gt;B" reads back as "A, B". An index outside 1 to mvarNumCostTypeAmounts returns
    ''' Nothing.
    ''' </summary>
    Property CostTypeDBDesc(Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            Dim outstr As String
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                outstr = mvarCostTypeDBDesc(Index)
                CostTypeDBDesc = ReplaceStringWithString(outstr, vbTab, ", ", False)
            End If
        End Get
        Set(ByVal Value As String)
            ' The setter adds Value to the list for this slot unless it is already there, so
            ' repeated sets never store duplicates.
            If EXE_Mode Then On Error Resume Next
            Dim tstr As String
            Dim outint As Integer
            Dim foundstr As Boolean
            Dim cnt As Integer, tlen As Integer

            If Index > 0 And Index <= mvarNumCostTypeAmounts Then

                cnt = 0
                tlen = Len(mvarCostTypeDBDesc(Index))
                foundstr = False

                ' The loop ends only when GetStringData moves cnt forward through the stored text;
                ' it stops early on the first token equal to Value. Under Option Compare Text that
                ' match ignores case.
                Do While Not foundstr And cnt < tlen
                    GetStringData(mvarCostTypeDBDesc(Index), cnt, sepTypeEnum.sepCommaOrTab, tstr, outint, True)

                    If tstr = Value Then foundstr = True
                Loop

                If Not foundstr Then
                    ' An empty slot takes Value alone; otherwise Value is appended after a tab, so
                    ' "A" plus "B" becomes "A<tab>B".
                    If tlen = 0 Then
                        mvarCostTypeDBDesc(Index) = Value
                    Else
                        mvarCostTypeDBDesc(Index) = mvarCostTypeDBDesc(Index) & vbTab & Value
                    End If
                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Works the same way as CostTypeDBDesc, but on the add-loss list bounded by
    ''' mvarNumAddLossCostTypeAmounts.
    ''' </summary>
    Property AddLossCostTypeDBDesc(Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            Dim outstr As String
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                outstr = mvarAddLossCostTypeDBDesc(Index)
                AddLossCostTypeDBDesc = ReplaceStringWithString(outstr, vbTab, ", ", False)
            End If
        End Get
        Set(ByVal Value As String)
            If EXE_Mode Then On Error Resume Next
            Dim tstr As String
            Dim outint As Integer
            Dim foundstr As Boolean
            Dim cnt As Integer, tlen As Integer

            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then

                cnt = 0
                tlen = Len(mvarAddLossCostTypeDBDesc(Index))
                foundstr = False

                Do While Not foundstr And cnt < tlen
                    GetStringData(mvarAddLossCostTypeDBDesc(Index), cnt, sepTypeEnum.sepCommaOrTab, tstr, outint, True)

                    If tstr = Value Then foundstr = True
                Loop

                If Not foundstr Then
                    If tlen = 0 Then
                        mvarAddLossCostTypeDBDesc(Index) = Value
                    Else
                        mvarAddLossCostTypeDBDesc(Index) = mvarAddLossCostTypeDBDesc(Index) & vbTab & Value
                    End If
                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Picks the pipe or add-loss count; any other object type falls through and returns 0.
    ''' </summary>
    ReadOnly Property NumCostTypeAmounts(Optional LocalPipeCostType As objtypesEnum = objtypesEnum.objtypePipe) As Integer
        Get
            Select Case LocalPipeCostType
                Case objtypesEnum.objtypePipe
                    NumCostTypeAmounts = mvarNumCostTypeAmounts
                Case objtypesEnum.objtypeAddLoss
                    NumCostTypeAmounts = mvarNumAddLossCostTypeAmounts
            End Select
        End Get
    End Property

    ReadOnly Property NumCostDBsUsed() As Integer
        Get
            NumCostDBsUsed = mvarNumCostDBsUsed
        End Get
    End Property

    ReadOnly Property NumCostMults() As Integer
        Get
            NumCostMults = mvarNumCostMults
        End Get
    End Property

    Property Losses() As Single
        Get
            Losses = mvarLosses
        End Get
        Set(ByVal Value As Single)
            mvarLosses = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes outside 1 to mvarNumAddLossCostTypeAmounts are dropped silently, and reads there
    ''' return 0.
    ''' </summary>
    Property AddLossCostType(Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                AddLossCostType = mvarAddLossCostType(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                mvarAddLossCostType(Index) = Value
            End If
        End Set
    End Property

    Property CostType(Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                CostType = mvarCostType(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostType(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the amount in the first slot whose cost type equals LocalCostType, scanning the pipe
    ''' or add-loss arrays. It returns 0 when no slot matches or when the object type is neither of
    ''' the two.
    ''' </summary>
    ReadOnly Property GetCostForType(LocalCostType As optobjCostTypeEnum, Optional LocalPipeCostType As objtypesEnum = objtypesEnum.objtypePipe) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim nn As Integer, tmpCost As Single
            tmpCost = 0
            Select Case LocalPipeCostType
                Case objtypesEnum.objtypePipe
                    For nn = 1 To mvarNumCostTypeAmounts
                        If mvarCostType(nn) = LocalCostType Then
                            tmpCost = mvarCostTypeAmount(nn)
                            Exit For
                        End If
                    Next nn
                Case objtypesEnum.objtypeAddLoss
                    For nn = 1 To mvarNumAddLossCostTypeAmounts
                        If mvarAddLossCostType(nn) = LocalCostType Then
                            tmpCost = mvarAddLossCostTypeAmount(nn)
                            Exit For
                        End If
                    Next nn
            End Select

            If tmpCost > GetSpecialOutputFlags(0, True) Then
                GetCostForType = tmpCost
            Else
                GetCostForType = tmpCost
            End If

        End Get
    End Property
    ''' <summary>
    ''' The raw string is stored first and then handed to mvarAddLossObj to parse, and only after
    ''' that is the additional-loss K updated with diaInput.
    ''' </summary>
    Property PipeLossString() As String
        Get
            PipeLossString = mvarPipeLossString
        End Get
        Set(ByVal Value As String)

            mvarPipeLossString = Value

            mvarAddLossObj.ParseLossString(mvarPipeLossString, False)
            UpdateAdditionalLossK(diaChangeEnum.diaInput)

        End Set
    End Property
    ''' <summary>
    ''' A negative percentage turns partial-full support off; zero or more turns it on.
    ''' </summary>
    Property PartialFullPct() As Single
        Get
            PartialFullPct = mvarPartialFullPct
        End Get
        Set(ByVal Value As Single)
            mvarPartialFullPct = Value
            If mvarPartialFullPct >= 0.0# Then
                SupportsPartiallyFull = True
            Else
                SupportsPartiallyFull = False
            End If

            ' The shared check runs only when this pipe's flag differs from
            ' PipesSupportPartiallyFull.
            If SupportsPartiallyFull <> PipesSupportPartiallyFull Then
                CheckPipesSupportPartiallyFull()
            End If
        End Set
    End Property

    ReadOnly Property AddLossObj() As CPipeAddLoss
        Get
            AddLossObj = mvarAddLossObj
        End Get
    End Property
    Property PipeSizeRangeName() As String
        Get
            PipeSizeRangeName = mvarPipeSizeRangeName
        End Get
        Set(ByVal Value As String)
            ' Setting the same name again returns at once.
            If mvarPipeSizeRangeName = Value Then
                Exit Property
            Else

                mvarPipeSizeRangeName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Slot 0 holds a running total. On every set it is rebuilt from slots 1 to
    ''' mvarNumCostTypeAmounts, adding only amounts above the value of GetSpecialOutputFlags(0,
    ''' True). For example, amounts 100 and 50 give a total of 150 when both exceed that threshold.
    ''' </summary>
    Property CostTypeAmount(Index As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                CostTypeAmount = mvarCostTypeAmount(Index)
            End If
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumCostTypeAmounts Then
                mvarCostTypeAmount(Index) = Value
            End If

            ' The total is rebuilt even when Index was out of range and nothing was stored.
            Dim i As Integer
            mvarCostTypeAmount(0) = 0
            For i = 1 To mvarNumCostTypeAmounts
                If mvarCostTypeAmount(i) > GetSpecialOutputFlags(0, True) Then
                    mvarCostTypeAmount(0) = mvarCostTypeAmount(0) + mvarCostTypeAmount(i)
                End If
            Next i
        End Set
    End Property

    ''' <summary>
    ''' Keeps slot 0 as the total of the add-loss amounts above the GetSpecialOutputFlags(0, True)
    ''' threshold, in the same way as CostTypeAmount.
    ''' </summary>
    Property AddLossCostTypeAmount(Index As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                AddLossCostTypeAmount = mvarAddLossCostTypeAmount(Index)
            End If
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumAddLossCostTypeAmounts Then
                mvarAddLossCostTypeAmount(Index) = Value
            End If

            Dim i As Integer
            mvarAddLossCostTypeAmount(0) = 0
            For i = 1 To mvarNumAddLossCostTypeAmounts
                If mvarAddLossCostTypeAmount(i) > GetSpecialOutputFlags(0, True) Then
                    mvarAddLossCostTypeAmount(0) = mvarAddLossCostTypeAmount(0) + mvarAddLossCostTypeAmount(i)
                End If
            Next i
        End Set
    End Property

    ''' <summary>
    ''' Returns the 1-based position of the first constraint with this name, compared without regard
    ''' to case, or 0 when there is none.
    ''' </summary>
    ReadOnly Property GetConstraintIndexForPipe(ConstraintName As String) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            Dim i As Integer
            GetConstraintIndexForPipe = 0
            For i = 1 To mvarNumConstraints
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForPipe = i
                    Exit For
                End If
            Next i

        End Get
    End Property

    ''' <summary>
    ''' The label offset is relative to XCenter. When VRLabelX is at or below -999990 the offset is
    ''' ignored and the label sits on XCenter itself.
    ''' </summary>
    ReadOnly Property AbsoluteLabelX_VR() As Single
        Get
            If VRLabelX > -999990# Then
                AbsoluteLabelX_VR = VRLabelX + XCenter
            Else
                AbsoluteLabelX_VR = XCenter
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule on the Y axis: an offset at or below -999990 leaves the label at YCenter.
    ''' </summary>
    ReadOnly Property AbsoluteLabelY_VR() As Single
        Get
            If VRLabelY > -999990# Then
                AbsoluteLabelY_VR = VRLabelY + YCenter
            Else
                AbsoluteLabelY_VR = YCenter
            End If
        End Get
    End Property

    ''' <summary>
    ''' Turns the stored offset into an absolute position by adding the pipe's center, with no check
    ''' on the offset value.
    ''' </summary>
    ReadOnly Property AbsoluteLabelX() As Single
        Get
            AbsoluteLabelX = LabelX + XCenter
        End Get
    End Property

    ReadOnly Property AbsoluteLabelY() As Single
        Get
            AbsoluteLabelY = LabelY + YCenter
        End Get
    End Property

    ''' <summary>
    ''' An unchanged value returns before UpdateWavespeed, so the wave speed is recalculated only on
    ''' a real change.
    ''' </summary>
    Property bulkMod() As Single
        Get
            bulkMod = mvarbulkMod
        End Get
        Set(ByVal Value As Single)
            If mvarbulkMod = Value Then Exit Property

            mvarbulkMod = Value

            UpdateWavespeed()
        End Set
    End Property
    ''' <summary>
    ''' The area is recalculated from the input side only when the geometry code changes.
    ''' </summary>
    Property Geometry() As Integer
        Get
            Geometry = mvarGeometry
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            If mvarGeometry <> Value Then
                mvarGeometry = Value
                CalcPipeArea(diaChangeEnum.diaInput, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 for an index outside 1 to mvarNumMDParameters.
    ''' </summary>
    ReadOnly Property MDParam(Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumMDParameters Then MDParam = mvarMDParameters(Index)
        End Get
    End Property
    ''' <summary>
    ''' Zero and negative values are stored as 0. A recalculation follows only when the units are
    ''' recognised, going through DuctSizeChange for geometry 4 and CalcPipeArea otherwise. If the
    ''' units are unknown, the value waits until NonCylinderDimension1Units is set.
    ''' </summary>
    Property NonCylinderDimension1() As Single
        Get
            NonCylinderDimension1 = mvarNonCylinderDimension1
        End Get
        Set(ByVal Value As Single)
            If mvarNonCylinderDimension1 = Value Then
                Exit Property
            Else

                If Value > 0.0# Then
                    mvarNonCylinderDimension1 = Value
                Else
                    mvarNonCylinderDimension1 = 0.0#
                End If

                If UnitsExist(mvarNonCylinderDimension1Units) = True Then
                    Select Case Geometry
                        Case 4
                            DuctSizeChange()
                        Case Else
                            CalcPipeArea(diaChangeEnum.diaInput, False)
                    End Select

                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clamps and recalculates like NonCylinderDimension1, but checks the units of the second
    ''' dimension.
    ''' </summary>
    Property NonCylinderDimension2() As Single
        Get
            NonCylinderDimension2 = mvarNonCylinderDimension2
        End Get
        Set(ByVal Value As Single)
            If mvarNonCylinderDimension2 = Value Then
                Exit Property
            Else
                If Value > 0.0# Then
                    mvarNonCylinderDimension2 = Value
                Else
                    mvarNonCylinderDimension2 = 0.0#
                End If

                If UnitsExist(mvarNonCylinderDimension2Units) = True Then
                    Select Case Geometry
                        Case 4
                            DuctSizeChange()
                        Case Else
                            CalcPipeArea(diaChangeEnum.diaInput, False)
                    End Select

                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Changing these units triggers the same geometry-dependent recalculation, so a dimension
    ''' entered before its units takes effect here.
    ''' </summary>
    Property NonCylinderDimension1Units() As String
        Get
            NonCylinderDimension1Units = mvarNonCylinderDimension1Units
        End Get
        Set(ByVal Value As String)

            If mvarNonCylinderDimension1Units = Value Then
                Exit Property
            Else
                mvarNonCylinderDimension1Units = Value
                If UnitsExist(mvarNonCylinderDimension1Units) = True Then
                    Select Case Geometry
                        Case 4
                            DuctSizeChange()
                        Case Else
                            CalcPipeArea(diaChangeEnum.diaInput, False)
                    End Select
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Counterpart for the second dimension's units, with the same geometry-4 branch.
    ''' </summary>
    Property NonCylinderDimension2Units() As String
        Get
            NonCylinderDimension2Units = mvarNonCylinderDimension2Units
        End Get
        Set(ByVal Value As String)

            If mvarNonCylinderDimension2Units = Value Then
                Exit Property
            Else
                mvarNonCylinderDimension2Units = Value
                If UnitsExist(mvarNonCylinderDimension2Units) = True Then
                    Select Case Geometry
                        Case 4
                            DuctSizeChange()
                        Case Else
                            CalcPipeArea(diaChangeEnum.diaInput, False)
                    End Select
                End If
            End If

        End Set
    End Property

    ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    Property PipeHeatFlux() As Single
        Get
            PipeHeatFlux = mvarPipeHeatFlux
        End Get
        Set(ByVal Value As Single)
            mvarPipeHeatFlux = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only view; no setter in this class assigns mvarPipeHeatFluxWithConvection.
    ''' </summary>
    ReadOnly Property PipeHeatFluxWithConvection() As Single
        Get
            PipeHeatFluxWithConvection = mvarPipeHeatFluxWithConvection
        End Get
    End Property
    Property PipeHeatRate() As Single
        Get
            PipeHeatRate = mvarPipeHeatRate


        End Get
        Set(ByVal Value As Single)
            mvarPipeHeatRate = Value
        End Set
    End Property

    Property PipeWallHT() As CPipeWallHT
        Get
            If EXE_Mode Then On Error Resume Next
            PipeWallHT = mvarPipeWallHT
        End Get
        Set(ByVal Value As CPipeWallHT)
            If EXE_Mode Then On Error Resume Next
            mvarPipeWallHT = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is copied into SpecialConditionSolver as well, so both stay equal after each set.
    ''' </summary>
    Property SpecialCondition() As Integer
        Get
            SpecialCondition = mvarSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarSpecialCondition = Value
            SpecialConditionSolver = mvarSpecialCondition
        End Set
    End Property
    ''' <summary>
    ''' Pushes the new units into mvarHTResistance entries 2 to 5; entry 1 is not changed.
    ''' </summary>
    Property ThicknessUnits() As String
        Get
            ThicknessUnits = mvarThicknessUnits
        End Get
        Set(ByVal Value As String)
            Dim i As Integer

            mvarThicknessUnits = Value
            For i = 2 To 5
                mvarHTResistance(i).ThicknessUnits = mvarThicknessUnits
            Next
        End Set
    End Property

    ''' <summary>
    ''' Index is not range-checked here. A stored value above NSections is replaced by -1, so with
    ''' NSections 20 a request for 25 becomes -1.
    ''' </summary>
    Property TransientOutputSectionsUser(Index As Integer) As Integer
        Get
            TransientOutputSectionsUser = mvarTransientOutputSectionsUser(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarTransientOutputSectionsUser(Index) = Value
            If mvarTransientOutputSectionsUser(Index) > NSections Then
                mvarTransientOutputSectionsUser(Index) = -1
            End If
        End Set
    End Property
    ''' <summary>
    ''' The value in feet is refreshed only when the units are recognised: elevation 10 with a
    ''' factor f gives 10*f. With unknown units, BeginElevFeet keeps its previous value.
    ''' </summary>
    Property BeginElevation() As Single
        Get
            BeginElevation = mvarBeginElevation
        End Get
        Set(ByVal Value As Single)

            If Value = mvarBeginElevation Then Exit Property

            mvarBeginElevation = Value
            If UnitsExist(mvarElevationUnits) Then
                mvarBeginElevationFeet = Convert_To_Feet(mvarElevationUnits) * mvarBeginElevation
            End If

        End Set
    End Property

    ReadOnly Property BeginElevFeet() As Single
        Get
            BeginElevFeet = mvarBeginElevationFeet
        End Get
    End Property

    ReadOnly Property GetNumErrorArray() As Integer
        Get
            GetNumErrorArray = mvarNumErrorArray
        End Get
    End Property

    ''' <summary>
    ''' An index outside 1 to mvarNumErrorArray returns Nothing.
    ''' </summary>
    ReadOnly Property GetErrorArray(Index As Integer) As String
        Get
            If Index > 0 And Index <= mvarNumErrorArray Then
                GetErrorArray = mvarErrorArray(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The comparison runs through the getter and ignores case. An empty value is stored as "None",
    ''' and SetPipeElevs then recomputes the elevations.
    ''' </summary>
    Property ElevationUnits() As String
        Get
            ElevationUnits = mvarElevationUnits
        End Get
        Set(ByVal Value As String)
            If ElevationUnits = Value Then Exit Property

            If Not (Value = "") Then
                mvarElevationUnits = Value
            Else
                mvarElevationUnits = "None"
            End If

            SetPipeElevs()
        End Set
    End Property

    ReadOnly Property NumLengthSegments() As Integer
        Get
            NumLengthSegments = mvarNumLengthSegments
        End Get
    End Property


    ''' <summary>
    ''' Lengths are in the pipe's length units; LengthSegmentLengthFeet gives the feet copy.
    ''' </summary>
    ReadOnly Property LengthSegmentLength(Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumLengthSegments Then
                LengthSegmentLength = mvarLengthSegmentLength(Index)
            End If
        End Get
    End Property

    ReadOnly Property LengthSegmentEndElev(Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumLengthSegments Then
                LengthSegmentEndElev = mvarLengthSegmentEndElev(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Index 0 gives the pipe's begin elevation, so indexes 0 to mvarNumLengthSegments cover every
    ''' segment boundary in feet.
    ''' </summary>
    ReadOnly Property LengthSegmentEndElevFeet(Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumLengthSegments Then
                LengthSegmentEndElevFeet = mvarLengthSegmentEndElevFeet(Index)
            ElseIf Index = 0 Then
                LengthSegmentEndElevFeet = BeginElevFeet
            End If
        End Get
    End Property
    ReadOnly Property LengthSegmentLengthFeet(Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumLengthSegments Then
                LengthSegmentLengthFeet = mvarLengthSegmentLengthFeet(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Converted from the stored feet total on each read. It returns 0 when UnitsExist rejects the
    ''' length units.
    ''' </summary>
    ReadOnly Property LengthTotal() As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If UnitsExist(mvarLengthUnits) Then
                LengthTotal = mvarLengthTotalFeet * Convert_From_Feet(mvarLengthUnits)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Location 1 means the inlet; any other value, such as 0 or 2, reads or writes the outlet.
    ''' </summary>
    Property OutputTemperatureStag(Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                OutputTemperatureStag = mvarPipeTempInlet
            Else
                OutputTemperatureStag = mvarPipeTempOutlet
            End If
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                mvarPipeTempInlet = Value
            Else
                mvarPipeTempOutlet = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Location 1 is stored as the inlet pressure and any other value as the outlet pressure.
    ''' </summary>
    Property OutputPressureStag(Location As Integer) As Double
        Get
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                OutputPressureStag = mvarPipePressureInlet
            Else
                OutputPressureStag = mvarPipePressureOutlet
            End If
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error Resume Next
            If Location = 1 Then
                mvarPipePressureInlet = Value
            Else
                mvarPipePressureOutlet = Value
            End If
            If Location = 1 Then
                mvarPipeTempInletStatic = mvarPipePressureInlet
            Else
                mvarPipeTempOutletStatic = mvarPipePressureOutlet
            End If

        End Set
    End Property

    ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range indexes return an empty string rather than Nothing.
    ''' </summary>
    ReadOnly Property ConstraintName(Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next

            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property

    ReadOnly Property AmbientTemperatureDegR() As Single
        Get
            AmbientTemperatureDegR = mvarAmbientTemperatureDegR
        End Get
    End Property
    ReadOnly Property AmbientConvectionCoef() As Single
        Get
            AmbientConvectionCoef = mvarAmbientConvectionCoef
        End Get
    End Property
    ReadOnly Property Coil_D_Ratio() As Single
        Get
            Coil_D_Ratio = mvarCoil_D_Ratio
        End Get
    End Property

    ''' <summary>
    ''' Input views always return the stored roughness value mvareps. Solver views prefer epsSolver
    ''' when it is positive, so an epsSolver of 0 falls back to mvareps.
    ''' </summary>
    ReadOnly Property eps(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    eps = mvareps
                Case Else
                    If epsSolver > 0.0# Then
                        eps = epsSolver
                    Else
                        eps = mvareps
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The cast to GoStroke throws InvalidCastException if RealLink is some other kind of
    ''' Northwoods link.
    ''' </summary>
    ReadOnly Property NumVerticies() As Integer
        Get
            NumVerticies = (CType(mGoPipe.RealLink, GoStroke)).PointsCount
        End Get
    End Property

    ''' <summary>
    ''' The reduced cases shrink the area by the square of the scaling factor, because area scales
    ''' with diameter squared. With ScalingFactor 10 and mvarArea 2, the result is 2*0.9^2 = 1.62.
    ''' Internal insulation takes precedence over scaling.
    ''' </summary>
    ReadOnly Property Area(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput
                    Area = mvarArea
                Case diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        Area = ReducedAreaForInternalInsulation(diaChangeEnum.diaInput, False)
                    ElseIf ScalingFactor(diaChangeEnum.diaInput) > 0.0# Then
                        Area = mvarArea * ((100.0# - ScalingFactor(diaChangeEnum.diaInput)) / 100.0#) ^ 2.0#
                    Else
                        Area = mvarArea
                    End If
                Case diaChangeEnum.diaSolver
                    Area = mvarSolverAreaSqFt
                Case diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        Area = mvarSolverAreaSqFtReduced
                    ElseIf ScalingFactor(diaChangeType) > 0.0# Then
                        Area = mvarSolverAreaSqFt * ((100.0# - ScalingFactor(diaChangeType)) / 100.0#) ^ 2.0#
                    Else
                        Area = mvarSolverAreaSqFt
                    End If
            End Select

            'Total area over all parallel pipes
            Area = Area * mvarNumParallelPipes
        End Get
    End Property
    ReadOnly Property LengthTotalFeet() As Single
        Get
            LengthTotalFeet = mvarLengthTotalFeet
        End Get
    End Property
    ''' <summary>
    ''' Reduced diameters scale linearly, so 0.5 ft with ScalingFactor 10 becomes 0.45 ft. Internal
    ''' insulation is checked first, and unlike Area the result is not multiplied by the number of
    ''' parallel pipes.
    ''' </summary>
    ReadOnly Property IDFeet(Optional diaChangeType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput
                    IDFeet = mvarIDFeet
                Case diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        IDFeet = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, False)
                    ElseIf ScalingFactor(diaChangeEnum.diaInput) > 0.0# Then
                        IDFeet = mvarIDFeet * ((100.0# - ScalingFactor(diaChangeEnum.diaInput)) / 100.0#)
                    Else
                        IDFeet = mvarIDFeet
                    End If
                Case diaChangeEnum.diaSolver
                    IDFeet = mvarSolverIDFeet
                Case diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        IDFeet = mvarSolverIDFeetReduced
                    ElseIf ScalingFactor(diaChangeType) > 0.0# Then
                        IDFeet = mvarSolverIDFeet * ((100.0# - ScalingFactor(diaChangeType)) / 100.0#)
                    Else
                        IDFeet = mvarSolverIDFeet
                    End If
            End Select
        End Get
    End Property
    Property ID() As Single
        Get
            ID = mvarID

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next

            ' Assigning the same value skips IDChange. Zero or negative input is stored as 0.
            If mvarID = Value Then
                Exit Property
            Else
                If Value > 0.0# Then
                    mvarID = Value
                Else
                    mvarID = 0.0#
                End If

                IDChange()

            End If

        End Set
    End Property

    Property IDUnits() As String
        Get
            IDUnits = mvarIDUnits
        End Get
        Set(ByVal Value As String)

            If EXE_Mode Then On Error Resume Next

            If mvarIDUnits = Value Then

            Else
                mvarIDUnits = Value

            End If

            ' IDChange runs whenever the units are recognised, even if they are unchanged.
            If UnitsExist(mvarIDUnits) Then IDChange()

        End Set
    End Property
    ''' <summary>
    ''' No validation is done; the value drives GetUltimateLinkPipeIndex and
    ''' IsPipeDiscreteOrDependent.
    ''' </summary>
    Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value

        End Set
    End Property
    Property LengthUnits() As String
        Get
            LengthUnits = mvarLengthUnits
        End Get
        Set(ByVal Value As String)
            If EXE_Mode Then On Error Resume Next

            ' Whitespace is trimmed before storing. Empty elevation units are defaulted to "None"
            ' here as well, and SetPipeLength runs only for recognised units.
            mvarLengthUnits = Trim(Value)
            If mvarElevationUnits = "" Then mvarElevationUnits = "None"
            If UnitsExist(mvarLengthUnits) = True Then SetPipeLength()
        End Set
    End Property
    Property Roughness() As Single
        Get
            Roughness = mvarRoughness
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            ' The solver copy is set along with the input value before RoughnessChange runs, so
            ' both start out equal after each change.
            If mvarRoughness = Value Then Exit Property
            mvarRoughness = Value
            mvarSolverRoughness = mvarRoughness
            RoughnessChange()
        End Set
    End Property
#End Region

End Class
