Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Pipe data: friction data types, geometries, the pipe material database look-up, event
''' parameter kinds and the texts the pipe tables show.
''' </summary>
Module PIPEMod

    ''' <summary>
    ''' The pipe roughness (friction data) types, as stored in the pipe's RoughnessType.
    ''' </summary>
    Public Enum FrictionDataDatabase
        cABS_Feet = 0           'absolute roughness, a length
        cREL = 1                'relative roughness e/D
        cCOLEBROOK = 2          'smooth pipe, e worked out by the solver
        cCW = 3                 'Hazen-Williams C
        cF_EXACT = 4            'explicit friction factor
        cFRICTIONLESS = 7
        cCV_IN_BASED = 6        'resistance from a Cv per inch of size
        cCV_METRIC_BASED = 7    'resistance from a Kv per metre of size
        cENG_FT2_PER_S = 8      'kinematic resistance, ft2/s
        cENG_M2_PER_S = 9       'kinematic resistance, m2/s
        cAbs_k_feet = 10        'absolute resistance, s2/ft5
    End Enum

    ''' <summary>
    ''' The cross-section geometries of a pipe.
    ''' </summary>
    Public Enum GeometryConstants
        pipeCylinderical = 0
        pipeAnnulus = 1
        pipeArbitrary = 2
        pipeCoil = 3
        pipeDuct = 4
    End Enum

    ''' <summary>
    ''' A pipe's special condition.
    ''' </summary>
    Public Enum CrackConstants
        pipeSpecCondNone = 0
        pipeCrackInput = 1      'closed
    End Enum

    ''' <summary>
    ''' The name of a geometry; an unknown number becomes cylindrical.
    ''' </summary>
    Public Function GeometryText(ByRef Geometry As Integer) As String
        Select Case Geometry
            Case GeometryConstants.pipeAnnulus
                Return "Annulus"
            Case GeometryConstants.pipeArbitrary
                Return "Arbitrary"
            Case GeometryConstants.pipeCoil
                Return "Coil"
            Case GeometryConstants.pipeDuct
                Return "Duct"
            Case Else
                Geometry = GeometryConstants.pipeCylinderical
                Return "Cylindrical"
        End Select
    End Function

    ''' <summary>
    ''' The name of a roughness (friction data) type.
    ''' </summary>
    Public Function GetRoughText(ByVal RoughnessType As Integer) As String
        Select Case RoughnessType
            Case FrictionDataDatabase.cABS_Feet
                Return "Absolute Roughness"
            Case FrictionDataDatabase.cREL
                Return "Relative Roughness"
            Case FrictionDataDatabase.cCOLEBROOK
                Return "Smooth"
            Case FrictionDataDatabase.cCW
                Return "Hazen-Williams"
            Case FrictionDataDatabase.cF_EXACT
                Return "Explicit Friction Factor"
            Case FrictionDataDatabase.cFRICTIONLESS
                Return "Frictionless"
            Case FrictionDataDatabase.cCV_IN_BASED
                Return "Cv per inch"
            Case FrictionDataDatabase.cCV_METRIC_BASED
                Return "Kv per meter"
            Case FrictionDataDatabase.cENG_FT2_PER_S
                Return "Resistance (ft2/s)"
            Case FrictionDataDatabase.cENG_M2_PER_S
                Return "Resistance (m2/s)"
            Case FrictionDataDatabase.cAbs_k_feet
                Return "Resistance"
            Case Else
                Return "Unspecified"
        End Select
    End Function

    ''' <summary>
    ''' The name of a pipe restraint (how the pipe is anchored, for the wave speed); an unknown
    ''' number becomes 0. Long gives the full description.
    ''' </summary>
    Public Function GetRestraintText(ByRef RestraintType As Integer, ByVal LongText As Boolean) As String
        Select Case RestraintType
            Case 1
                If LongText Then Return "Anchored throughout against axial movement"
                Return "Anchored Throughout"
            Case 2
                If LongText Then Return "Anchored with expansion joints throughout"
                Return "Expansion Joints"
            Case 3
                If LongText Then Return "Thick-walled pipe anchored at its upstream end"
                Return "Thick Walled"
            Case Else
                RestraintType = 0
                If LongText Then Return "Anchored at the upstream end only"
                Return "Anchored Upstream"
        End Select
    End Function

    ''' <summary>
    ''' Which wall layers a heat transfer resistance is given for.
    ''' </summary>
    Public Function GetResistanceText(ByVal ResistanceGeometry As Integer) As String
        Select Case ResistanceGeometry
            Case 1
                Return "Inside Layer"
            Case 2
                Return "Outside Layer"
            Case 3
                Return "Inside and Outside Layers"
            Case Else
                Return "None"
        End Select
    End Function

    ''' <summary>
    ''' Fills a viscosity model list: Newtonian only (a gas), or all models. The model's number is
    ''' its item's value; the selection is kept where the model is still listed.
    ''' </summary>
    Public Sub Load_ViscModel_Text(ByVal List As AFTComboBox, ByVal NewtonianOnly As Boolean)
        Dim Selected As Integer = List.SelectedIndex
        Dim Models() As String = {"Newtonian", "Pulp Stock: Duffy Method", "Pulp Stock: BHRA Method", "Power Law", "Bingham Plastic"}
        Dim i As Integer

        List.BindStart()
        For i = 0 To Models.Length - 1
            If NewtonianOnly And i > 0 Then Exit For
            List.AFTListAdd(Models(i), i)
        Next i
        List.BindEnd()
        ' A list not yet on a shown form has no items bound: it keeps no selection.
        If Selected >= 0 And Selected < List.Items.Count Then
            List.SelectedIndex = Selected
        ElseIf List.Items.Count > 0 Then
            List.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists the pipes, by number and name, with the pipe index as each item's value. ClearFirst
    ''' empties the list; OutputOnly leaves out pipes hidden from the output; SelectedOnly keeps
    ''' only the pipes selected on the Workspace.
    ''' </summary>
    Public Sub LoadPipesIntoList(ByVal List As AFTCheckedListBox, ByVal ClearFirst As Boolean, ByVal OutputOnly As Boolean, ByVal SelectedOnly As Boolean)
        Dim i As Integer

        If ClearFirst Then List.BindStart()
        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                If OutputOnly And .ShowInOutput = 0 Then Continue For
                If SelectedOnly And Not .Selected Then Continue For
                List.AFTListAdd(.NumberAndName(True, 1, False), i)
            End With
        Next i
        List.BindEnd()
    End Sub

    ''' <summary>
    ''' The lines the Model Data window lists for a pipe's fittings and losses: the pipe, then one
    ''' line a loss. Count is the number of lines.
    ''' </summary>
    Public Sub MakePipeLossPrintString(ByVal PipeIndex As Integer, ByRef PrintString() As String, ByRef Count As Integer)
        Dim i As Integer

        With PipeObj(PipeIndex)
            ReDim PrintString(.AddLossObj.NumAddLosses + 1)
            Count = 1
            PrintString(1) = .NumberAndName(True, 1, False)
            If .AddLossObj.NumAddLosses = 0 Then
                Count = 2
                PrintString(2) = vbTab & "No fittings or losses"
                Exit Sub
            End If
            For i = 1 To .AddLossObj.NumAddLosses
                Count = Count + 1
                PrintString(Count) = vbTab & COMPDATA.AddLossMgr.GetAddLossItemTextFromRef(.AddLossObj.LossID(i), 0) & _
                    vbTab & "x " & ToSTR(.AddLossObj.Quantity(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' The index of a material in the pipe material database, 0 when it is not there.
    ''' </summary>
    Public Function GetMatNameIndex(ByVal MaterialName As String) As Integer
        Dim i As Integer

        If CommonStrings.EmptyString(MaterialName) Or PipeMaterialList Is Nothing Then Return 0
        For i = 1 To UBound(PipeMaterialList)
            If PipeMaterialList(i) IsNot Nothing AndAlso Trim(PipeMaterialList(i).Name) = Trim(MaterialName) Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' Adds one type (schedule) of a database's pipe materials section to the pipe material
    ''' database: "material, density, density units, size, type, inner diameter, wall thickness,
    ''' their units"; a material or size not there yet comes first.
    ''' </summary>
    Public Sub AddPipeMaterialLine(ByVal DataLine As String)
        Dim F() As String = Split(DataLine, ",").Select(Function(S) Trim(S)).ToArray
        If F.Length < 8 Then Exit Sub
        Dim MatIndex As Integer = GetMatNameIndex(F(0))
        If MatIndex = 0 Then
            NumberOfPipeMaterials = NumberOfPipeMaterials + 1
            ReDim Preserve PipeMaterialList(NumberOfPipeMaterials)
            MatIndex = NumberOfPipeMaterials
            PipeMaterialList(MatIndex) = New CPipeMaterial With {.Name = F(0)}
            PipeMaterialList(MatIndex)(0, 0) = CSng(Val(F(1)))
            PipeMaterialList(MatIndex).PropertyUnits.Add(F(2))
        End If
        With PipeMaterialList(MatIndex)
            If .GetSizeIndex(F(3)) = 0 Then .PipeSize.Add(New CPipeMaterial.CPipeSize With {.Name = F(3)})
            .PipeSize(.GetSizeIndex(F(3))).PipeType.Add(New CPipeType With {.Name = F(4), .ID = CSng(Val(F(5))), .IDUnits = F(7), .WallThicknessFeet = CSng(Val(F(6)) * Convert_To_Feet(F(7)))})
        End With
    End Sub

    ''' <summary>
    ''' Finds a material, its size and its type in the pipe material database. Each index is 0
    ''' where the name is not found, and the ones after it are 0 then too.
    ''' </summary>
    Public Sub GetPipeMST(ByVal Material As String, ByVal Size As String, ByVal MaterialType As String, ByRef MatIndex As Integer, ByRef SizeIndex As Integer, ByRef TypeIndex As Integer)
        MatIndex = GetMatNameIndex(Material)
        SizeIndex = 0
        TypeIndex = 0
        If MatIndex = 0 Then Exit Sub
        SizeIndex = PipeMaterialList(MatIndex).GetSizeIndex(Size)
        If SizeIndex = 0 Then Exit Sub
        TypeIndex = PipeMaterialList(MatIndex).PipeSize(SizeIndex).GetTypeIndex(MaterialType)
    End Sub

    ''' <summary>
    ''' True when the material, size and type are all in the pipe material database.
    ''' </summary>
    Public Function IsPipeMSTInDatabase(ByVal Material As String, ByVal Size As String, ByVal MaterialType As String) As Boolean
        Dim MatIndex, SizeIndex, TypeIndex As Integer
        GetPipeMST(Material, Size, MaterialType, MatIndex, SizeIndex, TypeIndex)
        Return MatIndex > 0 And SizeIndex > 0 And TypeIndex > 0
    End Function

    ''' <summary>
    ''' One key for a material, size and type: the three names joined by tabs.
    ''' </summary>
    Public Function BuildMSTString(ByVal Material As String, ByVal Size As String, ByVal MaterialType As String) As String
        Return Trim(Material) & vbTab & Trim(Size) & vbTab & Trim(MaterialType)
    End Function

    ''' <summary>
    ''' The inner diameter the pipe material database gives for a pipe's material, size and type;
    ''' 0 and no units when the pipe's entry is not in the database.
    ''' </summary>
    Public Sub GetTrueSize(ByVal PipeIndex As Integer, ByRef ID As Single, ByRef IDUnits As String)
        Dim MatIndex, SizeIndex, TypeIndex As Integer

        ID = 0
        IDUnits = ""
        With PipeObj(PipeIndex)
            GetPipeMST(.Material, .Size, .MaterialType, MatIndex, SizeIndex, TypeIndex)
        End With
        If MatIndex = 0 Or SizeIndex = 0 Or TypeIndex = 0 Then Exit Sub
        With PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
            ID = .ID
            IDUnits = .IDUnits
        End With
    End Sub

    ''' <summary>
    ''' The two cross-section dimensions and the hydraulic diameter the pipe material database
    ''' gives for a non-cylindrical pipe; zeros and no units when it has no entry.
    ''' </summary>
    Public Sub GetTrueDimNonCyl(ByVal PipeIndex As Integer, ByRef Dimension1 As Single, ByRef Dimension1Units As String, ByRef Dimension2 As Single, ByRef Dimension2Units As String, ByRef ID As Single, ByRef IDUnits As String)
        Dim MatIndex, SizeIndex, TypeIndex As Integer

        Dimension1 = 0 : Dimension1Units = ""
        Dimension2 = 0 : Dimension2Units = ""
        ID = 0 : IDUnits = ""
        With PipeObj(PipeIndex)
            GetPipeMST(.Material, .Size, .MaterialType, MatIndex, SizeIndex, TypeIndex)
        End With
        If MatIndex = 0 Or SizeIndex = 0 Or TypeIndex = 0 Then Exit Sub
        With PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
            Dimension1 = .NonCylinder1 : Dimension1Units = .NonCylinder1Units
            Dimension2 = .NonCylinder2 : Dimension2Units = .NonCylinder2Units
            ID = .ID : IDUnits = .IDUnits
        End With
    End Sub

    ''' <summary>
    ''' The factor that turns a pump's specified flow into the flow the solver uses. The model
    ''' keeps no solids concentration apart from the mixture's properties, so a flow is always
    ''' the mixture's flow, and the factor is 1 for volumetric (Kind 0) and mass (Kind 1) flows.
    ''' </summary>
    Public Function GetSlurryFlowMultiplier(ByVal JctIndex As Integer, ByVal PipeIndex As Integer, ByVal SlurryFlowType As Integer, ByVal Kind As Integer) As Single
        Return 1.0!
    End Function

    ''' <summary>
    ''' What an event parameter (eventEnum) refers to: 0 time, -1 one pipe end, -2 two pipe ends,
    ''' 1 a junction quantity, 2 a difference across a junction, 3 a junction state. The types up
    ''' to 2 carry a value with units.
    ''' </summary>
    Public Function EventParameterType(ByVal EventParameter As Integer) As Integer
        Select Case EventParameter
            Case eventEnum.eventTime, eventEnum.eventTimeDiff
                Return 0
            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure, eventEnum.eventMassFlow, _
                 eventEnum.eventVolFlow, eventEnum.eventVelocity, eventEnum.eventHGL, eventEnum.eventEGL
                Return -1
            Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress, eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL
                Return -2
            Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress, eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL
                Return 2
            Case eventEnum.eventCheckValve, eventEnum.eventReliefValve, eventEnum.eventControlValve
                Return 3
            Case Else
                Return 1
        End Select
    End Function

    ''' <summary>
    ''' Sets the Workspace's largest and smallest pipe diameters (feet) from all pipes.
    ''' </summary>
    Public Sub FindMaxMinDia()
        Dim i As Integer
        Dim D As Single

        If MaxPipeIndex < 1 Then Exit Sub
        For i = 1 To MaxPipeIndex
            D = PipeObj(i).IDFeet(diaChangeEnum.diaInput)
            If i = 1 Or D > COMPDATA.WorkspacePref.MaxDiameter Then COMPDATA.WorkspacePref.MaxDiameter = D
            If i = 1 Or D < COMPDATA.WorkspacePref.MinDiameter Then COMPDATA.WorkspacePref.MinDiameter = D
        Next i
    End Sub

    ''' <summary>
    ''' True when the pipe (an index) has fittings or losses.
    ''' </summary>
    Public Function AddnlLossExist(ByVal PipeIndex As Integer) As Boolean
        If PipeIndex < 1 Or PipeIndex > MaxPipeIndex Then Return False
        Return PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0
    End Function

End Module
