Option Compare Text
Option Strict Off
Option Explicit On

' The fluid database of the model (COMPDATA.CustomFluidObj): reading it from the connected
' databases, setting a fluid up from it by name, adding to it, and whether a fluid carries the
' data heat transfer needs.
Partial Module CUSTOM

    ' The standard fluids shipped beside the program, the file of the program's own database.
    Public Const StandardFluidsFile As String = "Fluids.dat"

    ''' <summary>
    ''' Reads the database fluids and pipe materials: the lines of the [FLUIDS] and [PIPE MATERIALS]
    ''' sections of each connected database (a "Number= n" line, then one fluid a line as
    ''' CCustomFluid.BuildData writes it, or one pipe type a line as AddPipeMaterialLine reads it).
    ''' </summary>
    Public Sub ReadCustomFluids()
        Dim d, i, NumItems, FileNum, ErrFlag As Integer
        Dim DataLine As String
        Dim NewFluidObj As CFluid

        COMPDATA.NumCustomFluids = 0
        ReDim COMPDATA.CustomFluidObj(0)
        COMPDATA.NumberOfPipeMaterials = 0
        ReDim COMPDATA.PipeMaterialList(0)
        If COMPDATA.DatabaseObj Is Nothing OrElse UBound(COMPDATA.DatabaseObj) < 1 OrElse COMPDATA.DatabaseObj(1) Is Nothing Then Exit Sub
        If Len(COMPDATA.DatabaseObj(1).FileName) = 0 Then COMPDATA.DatabaseObj(1).FileName = BuildFilePath(StandardFluidsFile)

        For d = 1 To UBound(COMPDATA.DatabaseObj)
            If COMPDATA.DatabaseObj(d) Is Nothing OrElse Not FileExists(COMPDATA.DatabaseObj(d).FileName) Then Continue For
            FileNum = FreeFile()
            FileOpen(FileNum, COMPDATA.DatabaseObj(d).FileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            FindHeading(FileNum, COMPDATA.DatabaseObj(1).GetDBSectionHeader(1), ErrFlag)
            If ErrFlag = 0 Then ReadNumberOfItems(FileNum, "Number", NumItems, ErrFlag)
            If ErrFlag = 0 Then
                For i = 1 To NumItems
                    If EOF(FileNum) Then Exit For
                    DataLine = LineInput(FileNum)
                    NewFluidObj = New CFluid
                    NewFluidObj.ParseData(DataLine)
                    NewFluidObj.FluidType = 1
                    NewFluidObj.FluidNameAlias = NewFluidObj.FluidName
                    NewFluidObj.DBSourceNum = d
                    AddCustomFluid(NewFluidObj)
                Next i
            End If
            FindHeading(FileNum, COMPDATA.DatabaseObj(1).GetDBSectionHeader(3), ErrFlag)
            If ErrFlag = 0 Then ReadNumberOfItems(FileNum, "Number", NumItems, ErrFlag)
            For i = 1 To If(ErrFlag = 0, NumItems, 0)
                If Not EOF(FileNum) Then AddPipeMaterialLine(LineInput(FileNum))
            Next i
            FileClose(FileNum)
        Next d
    End Sub

    ''' <summary>
    ''' Fills FluidObj with the database fluid FluidName, its curves read in; NotFound is 0 when it
    ''' is set up, 2 when the database has no such fluid (FluidObj is then left as it was).
    ''' KeepAlias other than 0 keeps FluidObj's own alias.
    ''' </summary>
    Public Sub SetUpCustomFluidData(ByVal FluidName As String, ByRef FluidObj As CFluid, ByVal KeepAlias As Integer, ByRef NotFound As Integer)
        Dim ErrFlag As Integer
        Dim FoundAt As Integer = GetCustomFluidIndex(FluidName)

        NotFound = 2
        If FoundAt = 0 Or FluidObj Is Nothing Then Exit Sub
        NotFound = 0
        Try
            COMPDATA.CustomFluidObj(FoundAt).SetUpCustomData(ErrFlag)
        Catch ex As Exception
        End Try
        FluidObj.CopyMeFromFluidData(COMPDATA.CustomFluidObj(FoundAt), KeepAlias <> 0)
        ' A fluid set up by name is a database fluid.
        If FluidObj.FluidType < 1 Then FluidObj.FluidType = 1
    End Sub

    ''' <summary>
    ''' 1 when the fluid has specific heat and thermal conductivity data, so heat transfer can
    ''' be calculated with it; 0 when not.
    ''' </summary>
    Public Function HTModel(ByVal FluidObj As CCustomFluid) As Integer
        Dim i As Integer
        Dim HeatGiven As Boolean
        Dim ConductivityGiven As Boolean

        If FluidObj Is Nothing Then Return 0
        With FluidObj
            ' A property is given by an equation or by a curve with a coefficient other than 0.
            HeatGiven = Len(Trim(.SpecificHeatEquation)) > 0 And .SpecificHeatEquation <> "None"
            ConductivityGiven = Len(Trim(.ThermalConductivityEquation)) > 0 And .ThermalConductivityEquation <> "None"
            For i = 0 To 4
                If .SpecificHeatConstant(i) <> 0 Then HeatGiven = True
                If .ThermalConductivityConstant(i) <> 0 Then ConductivityGiven = True
            Next i
        End With
        If HeatGiven And ConductivityGiven Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Adds a fluid at the end of the fluid database.
    ''' </summary>
    Public Sub AddCustomFluid(ByVal NewFluidObj As CFluid)
        COMPDATA.NumCustomFluids = COMPDATA.NumCustomFluids + 1
        ReDim Preserve COMPDATA.CustomFluidObj(COMPDATA.NumCustomFluids)
        COMPDATA.CustomFluidObj(COMPDATA.NumCustomFluids) = NewFluidObj
    End Sub

    ''' <summary>
    ''' The index of the database fluid with this name, 0 when there is none.
    ''' </summary>
    Public Function GetCustomFluidIndex(ByVal FluidName As String) As Integer
        Dim i As Integer
        For i = 1 To COMPDATA.NumCustomFluids
            If COMPDATA.CustomFluidObj(i) IsNot Nothing AndAlso Trim(COMPDATA.CustomFluidObj(i).FluidName) = Trim(FluidName) Then Return i
        Next i
        Return 0
    End Function

End Module
