Option Compare Text

#Region "      ****  CPipe Class --- File IO Routines & ModelManager Functions  ****"

Imports System.Math 'ABS
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GlobalMod.vbCsngMaxC
Imports GlobalMod.basFileIOAFT
Imports GlobalMod.diaChangeEnum
Imports GlobalMod.FileDialogType
Imports GlobalMod.appNumbers
Imports FileIOAFTMod.fileioaft
Imports FileIOAFTMod.fileioaftApp
Imports GDModule.gdrawFileIntfc

Partial Friend Class CPipe

#Region "Read AFT Pipe Data File"

    ''' <summary>
    ''' Rebuilds a pipe from one serialized record by reading its fields strictly in file order,
    ''' with TextLine as the running character position shared with the nested CViscosityModel and
    ''' CHTResistance parsers. OrigFileAppNum and OrigFileVer select compatibility paths for older
    ''' files: twips coordinates, material names, add-loss strings, design-alert indexes and the
    ''' older heat-transfer layout. The later optional sections are read only while ErrCode, which
    ''' holds the result of the latest read, is still zero, so a file that ends early keeps the
    ''' existing values for those fields. LoadFlag is True during the reads and is restored to the
    ''' caller's value after the derived area, roughness and heat-transfer data are recalculated.
    ''' </summary>
    Public Sub ParseData(ByRef DataString As String, Optional ByRef OrigFileAppNum As GlobalMod.appNumbers = GlobalMod.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0)
        ' In EXE_Mode a runtime error skips to the next statement, so one bad field does not stop
        ' the rest of the record from loading.
        If EXE_Mode = True Then On Error Resume Next

        Dim ErrCode As Integer, sCount As Integer, LoadFlagSave As Boolean, TempLongConv As Integer
        Dim TextLine As Integer, NumSeg As Integer, NumCnst As Integer, ReadFromVertex As Integer
        Dim i As Integer, ReadFromSign As Integer
        Dim ReadIt, IsOldAFT As Boolean
        'Backward compatibility flag
        Dim tmng_IsOKplus2T As Boolean
        Dim X As Single, Y As Single, LengthSegment As Single, ElevChangeSegment As Single
        Dim Indx As Integer, LongData As Integer, CostMultPointer As Integer
        Dim Text As String

        ' The caller's LoadFlag is saved here and put back as the last step, so nesting this parse
        ' inside another load does not clear the outer flag.
        LoadFlagSave = LoadFlag
        LoadFlag = True
        tmng_IsOKplus2T = False
        TextLine = 1
        NumSeg = 0
        ReadFromVertex = 0
        IsOldAFT = False
        ' Files from Fathom or Mercury up to version 7, or from Arrow, Impulse or Titan up to
        ' version 4, are the old format, which stores workspace positions in twips. For example, a
        ' Fathom file at version 7 sets the flag, but one at version 8 does not.
        If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7 Or OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 4 Or OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4 Or OrigFileAppNum = appNumbers.appNumberMercury And OrigFileVer <= 7 Or OrigFileAppNum = appNumbers.appNumberTitan And OrigFileVer <= 4) Then IsOldAFT = True

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, mvarNumber, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, mvarName, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, LengthUnits, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, ElevationUnits, ErrCode)
        ' A record with no elevation units falls back to the length units, so elevations always
        ' have a unit.
        If EmptyString(ElevationUnits) Then ElevationUnits = LengthUnits
        Call GetSingleData(DataString, TextLine, ReadFromVertex, BeginElevation, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        ' Old segments are cleared first so the list holds only the NumSeg length and
        ' elevation-change pairs read below.
        Call ClearAllLengthSegments()
        For sCount = 1 To NumSeg
            Call GetSingleData(DataString, TextLine, ReadFromVertex, LengthSegment, ErrCode)
            Call GetSingleData(DataString, TextLine, ReadFromVertex, ElevChangeSegment, ErrCode)
            Call AddLengthSegment(LengthSegment, ElevChangeSegment)
        Next sCount
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, VertexType, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumCnst, ErrCode)
        ' The actual-coordinate arrays are sized before the vertex loop because each vertex may
        ' fill its slot, from 0 to NumCnst - 1.
        ReDim mvarXactual(NumCnst), mvarYactual(NumCnst), mvarZactual(NumCnst)
        For sCount = 0 To NumCnst - 1
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            Call GetSingleData(DataString, TextLine, ReadFromVertex, Y, ErrCode)
            ' Old-format vertices are in twips and are converted to pixels before they are added
            ' to the drawn stroke.
            If IsOldAFT Then
                X = TwipsToPixelsX(X)
                Y = TwipsToPixelsY(Y)
            End If
            CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(X, Y)
            Call GetSingleData(DataString, TextLine, ReadFromVertex, mvarZ(sCount), ErrCode)
            ' Only vertex type 1 stores three extra actual-coordinate values per vertex; with any
            ' other type, reading them would shift every later field.
            If VertexType = 1 Then
                Call GetSingleData(DataString, TextLine, ReadFromVertex, mvarXactual(sCount), ErrCode)
                Call GetSingleData(DataString, TextLine, ReadFromVertex, mvarYactual(sCount), ErrCode)
                Call GetSingleData(DataString, TextLine, ReadFromVertex, mvarZactual(sCount), ErrCode)
            End If
        Next sCount
        Call GetStringData(DataString, TextLine, ReadFromVertex, ActualXYZUnits, ErrCode)

        Call GetBooleanData(DataString, TextLine, ReadFromVertex, Defined, ErrCode)
        Call GetBooleanData(DataString, TextLine, ReadFromVertex, Locked, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, UpstreamJctLabel, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, DownstreamJctLabel, ErrCode)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, ID, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, IDUnits, ErrCode)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, NonCylinderDimension1, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, NonCylinderDimension1Units, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, NonCylinderDimension2, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, NonCylinderDimension2Units, ErrCode)

        Call GetStringData(DataString, TextLine, ReadFromVertex, RoughnessDB, ErrCode)
        ' NumSeg is reused here as a temporary integer to carry the roughness type.
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        RoughnessType = NumSeg
        Call GetSingleData(DataString, TextLine, ReadFromVertex, Roughness, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, RoughnessUnits, ErrCode)

        mvarViscosityData = Nothing
        ' A fresh viscosity model reads its own fields from the same string, starting at TextLine,
        ' and the reads below continue from where it leaves TextLine.
        mvarViscosityData = New CViscosityModel
        Call mvarViscosityData.ParseData(DataString, TextLine)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, Geometry, ErrCode)

        Call GetStringData(DataString, TextLine, ReadFromVertex, Material, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, Size, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, MaterialType, ErrCode)
        ' Option Compare Text makes these tests case-insensitive. For example, Steel with type 40S
        ' becomes Stainless Steel, while XS keeps Steel because its first letter is X. A
        ' one-character type never switches.
        If Material = "Steel" And Len(MaterialType) > 1 Then
            If Right(MaterialType, 1) = "S" And Left(MaterialType, 1) <> "X" Then Material = "Stainless Steel"
        End If
        If IsOldAFT Then
            Call ConvertOldAFTMaterial(Material, Size, MaterialType)
        Else
            ' For files from Fathom 8, or current files when the running app reports number 1 and
            ' version 8, an ANSI stainless type without a trailing S gets S appended. This happens
            ' only when the type as read is not in the pipe database. For example, 40 becomes 40S
            ' if that combination is not found.
            If Material = "Stainless Steel - ANSI" Then
                If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer = 8 Then
                    If ToUpperAFT(Right(MaterialType, 1)) <> "S" Then
                        If Not IsPipeMSTInDatabase(Material, Size, MaterialType) Then MaterialType = MaterialType & "S"
                    End If
                Else
                    If OrigFileAppNum = appNumbers.appNumberCurrent And GetAppNumber() = 1 And GetAppVersion() = 8 Then
                        If ToUpperAFT(Right(MaterialType, 1)) <> "S" Then
                            If Not IsPipeMSTInDatabase(Material, Size, MaterialType) Then MaterialType = MaterialType & "S"
                        End If
                    End If
                End If
            End If
        End If

        Call GetSingleData(DataString, TextLine, ReadFromVertex, mvarLosses, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, PipeLossString, ErrCode)

        'overwrite PipeLossString depending on file version
        Select Case Len(PipeLossString)
            ' A string shorter than the add-loss version tag cannot carry a tagged loss list, so
            ' it is cleared.
            Case Is < Len(AddLossMgr.addLossVer) 'no add loss string
                PipeLossString = ""
            Case Else
                ' The first characters of the string are matched against version tags. An 06
                ' string keeps only the text after the tag, an 05 string is also converted with
                ' ConvertF5AddLossString, and any other string is treated as 04 or earlier and
                ' goes through both converters in turn.
                Select Case Left(PipeLossString, Len(AddLossMgr.addLossVer))
                    Case "06 "
                        PipeLossString = RightX(PipeLossString, Len(AddLossMgr.addLossVer)) 'ver 06
                    Case "05 "
                        PipeLossString = RightX(PipeLossString, Len(AddLossMgr.addLossVer))
                        PipeLossString = ConvertF5AddLossString(PipeLossString)
                        ' If the conversion leaves no entries but the record has a positive lumped
                        ' loss, a single entry is built from it. The value goes through
                        ' CDecimalWrite as the third colon-separated field, so the loss is kept in
                        ' the string form.
                        If mvarLosses > 0 And EmptyString(PipeLossString) Then
                            PipeLossString = ToSTR(800) & ":1:" & CDecimalWrite(ToSTR(mvarLosses)) & ":-1"
                        End If
                    Case Else ' ver 04 or earlier 
                        PipeLossString = ConvertF4AddLossString(PipeLossString)
                        PipeLossString = ConvertF5AddLossString(PipeLossString)
                        If mvarLosses > 0 And EmptyString(PipeLossString) Then
                            PipeLossString = ToSTR(800) & ":1:" & CDecimalWrite(ToSTR(mvarLosses)) & ":-1"
                        End If
                End Select
                ' A string that EmptyString reports as empty is stored as the true empty string.
                If EmptyString(PipeLossString) Then PipeLossString = ""
        End Select

        Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
        ' Only the input slot of the design factor is set from the file.
        DesignFactor(diaChangeEnum.diaInput) = X
        Call GetSingleData(DataString, TextLine, ReadFromVertex, DesignFactorLosses, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, InitialFlowType, ErrCode)
        Call GetDoubleData(DataString, TextLine, ReadFromVertex, InitialFlow, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, InitialFlowUnits, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, FluidType, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidName, ErrCode)
        FluidName = AddFluidComma(FluidName)
        FluidName = IIf(FluidName = "None", "", FluidName)
        ' Pressure and its units are stored only for fluid types 2, 3 and 4. Reading them for
        ' other types would misalign every later field.
        Select Case FluidType
            Case 2, 3, 4
                Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidPressure, ErrCode)
                Call GetStringData(DataString, TextLine, ReadFromVertex, FluidPressureUnits, ErrCode)
                ' Units written as None are kept in memory as empty strings, here and for the
                ' temperature units and closed-by text below.
                FluidPressureUnits = IIf(FluidPressureUnits = "None", "", FluidPressureUnits)
        End Select
        Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidTemperature, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidTemperatureUnits, ErrCode)
        FluidTemperatureUnits = IIf(FluidTemperatureUnits = "None", "", FluidTemperatureUnits)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidDensity, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidDensityUnits, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidViscosity, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidViscosityUnits, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidVaporPressure, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidVaporPressureUnits, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, SpecialCondition, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ModelStatus, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, PipeClosedBy, ErrCode)
        PipeClosedBy = IIf(PipeClosedBy = "None", "", PipeClosedBy)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, WorkspaceID, ErrCode)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, Y, ErrCode)
        ' Old files store the label as a twips offset from the pipe center, so it is converted and
        ' added to XCenter and YCenter. Newer files store the pixel position directly.
        If IsOldAFT Then
            LabelX = XCenter + TwipsToPixelsX(X)
            LabelY = YCenter + TwipsToPixelsY(Y)
        Else
            LabelX = X
            LabelY = Y
        End If

        Call GetSingleData(DataString, TextLine, ReadFromVertex, VRLabelX, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, VRLabelY, ErrCode)
        ' The VR label uses the same old-format rule: twips are converted to pixels and then
        ' offset from the pipe center.
        If IsOldAFT Then
            VRLabelX = TwipsToPixelsX(VRLabelX)
            VRLabelY = TwipsToPixelsY(VRLabelY)
            VRLabelX = XCenter + VRLabelX
            VRLabelY = YCenter + VRLabelY
        End If

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ShowNameNum, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode) 'set and not used
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ShowInModelData, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ShowInOutput, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ShowOnVR, ErrCode)
        Call GetLongData(DataString, TextLine, ReadFromVertex, TempLongConv, ErrCode)
        ' A stored value of -1 means no custom color, which is held as Color.Empty. Any other
        ' value is read as an OLE color.
        If TempLongConv = -1 Then
            PipeColor = System.Drawing.Color.Empty
        Else
            PipeColor = System.Drawing.ColorTranslator.FromOle(TempLongConv)
        End If
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, PipeStyle, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, PipeThickness, ErrCode)
        ' Arrow version 2 files have the display color, style and thickness reset to the -1 or
        ' empty defaults, whatever values were read.
        If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer = 2 Then
            PipeColor = System.Drawing.Color.Empty
            PipeStyle = -1
            PipeThickness = -1
        End If

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, HeatTransferModel, ErrCode)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, U, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, U_Units, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, Internal_hc, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, AmbientTemperature, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, AmbientTemperatureUnits, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, HTAreaRatio, ErrCode)
        ' A zero or negative area ratio is replaced by 1.
        If HTAreaRatio <= 0 Then HTAreaRatio = 1
        ' Only Arrow version 2 and Fathom version 4 files set this flag. For those files, the
        ' later heat-transfer fields are not read, and resistances are built from U, Internal_hc
        ' and HTAreaRatio instead.
        If OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer = 2 Then 'new heat transfer model added in arrow v 2.1
            tmng_IsOKplus2T = True
        ElseIf OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer = 4 Then 'new heat transfer model added in fathom v 4.1
            tmng_IsOKplus2T = True
        End If

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        ' Each alert record has four fields: sign, index, a number and text. AddDesignAlert
        ' receives the sign and index.
        Call ClearAllDesignAlerts()
        For sCount = 1 To NumSeg
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, ReadFromSign, ErrCode)
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, Indx, ErrCode)
            ' Old files use the opposite index convention, under the same version limits as
            ' IsOldAFT. A stored 1 becomes 0, and any other value, such as 0 or 2, becomes 1.
            Select Case OrigFileAppNum
                Case appNumbers.appNumberFathom, appNumbers.appNumberMercury
                    If OrigFileVer <= 7 Then
                        If Indx = 1 Then
                            Indx = 0
                        Else
                            Indx = 1
                        End If
                    End If
                Case appNumbers.appNumberArrow, appNumbers.appNumberImpulse, appNumbers.appNumberTitan
                    If OrigFileVer <= 4 Then
                        If Indx = 1 Then
                            Indx = 0
                        Else
                            Indx = 1
                        End If
                    End If
            End Select
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            AddDesignAlert(ReadFromSign, Indx)
        Next sCount
        ' Notes are stored as a character count followed by the raw text. For example, with
        ' TextLine 100 and a count of 5, Notes takes characters 100 to 104 and TextLine moves to
        ' 106, past one separator. A zero count, or text that would run past the end of the
        ' string, only skips one character.
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        If NumSeg > 0 And TextLine + NumSeg - 1 <= Len(DataString) Then
            Notes = Mid(DataString, TextLine, NumSeg)
            TextLine = TextLine + NumSeg + 1
        Else
            TextLine = TextLine + 1
        End If
        Call GetSingleData(DataString, TextLine, ReadFromVertex, DesignFactorHeatTransfer, ErrCode)
        Call GetBooleanData(DataString, TextLine, ReadFromVertex, WSLabelDefaultLocation, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, WSLabelFontname, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, WSLabelFontSize, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, WSLabelFontBold, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, WSLabelFontItalic, ErrCode)
        ' An empty font name clears the label font object. WSLabelColor is set to Color.Empty
        ' whatever number was read.
        If EmptyString(WSLabelFontname) Then WSLabelFont = Nothing
        Call GetLongData(DataString, TextLine, ReadFromVertex, LongData, ErrCode)
        WSLabelColor = System.Drawing.Color.Empty
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, mvarOptimizeFlag, ErrCode)
        ' Optimize flag values -1 and 4 are both stored as 5.
        If mvarOptimizeFlag = -1 Or mvarOptimizeFlag = 4 Then mvarOptimizeFlag = 5

        Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
        ' Each name goes through AddFluidComma before it is stored, here and for every constraint
        ' name in the loop below.
        PipeSizeRangeName = AddFluidComma(Text)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, mvarLinkData, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumCnst, ErrCode)
        For sCount = 1 To NumCnst
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            Call AddConstraint(AddFluidComma(Text))
        Next sCount

        Call GetSingleData(DataString, TextLine, ReadFromVertex, StaticBoundaryAngle, ErrCode)
        'older files do not need to have the unread HT stuff read.
        If Not tmng_IsOKplus2T Then
            Call GetStringData(DataString, TextLine, ReadFromVertex, ConductivityUnits, ErrCode)
            Text = "None"
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            ThicknessUnits = Text
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, ResistanceGeometry, ErrCode)

        End If

        'moved here to solve blank problem
        Call ClearHTResistance()

        'new heat transfer resistance type
        Dim tempHTResistance As CHTResistance

        ' The resistance list is read only if the preceding read succeeded. Each parsed resistance
        ' goes into the slot given by its own ResistanceType. A type outside the array bounds is
        ' dropped, and a repeated type replaces the earlier one.
        If Not tmng_IsOKplus2T Then
            If ErrCode = 0 Then
                Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
                For sCount = 1 To NumSeg
                    tempHTResistance = Nothing
                    tempHTResistance = New CHTResistance
                    Call tempHTResistance.ParseData(DataString, TextLine, OrigFileAppNum, OrigFileVer)
                    i = tempHTResistance.ResistanceType
                    If i >= LBound(mvarHTResistance) And i <= UBound(mvarHTResistance) Then
                        mvarHTResistance(i) = Nothing
                        mvarHTResistance(i) = tempHTResistance
                    End If
                Next
                tempHTResistance = Nothing
            End If
        Else
            ' The older layout has no resistance records, so slots 1 to 6 are typed and switched
            ' off. Slot 6 is then switched on to hold U as its convection coefficient.
            For i = 1 To 6
                mvarHTResistance(i).ResistanceType = i
                mvarHTResistance(i).Applied = 0
            Next
            mvarHTResistance(6).Applied = -1
            'deal with the fixed U as hc and convert it into a resistance.
            mvarHTResistance(6).ConvectionCoeff = U
            'Add the area ratio for the resistance, the default is 1
            'deal with the fixed hc.
            If Internal_hc = -1 Then
                mvarHTResistance(1).Applied = Internal_hc
                mvarHTResistance(1).ConvectionCoeff = 0
                'this special case is applied to assume the default on the
                'wall conductivity in fathom.
                mvarHTResistance(1).ConductivitySourceType = 1
                mvarHTResistance(1).HTAreaRatio = HTAreaRatio
            Else
                mvarHTResistance(1).ConductivitySourceType = 1
                mvarHTResistance(1).Applied = 0
                mvarHTResistance(6).HTAreaRatio = HTAreaRatio
            End If
            'set defaults for old files that do not have the new
            'parameters for the old heat transfer step_1 parameters
            HTAreaRatio = 1
            U = -1
            Internal_hc = 0
            If Not UnitsExist(ConductivityUnits) Then
                ConductivityUnits = ParameterData.PreferredUnits(15)
            End If
            If Not UnitsExist(ThicknessUnits) Then
                ThicknessUnits = ParameterData.PreferredUnits(10)
            End If
        End If


        ' Arrow version 2 files do not contain the block of named values or the cost and add-loss
        ' database descriptions.
        If Not (OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer = 2) Then
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            For sCount = 1 To NumSeg
                Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
                Call GetLongData(DataString, TextLine, ReadFromVertex, TempLongConv, ErrCode)
                Text = AddFluidComma(Text)
            Next sCount

            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            PipeCostDBDesc = AddFluidComma(Text)
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode) '"AddLossDBDesc"
            AddLossCostDBDesc = AddFluidComma(Text)
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
        End If

        Call GetSingleData(DataString, TextLine, ReadFromVertex, StaticBoundaryAngleDownstream, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, MomentumMixingLossUpstream, ErrCode)

        'scaling factor doesn't really need to be reset, as default value gets set when created
        Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
        ' If this read fails, the scaling factor keeps its current value.
        If ErrCode = 0 Then ScalingFactor(diaChangeEnum.diaInput) = X

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, KbaseComponentType, ErrCode)
        ' TempLongConv starts at the current count, so the assignment after the read keeps that
        ' count whenever the read does not change it.
        TempLongConv = NumParallelPipes
        Call GetLongData(DataString, TextLine, ReadFromVertex, TempLongConv, ErrCode) 'was get single
        NumParallelPipes = TempLongConv

        'multiple cost DBs
        Call ClearAllCostDBs()
        NumSeg = 0
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        ' Empty names are skipped. If the count itself could not be read, every cost database is
        ' selected.
        If NumSeg > 0 Then
            For sCount = 1 To NumSeg
                Text = ""
                Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
                If Len(Text) > 0 Then
                    Text = AddFluidComma(Text)
                    Call AddCostDB(Text)
                End If
            Next sCount
        ElseIf ErrCode <> 0 Then 'no separator means no db was selected for old file - all CDBs are used
            Call AddCostDB("%ALL%")
        End If
        ' When no database was added from the list, the older single description decides the
        ' choice. All Cost Databases selects %ALL%, and any other non-empty name except NA is
        ' added as is. The description is then set to NA so the list alone holds the choice.
        If PipeCostDBDesc = "All Cost Databases" And mvarNumCostDBsUsed = 0 Then
            Call AddCostDB("%ALL%")
        ElseIf Len(PipeCostDBDesc) > 0 And mvarNumCostDBsUsed = 0 And PipeCostDBDesc <> "NA" Then
            Call AddCostDB(PipeCostDBDesc)
        End If
        PipeCostDBDesc = "NA"

        'new cost multipliers
        NumSeg = 0
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
        ' Units are read only when at least one multiplier follows. Each type and value pair
        ' updates the entry with a matching type, or else grows the 1-based arrays and appends a
        ' new entry. For example, with stored types 3 and 7, a read of type 7 overwrites slot 2,
        ' while type 9 becomes slot 3. A type repeated in the file keeps its last value.
        If NumSeg > 0 Then
            Text = ""
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If Len(Text) > 0 Then mvarCostMultUnits = Trim(Text)
            For sCount = 1 To NumSeg
                Call GetLongData(DataString, TextLine, ReadFromVertex, LongData, ErrCode)
                Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
                CostMultPointer = 0
                For i = 1 To mvarNumCostMults
                    If mvarCostMultType(i) = LongData Then
                        CostMultPointer = i
                        Exit For
                    End If
                Next i
                If CostMultPointer = 0 Then 'add the cost multiplier
                    mvarNumCostMults = mvarNumCostMults + 1
                    ReDim Preserve mvarCostMultType(mvarNumCostMults), mvarCostMultValue(mvarNumCostMults)
                    CostMultPointer = mvarNumCostMults
                End If
                mvarCostMultType(CostMultPointer) = CType(LongData, optobjCostTypeEnum)
                mvarCostMultValue(CostMultPointer) = X
            Next sCount
        End If

        ' These service and fluid fields are read with no check on ErrCode.
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumService, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, ServiceUnits, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, ServiceStart, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, ServiceEnd, ErrCode)
        Call GetIntegerData(DataString, TextLine, ReadFromVertex, ZeroCostIfOptIsInitial, ErrCode)

        Call GetIntegerData(DataString, TextLine, ReadFromVertex, FluidIndex, ErrCode)
        Call GetSingleData(DataString, TextLine, ReadFromVertex, FluidBulkModulus, ErrCode)
        Call GetStringData(DataString, TextLine, ReadFromVertex, FluidBulkModulusUnits, ErrCode)

        Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
        ' The partial-full percentage is the first optional field. If it fails to read, the whole
        ' block of wall, wavespeed, restraint and transient-output values below is skipped.
        If ErrCode = 0 Then PartialFullPct = X

        If ErrCode = 0 Then 'following parameters were added 6/29/08 and may not be present
            ' Inside the block, each value is assigned only when its own read succeeds, so a
            ' failed field keeps its current value.
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then WallThickness = X
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If ErrCode = 0 Then WallThicknessUnits = Text
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then ModulusElasticity = X
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If ErrCode = 0 Then ModulusElasticityUnits = Text
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then PoissonRatio = X
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, WavespeedSource, ErrCode)
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then Wavespeed = X
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If ErrCode = 0 Then WavespeedUnits = Text
            Call GetSingleData(DataString, TextLine, ReadFromVertex, B, ErrCode)
            Call GetLongData(DataString, TextLine, ReadFromVertex, LongData, ErrCode)
            If ErrCode = 0 Then NSections = LongData
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            If ErrCode = 0 Then RestraintType = NumSeg
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then RestraintValue = X
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, TransientOutputType, ErrCode)
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            If ErrCode = 0 Then NumTransientOutputSections = NumSeg
            For sCount = 1 To NumTransientOutputSectionsUser
                Call GetLongData(DataString, TextLine, ReadFromVertex, LongData, ErrCode)
                If ErrCode = 0 Then TransientOutputSectionsUser(sCount) = LongData
            Next sCount
        End If

        ' Each later optional group starts only if every read before it succeeded, so one missing
        ' field leaves the remaining groups unchanged.
        If ErrCode = 0 Then Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumThermalPipeSections, ErrCode)
        If ErrCode = 0 Then
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then HeatFluxWithConvection = X
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If ErrCode = 0 Then HeatFluxWithConvectionUnits = Text
        End If

        If ErrCode = 0 Then
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            If ErrCode = 0 Then ReferencePressureType = NumSeg
            Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
            If ErrCode = 0 Then ReferencePressure = X
            Call GetStringData(DataString, TextLine, ReadFromVertex, Text, ErrCode)
            If ErrCode = 0 Then ReferencePressureUnits = Text
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            If ErrCode = 0 Then ReferencePressureLocation = NumSeg
        End If

        If ErrCode = 0 Then
            Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
            If ErrCode = 0 Then NumberOfEquivLengthTypes = NumSeg
            ' Each entry is an index followed by a quantity, and the quantity is stored at that
            ' index. The total is recomputed afterwards even if no entries were read.
            For sCount = 1 To NumberOfEquivLengthTypes
                Call GetIntegerData(DataString, TextLine, ReadFromVertex, NumSeg, ErrCode)
                If ErrCode = 0 Then
                    Call GetSingleData(DataString, TextLine, ReadFromVertex, X, ErrCode)
                    If ErrCode = 0 Then PipeEquivLengthTableQuantities(NumSeg) = X
                End If
            Next sCount
        End If
        PipeTotalEquivLengthFeet = Update_Pipe_EquivLength_Total()

        Call GetBooleanData(DataString, TextLine, ReadFromVertex, ReadIt, ErrCode)
        If ErrCode = 0 Then IncludeInSectioning = ReadIt

        ThicknessUnits = mvarThicknessUnits
        U_Units = mvarU_Units

        ' LoadFlag is False while the derived values below are recalculated, then it is set back
        ' to the caller's value.
        LoadFlag = False

        ' A missing or zero thermal section count falls back to the solution-wide default.
        If NumThermalPipeSections < 1 Then NumThermalPipeSections = SolutionData.NumPipeThermSections
        ' Temporary objects are not entered in the pipe tag map, so only real pipes map their
        ' number to PipeIndex.
        If Not ThisIsATempObj Then
            'register the ducts in the Pipe Tag list
            PipeTagRegister.UpdateTagIndexMap(mvarNumber, PipeIndex)
        End If

        'have to set charachteristic Diameter & Area for option feature
        CalcPipeArea(diaChangeEnum.diaInput)

        'make sure the rough value is in Roughness
        RoughnessChange()

        ' The heat-transfer updates run last because they depend on the wall, resistance and
        ' convection values read above.
        Call UpdateHTWallThickness(diaChangeEnum.diaInput)
        Call UpdateConvCoefficients()
        Call UpdateHTResistanceOrder()

        LoadFlag = LoadFlagSave
    End Sub

#End Region

End Class
#End Region
