' Holds the cost data for one component and turns it into either a saved text record or a
' present-worth cost figure. Callers fill the plain fields from a cost library or project file.
' Qualifiers live in three parallel 1-based arrays managed by AddQualifier and ClearAllQualifiers,
' and CheckQualifiers compares them with the current pipe object. BuildCostItemData writes one of
' two comma-separated layouts chosen by IsKBaseCost; the second ends with the KBaseCost data set.
' CalcCostItemValue applies the CostPer rule to CostValue and discounts the result over the system
' life from the shared cost settings.
Option Compare Text
Friend Class CCostItem
    'this class stores the component-specific information
    '  needed to calculate the cost of an item and store
    '  the results of the analysis after the run.
    Public Index As Integer
    Public GroupIndex As Integer
    Public DataVersion As Integer
    Public FormatType As Integer

    Public RefersToType As Integer
    Public RefersToName As String 'depending on RefersToType - Original name is CompName - NI 152
    'properties if RefersToType = kbaseJunction:
    Public JctType As Integer
    'properties if RefersToType = kbaseMST:
    ' opt file - MATNAME,SIZE,TYPE,CostID,UNIT,ONIT,NONIT,SIZEUNIT,CUSTOMCOMP,SCALEUNIT
    ' project file - MATNAME,SIZE,TYPE,CostValue, SCALETABLE, SIZESCALETABLE, CostID,VERSION,FORMAT, ONIT,NONIT,SIZEUNIT,CUSTOMCOMP,SCALEUNIT

    'properties if RefersToType = kbaseVessel:
    '   for vessels, RefersToName is a name used throughout COMDAT lib functions
    '   and does not need to be further split - this name is only used as a string.

    ' properties if RefersToType = kbaseLine
    '  these are stored in the pipe objects so no need to store them here.

    'parsed from the compname string
    Public CostFileName As String 'parsed from the CompName string.  None if default library is used.
    Public CostDBDesc As String   'parsed from the CompName string.  None if default library is used.
    Public CostDBIndex As Integer 'parsed from the CompName string.  0 if default library is used.

    'attributes read from the cost library or user specified in the project file.
    Public Name As String 'from the library or project file   -- NI 152
    Public CostID As Integer       'from db cost table
    Public CostType As GlobalMod.optobjCostTypeEnum  'Capital, O&M, whatever. from db cost type table

    'all the following attributes come from the db cost table for the given costid.
    Public CostPer As Optimization.costperEnum   'costperItem, costperFoot, whatever
    Public UsedByJct As Boolean
    Public UsedByPipe As Boolean
    Public IndependentUnits As String
    Public DependentUnits As String
    Public Dependent2Units As String
    Public CostValue As Single
    Public MaterialName As String
    Public MaterialSize As String
    Public MaterialType As String
    Public TableUsage As Integer
    Public StartTime As Single
    Public StopTime As Single
    Public IsKBaseCost As Boolean
    Public ObjTag As Integer '  COMPDATA object number
    ''' <summary>
    ''' Count of used qualifier slots. Slots 1 through NumQualifiers of the three arrays below
    ''' describe one qualifier together, and slot 0 is never filled.
    ''' </summary>
    Public NumQualifiers As Integer
    Private mvarQualifierID() As kbaseQaulifierEnum
    Private mvarQualifierValue() As Single
    Private mvarQualifierString() As String
    ''' <summary>
    ''' Created in the constructor, so BuildCostItemData and CheckQualifiers can read it before a
    ''' caller assigns one through KBaseCost.
    ''' </summary>
    Private mvarKBaseCost As CRawDataSet   'from db cost table
    Private mvarVersion As Integer 'compdata version - internal use in addcostitem function only
    'if defined as a table, store the name here (needed to pass cost table to ipsepro after the run)
    Public SizeScaleTable As String
    Public TimeScaleTable As String
    Public ScaleXValueUsed As Double 'the current value of the scale variable
    Public KBaseObjIndex As Integer 'put in for use in the cost optimizer
    ''' <summary>
    ''' BuildCostItemData writes these values as plain integers into the saved record, so
    ''' renumbering them changes the meaning of stored data.
    ''' </summary>
    Public Enum kbaseQaulifierEnum
        kbaseQualifierLength = 0
        kbaseQualifierRangeSet = 1
    End Enum
    ''' <summary>
    ''' Adds or updates a qualifier keyed by QualID and returns its slot. For example, adding
    ''' Length, then RangeSet, then Length again overwrites slot 1 and leaves NumQualifiers at 2.
    ''' </summary>
    Public Function AddQualifier(ByVal QualID As kbaseQaulifierEnum, ByRef QualVal As Single, ByRef QualString As String) As Integer
        Dim QualIndex As Integer
        Dim Index As Integer

        Index = 0
        For QualIndex = 1 To NumQualifiers
            If mvarQualifierID(QualIndex) = QualID Then
                Index = QualIndex
                Exit For
            End If
        Next
        ' No slot holds this ID yet. All three arrays grow together by one, and ReDim Preserve
        ' keeps the earlier qualifiers.
        If Index = 0 Then
            NumQualifiers = NumQualifiers + 1
            ReDim Preserve mvarQualifierID(NumQualifiers)
            ReDim Preserve mvarQualifierValue(NumQualifiers)
            ReDim Preserve mvarQualifierString(NumQualifiers)
            Index = NumQualifiers
        End If

        mvarQualifierID(Index) = QualID
        mvarQualifierValue(Index) = QualVal
        mvarQualifierString(Index) = QualString

        AddQualifier = Index

    End Function
    ''' <summary>
    ''' Serialises the item as comma-separated text. Numbers pass through CDecimalWrite, and Name
    ''' and the scale-table names pass through RemoveFluidComma before joining, so they keep their
    ''' place among the separators.
    ''' </summary>
    Public Function BuildCostItemData() As String
        If EXE_Mode Then On Error Resume Next
        Dim tmpstring As String
        Dim index As Integer
        tmpstring = ""

        'only save the optional attributes if the pipe is NOT a flow link
        If IsKBaseCost = False Then
            ' Each field here is appended with a leading comma, so this layout begins with a comma
            ' rather than a value. Type 8 adds the version and format first and the start and stop
            ' times last; any other type except 2 adds the material name, size and type first.
            If RefersToType = 8 Then
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(DataVersion))
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(FormatType))
            ElseIf RefersToType <> 2 Then
                tmpstring = tmpstring & "," & MaterialName
                tmpstring = tmpstring & "," & MaterialSize
                tmpstring = tmpstring & "," & MaterialType
            End If
            tmpstring = tmpstring & "," & RemoveFluidComma(Name)
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(CostID))
            tmpstring = tmpstring & "," & IndependentUnits
            tmpstring = tmpstring & "," & DependentUnits
            tmpstring = tmpstring & "," & Dependent2Units
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(TableUsage))
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(CostValue))
            tmpstring = tmpstring & "," & RemoveFluidComma(SizeScaleTable)
            tmpstring = tmpstring & "," & RemoveFluidComma(TimeScaleTable)
            If RefersToType = 8 Then
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(StartTime))
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(StopTime))
            End If

        Else 'only kbase cost items are stored in COMPDATA
            ' Kbase layout, in order: 0, RefersToType, internal version, JctType (type 1 only),
            ' ObjTag, CostID, trimmed RefersToName, qualifier count, one ID,value,string triple
            ' per qualifier, then the cost.
            tmpstring = "0" 'set kbase file index to zero
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(RefersToType))
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(mvarVersion))
            If RefersToType = 1 Then
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(JctType))
            End If
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(ObjTag))
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(CostID))
            tmpstring = tmpstring & "," & Trim(RefersToName)
            ' The count is written before the triples so a reader knows how many fields belong to
            ' qualifiers before the cost data starts.
            tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(NumQualifiers))
            For index = 1 To NumQualifiers
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(CInt(mvarQualifierID(index))))
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(mvarQualifierValue(index)))
                tmpstring = tmpstring & "," & Trim(mvarQualifierString(index))
            Next

            ' A CostValue above -9999 is saved as one number; at or below it, the full KBaseCost
            ' data set is written in its place.
            If CostValue > -9999 Then 'just write costvalue
                tmpstring = tmpstring & "," & CDecimalWrite(ToSTR(CostValue))
            Else 'true cost breakdown 
                tmpstring = tmpstring & "," & mvarKBaseCost.BuildDataSetData(True)
            End If
        End If

        BuildCostItemData = tmpstring

    End Function
    ''' <summary>
    ''' Builds a raw cost from CostValue by the CostPer rule, then multiplies it by a present-worth
    ''' factor computed from CostSettings. A zero or negative result is returned as 0.
    ''' </summary>
    Public Function CalcCostItemValue(ByRef IndependentValue As Single, ByRef SizeScaleValue As Single, ByRef ServiceStartTime As Single, ByRef ServiceEndTime As Single, ByRef ServiceTimeUnits As String, Optional ByRef ForceToNextHighest As Boolean = False, Optional ByRef TimeStep As Integer = -1) As Double
        If EXE_Mode Then On Error Resume Next
        Dim RateFactor As Single
        Dim PeriodEnd As Single
        Dim AccumTime As Single
        Dim PeriodFraction As Single
        Dim PeriodNum As Integer
        Dim PeriodLength As Single
        Dim EndTime As Single
        Dim PeriodStart As Single
        Dim LifeHours As Single
        Dim PeriodCostFactor As Single
        Dim SizeFactor As Single
        Dim ScaleFactor As Single
        Dim CostTotal As Double
        ' Each rate case divides by the factor the Convert_To_* helper gives for the unit stored
        ' in DependentUnits (and Dependent2Units for the two-unit cases). A CostPer value not
        ' listed leaves CostTotal at 0, so the method returns 0.
        Select Case CostPer
            Case Optimization.costperEnum.costperItem
                CostTotal = CostValue
            Case Optimization.costperEnum.costperTime
                CostTotal = IndependentValue * CostValue / Convert_To_hrs(DependentUnits)
            Case Optimization.costperEnum.costperLength, Optimization.costperEnum.costperDiameter
                CostTotal = IndependentValue * CostValue / Convert_To_Feet(DependentUnits)
            Case Optimization.costperEnum.costperWeight
                CostTotal = IndependentValue * CostValue / Convert_To_lbm(DependentUnits)
            Case Optimization.costperEnum.costperPower
                ' With the default "None" set in the constructor, power cost scales with
                ' IndependentValue. Once a size scale table is named, CostValue is taken as the
                ' whole cost.
                If SizeScaleTable = "None" Then
                    CostTotal = IndependentValue * CostValue / Convert_To_Btu_p_s(DependentUnits)
                Else
                    CostTotal = CostValue
                End If
            Case Optimization.costperEnum.costperEnergy
                CostTotal = IndependentValue * CostValue / Convert_To_kW_hr(DependentUnits) * GetTimeRatio(TimeStep)
            Case Optimization.costperEnum.costperTimeperItem
                CostTotal = IndependentValue * CostValue / Convert_To_hrs(DependentUnits)
            Case Optimization.costperEnum.costperTimeperLength
                CostTotal = IndependentValue * CostValue / Convert_To_hrs(DependentUnits) / Convert_To_Feet(Dependent2Units)
            Case Optimization.costperEnum.costperTimeperMass
                CostTotal = IndependentValue * CostValue / Convert_To_hrs(DependentUnits) / Convert_To_lbm(Dependent2Units)
        End Select
        ScaleFactor = 1
        LifeHours = Optimization.CostSettings.SystemLife * Convert_To_hrs(Optimization.CostSettings.SystemLifeUnits)
        ' Net rate per period as a ratio. Interest 7 and inflation 3 give 1 + 4/100 = 1.04.
        RateFactor = 1 + (Optimization.CostSettings.InterestRate - Optimization.CostSettings.InflationRate) / 100
        Dim PresentWorth As Single
        Dim ServiceFactor As Single
        Dim RatePeriodHours As Single
        ' Equal interest and inflation give a ratio of exactly 1, and the discount factor is
        ' simply 1.
        If RateFactor = 1 Then
            RatePeriodHours = LifeHours
        Else
            RatePeriodHours = Convert_To_hrs(Optimization.CostSettings.RatePerPeriod)
        End If
        PeriodStart = 0
        PresentWorth = 0
        PeriodNum = 0
        AccumTime = 0
        EndTime = LifeHours
        If RateFactor = 1 Then
            PresentWorth = 1
        Else
            PeriodLength = RatePeriodHours
            Do
                PeriodNum = PeriodNum + 1
                PeriodEnd = PeriodStart + RatePeriodHours
                PeriodFraction = 1
                ' The last period is cut at the system life. PeriodNum is stepped back to the
                ' count of whole periods, so the partial term is discounted at time PeriodNum +
                ' PeriodFraction. A life ending exactly on a period boundary still counts as a
                ' full period, because the test is > and not >=.
                If PeriodEnd > EndTime Then
                    PeriodFraction = (EndTime - PeriodStart) / RatePeriodHours
                    PeriodNum = PeriodNum - 1
                    PeriodEnd = EndTime
                End If
                PeriodCostFactor = 1
                If PeriodFraction = 1 Then
                    ' A full period n adds (1+R)/(2R^n), the mean of the discount factors
                    ' 1/R^(n-1) at its start and 1/R^n at its end. With R = 1.04 and a life of two
                    ' periods, this adds 0.98077 and then 0.94305.
                    PresentWorth = PresentWorth + PeriodCostFactor * ((1 + RateFactor) / (2 * RateFactor ^ PeriodNum))
                Else
                    PresentWorth = PresentWorth + PeriodFraction * PeriodCostFactor / RateFactor ^ (PeriodNum + PeriodFraction)
                End If
                PeriodStart = PeriodEnd
            Loop Until PeriodStart >= EndTime
            ' Dividing by the number of periods turns the sum into an average factor. In the
            ' two-period example, 1.92382 × 1/2 gives 0.96191.
            PresentWorth = PresentWorth * PeriodLength / LifeHours
        End If
        SizeFactor = 1
        ServiceFactor = 1
        ' ScaleFactor, SizeFactor and ServiceFactor are set to 1 above, so the product here equals
        ' CostTotal times PresentWorth.
        CostTotal = CostTotal * ScaleFactor * PresentWorth * SizeFactor * ServiceFactor
        If CostTotal > 0 Then
            CalcCostItemValue = CostTotal
        Else
            CalcCostItemValue = 0
        End If
    End Function
    Public Function CalcKBaseCost(ByRef ObjIndex As Integer, ByRef ObjType As COMPDATA.objtypesEnum, ByRef SizeValue As Single) As Single
    End Function
    Public Property KBaseCost() As CRawDataSet
        Get
            KBaseCost = mvarKBaseCost
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarKBaseCost = Value
        End Set
    End Property
    Private Sub Class_Initialize_Renamed()
        CostFileName = "None"
        CostDBDesc = "None"
        SizeScaleTable = "None"
        TimeScaleTable = "None"
        MaterialName = "None"
        MaterialSize = "None"
        MaterialType = "None"
        DependentUnits = "None"
        Dependent2Units = "None"
        IsKBaseCost = False
        NumQualifiers = 0
        mvarKBaseCost = New CRawDataSet
        mvarVersion = 1
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Compares each stored qualifier with the pipe at ObjIndex. It builds ErrString from scratch
    ''' and joins messages with ", ", so an empty ErrString means every check passed.
    ''' </summary>
    Public Sub CheckQualifiers(ByRef ObjIndex As Integer, ByRef ErrString As String)
        If EXE_Mode Then On Error Resume Next
        Dim index As Integer
        Dim rangeindex As Integer
        Dim cindex As Integer
        Dim pindex As Integer
        Dim disindex As Integer
        Dim tmpVal As Single

        ErrString = ""

        For index = 1 To NumQualifiers
            Select Case mvarQualifierID(index)
                Case kbaseQaulifierEnum.kbaseQualifierLength
                    tmpVal = PipeObj(ObjIndex).LengthTotalFeet * Convert_From_Feet(mvarQualifierString(index))
                    ' The length must match within ±0.1%. A stored length of 100 accepts measured
                    ' values from 99.9 to 100.1, after the measured length is converted from feet
                    ' into the unit held in the qualifier string.
                    If tmpVal < 0.999 * mvarQualifierValue(index) Or tmpVal > 1.001 * mvarQualifierValue(index) Then
                        If Len(ErrString) > 0 Then
                            ErrString = ErrString & ", "
                        End If
                        ErrString = ErrString & "Pipe length has changed from Kbase Cost Data - " & GetObjectiveCostTypeName(CostType)
                    End If
                Case kbaseQaulifierEnum.kbaseQualifierRangeSet
                    ' If the pipe's size range name is not found, no range check is made and no
                    ' message is added.
                    rangeindex = GetPipeSizeRangeNumber(PipeObj(ObjIndex).PipeSizeRangeName)
                    If rangeindex > 0 Then
                        For disindex = 1 To PipeSizeRange(rangeindex).NumDiscreteSizes
                            tmpVal = PipeSizeRange(rangeindex).DiscreteSizeList(disindex).TrueDiameter
                            pindex = 0
                            For cindex = 1 To mvarKBaseCost.NumDataPoints
                                If tmpVal = mvarKBaseCost.XValue(cindex) Then
                                    pindex = cindex
                                    Exit For
                                End If
                            Next
                            ' A discrete diameter with no exactly equal X value in KBaseCost adds
                            ' one message, and Exit For stops checking the remaining sizes of that
                            ' range.
                            If pindex = 0 Then
                                If Len(ErrString) > 0 Then
                                    ErrString = ErrString & ", "
                                End If
                                ErrString = ErrString & "Pipe size range set used changed from Kbase Cost Data - " & GetObjectiveCostTypeName(CostType)
                                Exit For
                            End If
                        Next
                    End If
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Discards every qualifier. The arrays are reallocated without Preserve, so old values are
    ''' lost, and AddQualifier starts again from slot 1.
    ''' </summary>
    Public Sub ClearAllQualifiers()
        NumQualifiers = 0
        ReDim mvarQualifierID(1)
        ReDim mvarQualifierValue(1)
        ReDim mvarQualifierString(1)
    End Sub
    ''' <summary>
    ''' PartLocation 1 returns the material index, 2 returns the size index within that material,
    ''' and any other value returns the type index within that size. Type 2 takes the material, size
    ''' and type names from fields 1 to 3 of the comma-separated RefersToName; other types use
    ''' MaterialName, MaterialSize and MaterialType.
    ''' </summary>
    Public Function GetMSTPartIndex(ByRef PartLocation As Integer, Optional ByRef LocalSizeIndex As Integer = 0) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim MatIndex As Integer
        Dim sizeindex As Integer
        Dim tmpName As String

        If RefersToType = 2 Then
            tmpName = GetFieldFromReference(1, RefersToName, sepTypeEnum.SepTypeComma)
        Else
            tmpName = MaterialName
        End If
        MatIndex = GetMatNameIndex(tmpName)
        If PartLocation = 1 Then '--- NI 152
            GetMSTPartIndex = MatIndex
            Exit Function
        End If
        With PipeMaterialList(MatIndex)
            If RefersToType = 2 Then
                tmpName = GetFieldFromReference(2, RefersToName, sepTypeEnum.SepTypeComma)
            Else 'junction
                tmpName = MaterialSize
            End If
            sizeindex = .GetSizeIndex(tmpName)
            If PartLocation = 2 Then
                GetMSTPartIndex = sizeindex
                Exit Function
            End If
            ' If the size name is not found, the caller's LocalSizeIndex is used instead. If that
            ' is also 0, the method falls through and returns 0.
            If sizeindex = 0 Then
                sizeindex = LocalSizeIndex
            End If
            If sizeindex > 0 Then
                With .PipeSize(sizeindex)
                    If RefersToType = 2 Then
                        tmpName = GetFieldFromReference(3, RefersToName, sepTypeEnum.SepTypeComma)
                    Else 'junction
                        tmpName = MaterialType
                    End If
                    ' MatIndex is reused here to hold the type index found within the chosen size.
                    MatIndex = .GetTypeIndex(tmpName)
                    GetMSTPartIndex = MatIndex
                    Exit Function
                End With
            End If
        End With
        GetMSTPartIndex = 0
    End Function
    ''' <summary>
    ''' Supplies the time multiplier for the energy case in CalcCostItemValue. It yields 1 for any
    ''' TimeStep, so that cost is IndependentValue times the unit-converted CostValue.
    ''' </summary>
    Private Function GetTimeRatio(ByRef TimeStep As Integer) As Single
        If EXE_Mode Then On Error Resume Next

        GetTimeRatio = 1

    End Function
End Class
