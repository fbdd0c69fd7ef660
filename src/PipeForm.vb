Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The property window of a pipe: number, name, length, inner diameter and roughness with their
''' units, and notes. The pipe is copied into FormPipeObj on load and copied back on OK.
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
            AddText("Material", .Material, True)
            AddText("Size", .Size, True)
            TXT_Notes.Text = .Notes
        End With
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview Then
            SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        End If
    End Sub

    Protected Overrides Function SaveData() As Boolean
        Dim EndElev As Single
        With FormPipeObj
            .Name = EntryText("Name")
            If .NumLengthSegments <= 1 Then
                If .NumLengthSegments = 1 Then EndElev = .LengthSegmentEndElev(1)
                .LengthUnits = EntryUnits("Length")
                .ClearAllLengthSegments()
                .AddLengthSegment(EntryValue("Length"), EndElev)
            End If
            .IDUnits = EntryUnits("Inner Diameter")
            .ID = EntryValue("Inner Diameter")
            ' Roughness kept in other than length units is written back only when changed here.
            If EntryText("Roughness") <> OriginalRoughness Or (UnitsExist(OriginalRoughnessUnits) And EntryUnits("Roughness") <> OriginalRoughnessUnits) Then
                .RoughnessUnits = EntryUnits("Roughness")
                .Roughness = EntryValue("Roughness")
            End If
            .Notes = TXT_Notes.Text
        End With
        PipeObj(CurrentPipeIndex).CopyMeFrom(FormPipeObj, 2)
        SaveData = True
    End Function

End Class
