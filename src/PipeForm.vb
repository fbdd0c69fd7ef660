Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The property window of a pipe: number, name, length, inner diameter and roughness with their
''' units, material, size and schedule, fittings and losses, design alert sets, and notes. The
''' pipe is copied into FormPipeObj on load and copied back on OK.
''' </summary>
Friend Class PipeForm

    Public FormPipeObj As CPipe
    Public CurrentPipeIndex As Integer
    Private OriginalRoughness As String
    Private OriginalRoughnessUnits As String

    Private Sub PipeForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        FormPipeObj = New CPipe
        FormPipeObj.ThisIsATempObj = True
        FormPipeObj.CopyMeFrom(PipeObj(CurrentPipeIndex), 1)
        ClearEntries()
        With FormPipeObj
            Me.Text = "Pipe Properties"
            AddText("Number", ToSTR(.Number), True)
            AddText("Name", .Name)
            ' A pipe of several length segments keeps them; its total shows only.
            If .NumLengthSegments > 1 Then
                AddText("Length", ToSTR(.LengthTotal) & " " & .LengthUnits, True)
            Else
                AddValue("Length", .LengthTotal, .LengthUnits, UnitTypeEnum.UnitType_Length)
            End If
            AddValue("Inner Diameter", .ID, .IDUnits, UnitTypeEnum.UnitType_Length)
            AddValue("Roughness", .Roughness, .RoughnessUnits, UnitTypeEnum.UnitType_Length)
            OriginalRoughness = EntryText("Roughness")
            OriginalRoughnessUnits = .RoughnessUnits
            AddMSTEntries()
            AddLossEntries()
            AddText("Design Alert Sets", String.Join(", ", Enumerable.Range(1, .NumDesignAlerts).Select(Function(i) ToSTR(.DesignAlertSetID(i)))))
            TXT_Notes.Text = .Notes
        End With
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview Then
            SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        End If
    End Sub

    ''' <summary>
    ''' The material, size and schedule lists of the pipe material database, each following the
    ''' one before it (a material not in the database keeps the pipe's own size and schedule).
    ''' </summary>
    Private Sub AddMSTEntries()
        Dim Names As New List(Of String) From {"None"}
        Dim i As Integer
        For i = 1 To NumberOfPipeMaterials
            Names.Add(PipeMaterialList(i).Name)
        Next i
        If Not Names.Contains(FormPipeObj.Material) Then Names.Add(FormPipeObj.Material)
        AddChoice("Material", Names.ToArray, Names.IndexOf(FormPipeObj.Material))
        AddChoice("Size", {}, 0)
        AddChoice("Schedule", {}, 0)
        For Each Caption As String In {"Material", "Size", "Schedule"}
            AddHandler CType(EntryEdit(Caption), ComboBox).SelectedIndexChanged, AddressOf MST_Changed
        Next
        MST_Changed(EntryEdit("Material"), EventArgs.Empty)
    End Sub

    ' A material lists its sizes, a size its schedules, and a schedule of the database shows its
    ' inner diameter in the units chosen.
    Private Sub MST_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim M, S, T As Integer
        Dim Own As Boolean = EntryText("Material") = FormPipeObj.Material
        GetPipeMST(EntryText("Material"), EntryText("Size"), EntryText("Schedule"), M, S, T)
        If sender Is EntryEdit("Material") Then
            FillChoice("Size", If(M > 0, PipeMaterialList(M).PipeSize.Skip(1).Select(Function(P) P.Name), {If(Own, FormPipeObj.Size, "None")}), FormPipeObj.Size)
        ElseIf sender Is EntryEdit("Size") Then
            FillChoice("Schedule", If(S > 0, PipeMaterialList(M).PipeSize(S).PipeType.Skip(1).Select(Function(P) P.Name), {If(Own, FormPipeObj.MaterialType, "None")}), FormPipeObj.MaterialType)
        ElseIf T > 0 And UnitsExist(EntryUnitsCombo("Inner Diameter").Text) Then
            With PipeMaterialList(M).PipeSize(S).PipeType(T)
                EntryEdit("Inner Diameter").Text = ToSTR(CSng(.ID * Convert_To_Feet(.IDUnits) * Convert_From_Feet(EntryUnitsCombo("Inner Diameter").Text)))
            End With
        End If
    End Sub

    ' Refills a list, showing Current when it is there, else the first item.
    Private Sub FillChoice(ByVal Caption As String, ByVal Items As IEnumerable(Of String), ByVal Current As String)
        Dim List As ComboBox = EntryEdit(Caption)
        List.Items.Clear()
        List.Items.AddRange(Items.ToArray)
        List.SelectedIndex = Math.Max(List.Items.IndexOf(Current), 0)
    End Sub

    ' The quantity of each fitting of the loss database, and the additional K, as the pipe's
    ' loss list holds them.
    Private Sub AddLossEntries()
        Dim Quantity(COMPDATA.AddLossMgr.count) As Integer
        Dim K As Single
        Dim i As Integer
        With FormPipeObj.AddLossObj
            For i = 1 To .NumAddLosses
                If .LossIndex(i) > 0 Then Quantity(.LossIndex(i)) = .Quantity(i) Else If .LossID(i) = 800 Then K = K + .Angle(i) * .Quantity(i)
            Next i
        End With
        AddValue("Additional K", K)
        For i = 1 To COMPDATA.AddLossMgr.count
            AddValue(FittingCaption(i), Quantity(i))
        Next i
    End Sub

    Private Function FittingCaption(ByVal LossIndex As Integer) As String
        FittingCaption = "Fitting: " & COMPDATA.AddLossMgr.AddLossItem(LossIndex).GetDisplayName(1, False)
    End Function

    ' The fittings and additional K entered take the place of those the pipe held.
    Private Sub SaveLosses()
        Dim i As Integer
        With FormPipeObj.AddLossObj
            For i = .NumAddLosses To 1 Step -1
                If .LossIndex(i) > 0 Or .LossID(i) = 800 Then .RemoveLoss(i)
            Next i
            If EntryValue("Additional K") > 0 Then .AddNewLoss(CAddLoss.addlossCatEnum.addlossCatSpecial, 800, 1, EntryValue("Additional K"), -1)
            For i = 1 To COMPDATA.AddLossMgr.count
                If EntryValue(FittingCaption(i)) > 0 Then .AddNewLoss(COMPDATA.AddLossMgr.AddLossItem(i).Category, COMPDATA.AddLossMgr.AddLossItem(i).ID, CInt(EntryValue(FittingCaption(i))), 0, 0, i)
            Next i
            FormPipeObj.PipeLossString = .BuildLossString
        End With
    End Sub

    Protected Overrides Function SaveData() As Boolean
        Dim EndElev As Single
        Dim ErrFlag As Integer
        Dim Sets() As String = Split(EntryText("Design Alert Sets"), ",").Select(Function(S) Trim(S)).ToArray
        Dim i As Integer
        With FormPipeObj
            .Name = EntryText("Name")
            If .NumLengthSegments <= 1 Then
                If .NumLengthSegments = 1 Then EndElev = .LengthSegmentEndElev(1)
                .LengthUnits = EntryUnits("Length")
                .ClearAllLengthSegments()
                .AddLengthSegment(EntryValue("Length"), EndElev)
            End If
            .ID = EntryValue("Inner Diameter")
            .IDUnits = EntryUnits("Inner Diameter")
            ' Roughness kept in other than length units is written back only when changed here.
            If EntryText("Roughness") <> OriginalRoughness Or (UnitsExist(OriginalRoughnessUnits) And EntryUnits("Roughness") <> OriginalRoughnessUnits) Then
                .RoughnessUnits = EntryUnits("Roughness")
                .Roughness = EntryValue("Roughness")
            End If
            .Material = EntryText("Material") : .Size = EntryText("Size") : .MaterialType = EntryText("Schedule")
            SaveLosses()
            For i = .NumDesignAlerts To 1 Step -1
                If Not Sets.Contains(ToSTR(.DesignAlertSetID(i))) Then .RemoveDesignAlert(.DesignAlertSetID(i))
            Next i
            For i = 0 To UBound(Sets)
                If IsNumeric(Sets(i)) Then .AddDesignAlert(CInt(Sets(i)), 1)
            Next i
            .Notes = TXT_Notes.Text
        End With
        PipeObj(CurrentPipeIndex).CopyMeFrom(FormPipeObj, 2)
        ' A size and schedule of the database give the inner diameter, as the pipe's own update sets it.
        With PipeObj(CurrentPipeIndex)
            .ChkPipeMSTConsistency(0, 0, ErrFlag, "")
            .UpdatePipeOnMSTAndIDChange()
            Call .IsPipeDefined(True)
        End With
        Call RefreshObjectStatus()
        SaveData = True
    End Function

End Class
