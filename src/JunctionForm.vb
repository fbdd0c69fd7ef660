Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The property window every junction kind shares: number, name, elevation and notes, with the
''' junction copied into FormJctObj on load and copied back on OK. Each kind's window adds its own
''' entries in LoadTypeData and writes them into FormJctObj in SaveTypeData.
''' </summary>
Friend Class JunctionForm
    Implements JUNCTION.iCommonJunctionForm

    ''' <summary>
    ''' The working copy the window edits. SetupFormBeforeLoad creates it, and only SaveData copies
    ''' it back to JctObj(CurrentJctIndex), so closing without OK leaves the stored junction as it
    ''' was.
    ''' </summary>
    Public FormJctObj As CJctCommon
    ''' <summary>
    ''' The slot in JctObj that this window edits. It must be set, through cCurrentJctIndex, before
    ''' SetupFormBeforeLoad runs, because that method reads JctObj at this index at once. ChkJctNum
    ''' also skips this slot when it looks for duplicate numbers.
    ''' </summary>
    Public CurrentJctIndex As Integer
    ''' <summary>
    ''' Only stored and returned through cRawDataFileName. Nothing else in this class reads it.
    ''' </summary>
    Private mvarRawDataFileName As String = ""

    ' Adds the kind's own entries, reading FormJctObj.
    Protected Overridable Sub LoadTypeData()
    End Sub

    ' Writes the kind's entries into FormJctObj; False keeps the window open.
    Protected Overridable Function SaveTypeData() As Boolean
        ' The default lets SaveData go on for kinds that add no entries of their own.
        SaveTypeData = True
    End Function

    ''' <summary>
    ''' Copies the junction into a temporary object of its kind and fills the window from it; the
    ''' stored junction is only written on OK.
    ''' </summary>
    Public Sub SetupFormBeforeLoad() Implements JUNCTION.iCommonJunctionForm.SetupFormBeforeLoad
        ' A fresh object is built on each load, so nothing from an earlier load of this window
        ' carries over.
        FormJctObj = New CJctCommon
        ' The kind is set before CopyMeFrom, so the copy lands in an object of the same junction
        ' type as the stored one.
        FormJctObj.InitializeJctType(JctObj(CurrentJctIndex).JctType)
        FormJctObj.ThisIsATempObj = True
        ' Called on the stored junction before it is copied, and skipped when the index is 0 or
        ' below.
        If CurrentJctIndex > 0 Then JctObj(CurrentJctIndex).SetConnectedPipes(True)
        FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
        ' JctIndex is set after the copy so the copy keeps the stored slot's index. ParentJctIndex
        ' on the next line holds that index negated: for example, slot 7 gives -7.
        FormJctObj.JctIndex = CurrentJctIndex
        FormJctObj.SpecificJunctionType.ParentJctIndex = 0 - CurrentJctIndex
        ' Must come after the copy, because LoadJctData and the kind's LoadTypeData read only
        ' FormJctObj.
        LoadJctData()
        ' The window is read-only in either review usage, or whenever the active scenario's
        ' read-only flag is above 0. Both tests use Or, so every operand is evaluated.
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview Or FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview Then
            SetupReadOnly()
        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            SetupReadOnly()
        End If
    End Sub

    ' Fills the window from custom junction type CustomIndex instead.
    Public Sub ShowCustomJctEdit(ByRef CustomIndex As Integer)
        Dim ErrorCode As Integer
        Dim ErrString As String = ""
        ' Relies on FormJctObj already existing, which means SetupFormBeforeLoad must have run.
        ' The custom type's data is set up before the copy and unloaded right after it.
        With COMPDATA.CustomJctObj(CustomIndex)
            .SetUpCustomData(ErrorCode, ErrString)
            FormJctObj.SetInternalToCustomJct(COMPDATA.CustomJctObj(CustomIndex))
            ' CustomName is set after SetInternalToCustomJct, so it is not overwritten by it.
            FormJctObj.CustomName = .CustomName
            .UnloadCustomData()
        End With
        ' Refills the whole window, because LoadJctData clears the entries first. The custom
        ' values replace the junction's own values on screen.
        LoadJctData()
    End Sub

    Private Sub LoadJctData()
        ' Clearing first lets LoadJctData run twice, once from SetupFormBeforeLoad and again from
        ' ShowCustomJctEdit, without adding the rows a second time.
        ClearEntries()
        Me.Text = FormJctObj.SpecificJunctionType.JctTypeName & " Properties"
        TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
        SetupJctName(Me)
        ' Entries appear in the order they are added: Number, Name and Elevation first, then
        ' whatever the kind's LoadTypeData adds.
        AddEntry("Number", TXT_JctNumber)
        AddEntry("Name", CMB_Name)
        AddValue("Elevation", FormJctObj.Elevation, FormJctObj.ElevationUnits, UnitTypeEnum.UnitType_Length)
        LoadTypeData()
        TXT_Notes.Text = FormJctObj.Notes
    End Sub

    ' The name shows from its start: filled before the table laid the list out, its text box kept
    ' only the name's end in view (the caret goes to the end and back, which scrolls it).
    Private Sub JunctionForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        CMB_Name.SelectionStart = Len(CMB_Name.Text) : CMB_Name.SelectionStart = 0
    End Sub

    ''' <summary>
    ''' Curve entries: lists of flows and of YCaption values with their units, and the order of the
    ''' polynomial fitted to them. The curve of constants C shows as five points from no flow to
    ''' MaxFlow.
    ''' </summary>
    Protected Sub AddCurveEntries(ByVal YCaption As String, ByVal C() As Single, ByVal MaxFlow As Single, ByVal FlowUnitType As Integer, ByVal FlowUnits As String, ByVal YUnitType As Integer, ByVal YUnits As String)
        Dim Flows As String = ""
        Dim i, Order As Integer
        ' Order becomes the highest index holding a nonzero constant. For example, C = {1, 2, 0.5,
        ' 0, 0} gives 2. If all constants are zero, or only C(0) is nonzero, Order stays 0 and the
        ' choice falls back to order 2.
        For i = 0 To UBound(C)
            If C(i) <> 0 Then Order = i
        Next i
        For i = 0 To 4
            ' With no positive MaxFlow the loop ends at its first pass, so Flows stays "". The
            ' same test makes CurvePoints return "", so both lists come up empty together.
            If MaxFlow <= 0 Then Exit For
            ' Five evenly spaced flows. For example, MaxFlow 100 gives "0, 25, 50, 75, 100".
            Flows = Flows & If(i > 0, ", ", "") & ToSTR(MaxFlow * i / 4)
        Next i
        AddCurveList("Curve Flows", Flows, FlowUnitType, FlowUnits)
        AddCurveList(YCaption, CurvePoints(C, MaxFlow), YUnitType, YUnits)
        AddChoice("Curve Fit Order", {"1", "2", "3", "4"}, If(Order < 1, 2, Order), {1, 2, 3, 4})
    End Sub

    ' The values of the curve of constants C at the five curve flows from no flow to MaxFlow,
    ' separated by commas ("" without a largest flow).
    Protected Function CurvePoints(ByVal C() As Single, ByVal MaxFlow As Single) As String
        Dim i As Integer
        CurvePoints = ""
        ' The upper bound of -1 makes the loop run zero times when MaxFlow is 0 or below.
        For i = 0 To If(MaxFlow > 0, 4, -1)
            ' Each point evaluates the polynomial C at the same flow that AddCurveEntries lists,
            ' so the two lists line up pair by pair.
            CurvePoints = CurvePoints & If(i > 0, ", ", "") & ToSTR(GetPolyValue(MaxFlow * i / 4, C, UBound(C)))
        Next i
    End Function

    ' A list of numbers with units of UnitType, showing Units, else the preferred units (chosen
    ' once the list is on the window, which would reset it); a units change converts them.
    Protected Sub AddCurveList(ByVal Caption As String, ByVal Numbers As String, ByVal UnitType As Integer, ByVal Units As String)
        ' DropDownList keeps the units to the listed choices only. The units are loaded before any
        ' selection is attempted.
        Dim Combo As New AFTComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        LoadUnitsInCombo(Combo, UnitType)
        AddEntry(Caption, New TextBox With {.Text = Numbers}, Combo)
        ' Change_ComboBox_ListIndex returns False when Units is not in the list, for example when
        ' it is empty. The preferred units are chosen in that case.
        If Not Change_ComboBox_ListIndex(Combo, Units) Then SelectPreferredUnits(Combo, UnitType)
        ConvertWithUnits(Caption)
    End Sub

    ''' <summary>
    ''' Fits the curve points entered to the order chosen: C its five constants, MaxFlow the largest
    ''' flow; C stays Nothing when no points are entered. False, with a message, when the points
    ''' can't be fitted.
    ''' </summary>
    Protected Function FitCurve(ByVal YCaption As String, ByRef C() As Single, ByRef MaxFlow As Single) As Boolean
        ' Splitting an empty entry still gives one element, so N is 1 for an empty list. That is
        ' why the both-empty case is handled first.
        Dim Flows() As String = Split(EntryText("Curve Flows"), ",")
        Dim Ys() As String = Split(EntryText(YCaption), ",")
        Dim N As Integer = Flows.Length
        Dim i As Integer

        FitCurve = False
        ' Both lists empty is not an error. It returns True with C untouched, so a caller that
        ' passes Nothing gets Nothing back and keeps its stored curve.
        If EntryEmpty("Curve Flows") And EntryEmpty(YCaption) Then Return True
        ' One list empty and the other not gives N = 1 or unequal lengths, so this message covers
        ' that case too.
        If Ys.Length <> N Or N < 2 Then
            MsgBox("Enter as many " & LCase(YCaption) & " as curve flows, at least two, each list separated by commas.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Function
        End If
        ' The arrays are sized N+1 and filled from index 1, leaving index 0 unused. This matches
        ' the 1-based points handed to PolyCurveFit with count N.
        Dim X(N) As Single, Y(N) As Single
        For i = 1 To N
            If Not IsNumeric(Flows(i - 1)) Or Not IsNumeric(Ys(i - 1)) Then
                ' Mid from position 7 drops the leading "Curve ". For example, "Curve Pressure
                ' Drops" becomes "Pressure Drops".
                MsgBox("The curve flows and " & LCase(Mid(YCaption, 7)) & " must be numbers.", MsgBoxStyle.Exclamation, AFTAppName)
                Exit Function
            End If
            X(i) = CSng(Flows(i - 1)) : Y(i) = CSng(Ys(i - 1))
            ' MaxFlow is ByRef and is only ever raised, starting from the caller's value.
            ' SaveLossEntries passes 0, so flows "0, 50, 100" give 100, and all-negative flows
            ' leave it at 0.
            If X(i) > MaxFlow Then MaxFlow = X(i)
        Next i
        ' Five constants are always made, whatever order is chosen. PolyCurveFit fills them for
        ' the order taken from "Curve Fit Order".
        ReDim C(4)
        PolyCurveFit(X, Y, N, EntryChoice("Curve Fit Order"), C)
        FitCurve = True
    End Function

    ''' <summary>
    ''' The loss model of an orifice, heat exchanger or general component (Models: the loss types
    ''' offered, 0 a discharge coefficient, 1 a loss factor, 3 a pressure drop curve), its K or Cd,
    ''' and its curve of pressure drops (heads or pressures, as the class keeps them) in flow.
    ''' </summary>
    Protected Sub AddLossEntries(ByVal Loss As CJctCurveLossBase, ByVal Models() As Integer)
        ' Names is indexed by model number, with 2 left blank. For example, Models {1, 3} offers
        ' "Loss Factor (K)" and "Pressure Drop Curve", each valued by its model number.
        Dim Names() As String = {"Discharge Coefficient (Cd)", "Loss Factor (K)", "", "Pressure Drop Curve"}
        Dim C(4) As Single
        Dim i As Integer
        For i = 0 To 4
            C(i) = Loss.CurveFitConstant(i)
        Next i
        AddChoice("Loss Model", Models.Select(Function(M) Names(M)).ToArray, Loss.LossType, Models)
        AddValue("K or Cd", Loss.LossValueUser, Unset:=-1)
        ' A FlowType of 1 picks mass-flow units and anything else volume flow. A PressureType of 1
        ' picks pressure-loss units and anything else length.
        AddCurveEntries("Curve Pressure Drops", C, Loss.MaxGraphX, If(Loss.FlowType = 1, UnitTypeEnum.UnitType_MassFlow, UnitTypeEnum.UnitType_VolumeFlow), Loss.FlowUnits, _
                        If(Loss.PressureType = 1, UnitTypeEnum.UnitType_PressureLoss, UnitTypeEnum.UnitType_Length), Loss.PressureUnits)
    End Sub

    ' Writes the loss entries; False, with a message, when the curve points can't be fitted.
    Protected Function SaveLossEntries(ByVal Loss As CJctCurveLossBase) As Boolean
        Dim C() As Single = Nothing
        Dim MaxFlow As Single
        Dim i As Integer
        ' The curve is fitted before anything is written, so a failed fit leaves Loss wholly
        ' unchanged and keeps the window open.
        If Not FitCurve("Curve Pressure Drops", C, MaxFlow) Then Return False
        Loss.LossType = EntryChoice("Loss Model")
        Loss.LossValueUser = EntryValue("K or Cd")
        ' With no curve points entered, only the model and K or Cd are saved, and the stored
        ' curve, its units and MaxGraphX are kept.
        If C IsNot Nothing Then
            Loss.FlowUnits = EntryUnitsCombo("Curve Flows").Text
            Loss.PressureUnits = EntryUnitsCombo("Curve Pressure Drops").Text
            ' Always stored as five constants, even for a lower-order fit.
            Loss.CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF
            Loss.NumCurveFitConsts = 5
            For i = 0 To 4
                Loss.CurveFitConstant(i) = C(i)
            Next i
            ' Only the largest flow is kept, not the entered points. On the next load,
            ' AddCurveEntries shows five fitted values from 0 to this flow in place of the user's
            ' points.
            Loss.MaxGraphX = MaxFlow
        End If
        SaveLossEntries = True
    End Function

    Protected Overrides Function SaveData() As Boolean
        ' The common fields are written into the copy first. SaveTypeData then adds the kind's own
        ' fields to the same object.
        FormJctObj.Name = Trim(CMB_Name.Text)
        FormJctObj.ElevationUnits = EntryUnits("Elevation")
        FormJctObj.Elevation = EntryValue("Elevation")
        FormJctObj.Notes = TXT_Notes.Text
        ' A False here returns before the copy-back, so JctObj keeps its old data and the window
        ' stays open.
        If Not SaveTypeData() Then Return False
        ' CopyMeFrom is called with 2 here and with 1 at load.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        ' The final transfer runs only in normal usage. Review usages copy into JctObj and stop
        ' there.
        If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormal Then Call DoFinalJctSpecXfer(CurrentJctIndex)
        SaveData = True
    End Function

#Region " iCommonJunctionForm "

    Public Property cCurrentJctIndex() As Integer Implements JUNCTION.iCommonJunctionForm.cCurrentJctIndex
        Get
            Return CurrentJctIndex
        End Get
        Set(ByVal Value As Integer)
            CurrentJctIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' One property serves two interface members, cFormUsage and FormUsage, and both read and write
    ''' the same FormUsage value.
    ''' </summary>
    Public Property cFormUsage() As GlobalMod.specwinUsageEnum Implements JUNCTION.iCommonJunctionForm.cFormUsage, JUNCTION.iCommonJunctionForm.FormUsage
        Get
            Return FormUsage
        End Get
        Set(ByVal Value As GlobalMod.specwinUsageEnum)
            FormUsage = Value
        End Set
    End Property

    Public Property cRawDataFileName() As String Implements JUNCTION.iCommonJunctionForm.cRawDataFileName
        Get
            Return mvarRawDataFileName
        End Get
        Set(ByVal Value As String)
            mvarRawDataFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other properties that return New, each read gives a fresh control that is not on
    ''' this window. Values set through it are not shown or kept, and values read from it are
    ''' defaults.
    ''' </summary>
    Public ReadOnly Property cBTN_Constants() As Button Implements JUNCTION.iCommonJunctionForm.cBTN_Constants
        Get
            Return New Button
        End Get
    End Property

    Public ReadOnly Property cCHK_DefaultIconSize() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DefaultIconSize
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayName() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayName
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_DisplayNumber() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_DisplayNumber
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCHK_ElevationSame() As CheckBox Implements JUNCTION.iCommonJunctionForm.cCHK_ElevationSame
        Get
            Return New CheckBox
        End Get
    End Property

    Public ReadOnly Property cCMB_BaseAreaType() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_BaseAreaType
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_CustomList() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_CustomList
        Get
            Return New AFTComboBox
        End Get
    End Property

    ''' <summary>
    ''' Returns the units combo of the "Elevation" table row, so callers reach the window's real
    ''' control.
    ''' </summary>
    Public ReadOnly Property cCMB_ElevationUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_ElevationUnits
        Get
            Return EntryUnitsCombo("Elevation")
        End Get
    End Property

    Public ReadOnly Property cCMB_IconSize() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_IconSize
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialPressureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialPressureUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cCMB_InitialTemperatureUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_InitialTemperatureUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    ''' <summary>
    ''' SetupJctName fills and sets the text of this combo through this property.
    ''' </summary>
    Public ReadOnly Property cCMB_Name() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_Name
        Get
            Return CMB_Name
        End Get
    End Property

    Public ReadOnly Property cCMB_UserBaseAreaUnits() As AFTComboBox Implements JUNCTION.iCommonJunctionForm.cCMB_UserBaseAreaUnits
        Get
            Return New AFTComboBox
        End Get
    End Property

    Public ReadOnly Property cFormJCTObj() As CJctCommon Implements JUNCTION.iCommonJunctionForm.cFormJCTObj
        Get
            Return FormJctObj
        End Get
    End Property

    Public ReadOnly Property cFRM_Icon() As GroupBox Implements JUNCTION.iCommonJunctionForm.cFRM_Icon
        Get
            Return New GroupBox
        End Get
    End Property

    Public ReadOnly Property cIMG_Icon() As PictureBox Implements JUNCTION.iCommonJunctionForm.cIMG_Icon
        Get
            Return New PictureBox
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Downstream() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Downstream
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_ConnectedPipe_Upstream() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_ConnectedPipe_Upstream
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_IconSize() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_IconSize
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_InitialTemperature() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_InitialTemperature
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cLBL_Loss() As Label Implements JUNCTION.iCommonJunctionForm.cLBL_Loss
        Get
            Return New Label
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientIgnore() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientIgnore
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientInfinitePipe() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientInfinitePipe
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_ApplyTransientNone() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_ApplyTransientNone
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressureHead() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressureHead
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_InitialPressurePressure() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_InitialPressurePressure
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt1() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt1
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_Alt2() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_Alt2
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cOPT_SpecialCondition_None() As RadioButton Implements JUNCTION.iCommonJunctionForm.cOPT_SpecialCondition_None
        Get
            Return New RadioButton
        End Get
    End Property

    Public ReadOnly Property cTab_Specs() As C1.Win.C1Command.C1DockingTabPage Implements JUNCTION.iCommonJunctionForm.cTab_Specs
        Get
            Return New C1.Win.C1Command.C1DockingTabPage
        End Get
    End Property

    Public ReadOnly Property cTXT_BaseArea() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_BaseArea
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_DesignFactorJct() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_DesignFactorJct
        Get
            Return New TextBox
        End Get
    End Property

    ''' <summary>
    ''' The edit box of the "Elevation" row, as built by AddValue in LoadJctData.
    ''' </summary>
    Public ReadOnly Property cTXT_Elevation() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Elevation
        Get
            Return EntryEdit("Elevation")
        End Get
    End Property

    Public ReadOnly Property cTXT_ElevationOut() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_ElevationOut
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialPressure() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialPressure
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_InitialTemperature() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_InitialTemperature
        Get
            Return New TextBox
        End Get
    End Property

    ''' <summary>
    ''' ChkJctNum reads this box's trimmed text to check the junction number.
    ''' </summary>
    Public ReadOnly Property cTXT_JctNumber() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_JctNumber
        Get
            Return TXT_JctNumber
        End Get
    End Property

    Public ReadOnly Property cTXT_Loss() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Loss
        Get
            Return New TextBox
        End Get
    End Property

    Public ReadOnly Property cTXT_Notes() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_Notes
        Get
            Return TXT_Notes
        End Get
    End Property

    Public ReadOnly Property cTXT_UserBaseArea() As TextBox Implements JUNCTION.iCommonJunctionForm.cTXT_UserBaseArea
        Get
            Return New TextBox
        End Get
    End Property
#End Region

End Class
