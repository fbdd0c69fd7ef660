' Lookup tables for goal-seek goals and variables, keyed by an integer object-type code and a
' per-type index. For goals, four parallel tables (label, highest index, a Boolean flag and a
' unit-category code) must agree index by index for every type. The two text lookups run the other
' way: they scan indices from 0 to the type's maximum and return the first whose label matches, or
' -1. Indices are per type, not per quantity; "Temperature" is 4 for the shared group of types, 6
' for type 1, 10 for type 9, 5 for type 15 and 9 for type 17. Option Compare Text makes every
' string "=" here ignore letter case, so label matches do too.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Optimization
#Region "Functions related to process operators and components"


    ''' <summary>
    ''' Returns the label of goal GoalIndex for object type ObjType. The result starts as an empty
    ''' string. An unknown ObjType has no outer Case Else, so it returns "" without calling
    ''' WriteLog. A known type with an index outside its list calls WriteLog and also returns "".
    ''' GetGSCGoalIndexFromText compares text against these exact labels, so renaming one changes
    ''' which text resolves to that index.
    ''' </summary>
    Function GetGSCGoalText(ByRef ObjType As Integer, ByRef GoalIndex As Integer) As String
        GetGSCGoalText = ""

        Select Case ObjType
            Case -1 'Channel

                ' Type -1 has five goals, 0 through 4, matching the 4 that GetGSCGoalMaxIndex
                ' returns for it.
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Pressure Drop Friction"
                    Case 3 : GetGSCGoalText = "Head Loss"
                    Case 4 : GetGSCGoalText = "Heat Rate In"
                    Case Else
                        WriteLog()
                End Select
            Case 0 'pipe
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Velocity"
                    Case 3 : GetGSCGoalText = "Pressure Stagnation"
                    Case 4 : GetGSCGoalText = "Pressure Static"
                    Case 5 : GetGSCGoalText = "Pressure Static Maximum"
                    Case 6 : GetGSCGoalText = "Pressure Static Minimum"
                    Case 7 : GetGSCGoalText = "Energy Gradeline"
                    Case 8 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 9 : GetGSCGoalText = "Pressure Drop Friction"
                    Case 10 : GetGSCGoalText = "Pressure Gradient"
                    Case 11 : GetGSCGoalText = "Head Loss"
                    Case 12 : GetGSCGoalText = "Head Gradient"
                    Case 13 : GetGSCGoalText = "Temperature"
                    Case 14 : GetGSCGoalText = "Temperature Loss"
                    ' Cases match by value, not by position, so listing 17 and 18 before 15 and 16
                    ' has no effect. Indices 0 through 27 each appear once, matching the pipe
                    ' maximum of 27.
                    Case 17 : GetGSCGoalText = "Temperature Static"
                    Case 18 : GetGSCGoalText = "Temperature Loss Static"
                    Case 15 : GetGSCGoalText = "Wall Temperature"
                    Case 16 : GetGSCGoalText = "Heat Rate Into Pipe"
                    Case 19 : GetGSCGoalText = "Reynolds Number"
                    Case 20 : GetGSCGoalText = "Enthalpy Stagnation"
                    Case 21 : GetGSCGoalText = "Enthalpy Static"
                    Case 22 : GetGSCGoalText = "Mach Number"
                    Case 23 : GetGSCGoalText = "Temperature Insulation #1 Surface"
                    Case 24 : GetGSCGoalText = "Temperature Insulation #2 Surface"
                    Case 25 : GetGSCGoalText = "Temperature Insulation #3 Surface"
                    Case 26 : GetGSCGoalText = "Temperature Superheat"
                    Case 27 : GetGSCGoalText = "Temperature Outer Surface"
                    Case Else
                        WriteLog()
                End Select
            ' These eleven type codes share one seven-entry goal list. Index 4 is Temperature and
            ' 5 and 6 are the gradelines, unlike type 1 below, where the gradelines are 4 and 5
            ' and Temperature is 6.
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Pressure Stagnation"
                    Case 3 : GetGSCGoalText = "Pressure Static"
                    Case 5 : GetGSCGoalText = "Energy Gradeline"
                    Case 6 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 4 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select
            Case 1 'Compressor
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Pressure Stagnation"
                    Case 3 : GetGSCGoalText = "Pressure Static"
                    Case 4 : GetGSCGoalText = "Energy Gradeline"
                    Case 5 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 6 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select

            ' Cv is 8 and Kv is 11, while Open Percentage and Temperature sit at 9 and 10, so the
            ' indices do not follow the listing order.
            Case 9 'Control valve
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Pressure Stagnation"
                    Case 3 : GetGSCGoalText = "Pressure Static"
                    Case 4 : GetGSCGoalText = "Energy Gradeline"
                    Case 5 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 6 : GetGSCGoalText = "Pressure Loss"
                    Case 7 : GetGSCGoalText = "Head Loss"
                    Case 8 : GetGSCGoalText = "Cv"
                    Case 11 : GetGSCGoalText = "Kv"
                    Case 9 : GetGSCGoalText = "Open Percentage"
                    Case 10 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select
            ' Type 11 has a single "Pressure" goal rather than separate stagnation and static
            ' entries.
            Case 11
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Pressure"
                    Case 1 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case Else
                        WriteLog()
                End Select
            ' Type 3 has no flow goals; its indices start at the stagnation pressure.
            Case 3 'Flow Distributor
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Pressure Stagnation"
                    Case 1 : GetGSCGoalText = "Pressure Static"
                    Case 2 : GetGSCGoalText = "Energy Gradeline"
                    Case 3 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case Else
                        WriteLog()
                End Select
            ' Heat Rate In takes index 0 here, which moves the flow goals to 1 and 2 compared with
            ' the other component types.
            Case 15 'Heat exchanger
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Heat Rate In"
                    Case 1 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 2 : GetGSCGoalText = "Mass Flow Rate"
                    Case 3 : GetGSCGoalText = "Pressure Stagnation"
                    Case 4 : GetGSCGoalText = "Pressure Static"
                    Case 6 : GetGSCGoalText = "Energy Gradeline"
                    Case 7 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 5 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select
            ' Types 4 and 2 carry the same two net-inflow labels at the same indices, so a text
            ' lookup gives the same index for either.
            Case 4 'junction
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Vol. Flow Rate Net Into Jct"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate Net Into Jct"
                    Case Else
                        WriteLog()
                End Select
            ' Pump goals run to 11, with NPSH Margin Absolute and NPSH Margin Ratio at 10 and 11.
            Case 17 'pump
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate"
                    Case 2 : GetGSCGoalText = "Pressure Stagnation"
                    Case 3 : GetGSCGoalText = "Pressure Static"
                    Case 4 : GetGSCGoalText = "Energy Gradeline"
                    Case 5 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 6 : GetGSCGoalText = "Pressure Rise"
                    Case 7 : GetGSCGoalText = "Head Rise"
                    Case 8 : GetGSCGoalText = "Power Overall"
                    Case 9 : GetGSCGoalText = "Temperature"
                    Case 10 : GetGSCGoalText = "NPSH Margin Absolute"
                    Case 11 : GetGSCGoalText = "NPSH Margin Ratio"
                    Case Else
                        WriteLog()
                End Select
            Case 2 'junction container
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Vol. Flow Rate Net Into Jct"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate Net Into Jct"
                    Case Else
                        WriteLog()
                End Select
            ' The labels end in "Out" here, so text taken from another type's flow goals, such as
            ' "Mass Flow Rate", finds no match for type 16.
            Case 16 'boundary
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Volumetric Flow Rate Out"
                    Case 1 : GetGSCGoalText = "Mass Flow Rate Out"
                    Case Else
                        WriteLog()
                End Select
            Case 7 'Energy Separator
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Pressure Stagnation"
                    Case 1 : GetGSCGoalText = "Pressure Static"
                    Case 2 : GetGSCGoalText = "Energy Gradeline"
                    Case 3 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 4 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select
            ' Type 27 uses the same five labels at the same indices as type 7 above.
            Case 27 'utility
                Select Case GoalIndex
                    Case 0 : GetGSCGoalText = "Pressure Stagnation"
                    Case 1 : GetGSCGoalText = "Pressure Static"
                    Case 2 : GetGSCGoalText = "Energy Gradeline"
                    Case 3 : GetGSCGoalText = "Hydraulic Gradeline"
                    Case 4 : GetGSCGoalText = "Temperature"
                    Case Else
                        WriteLog()
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Returns the highest valid goal index for ObjType, which is the upper bound
    ''' GetGSCGoalIndexFromText loops to. Each value equals the last index listed for that type in
    ''' GetGSCGoalText, so adding a goal there means raising the value here. The starting -1 covers
    ''' unknown types, so a loop from 0 to the result runs zero times.
    ''' </summary>
    Function GetGSCGoalMaxIndex(ByRef ObjType As Integer) As Integer

        GetGSCGoalMaxIndex = -1

        Select Case ObjType

            Case -1 : GetGSCGoalMaxIndex = 4 'Channel
            Case 0 : GetGSCGoalMaxIndex = 27 'pipe
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                GetGSCGoalMaxIndex = 6
            Case 1 : GetGSCGoalMaxIndex = 6 'Compressor
            Case 9 : GetGSCGoalMaxIndex = 11 'Control valve
            ' Type 11 has goals 0 and 1, Pressure and Hydraulic Gradeline.
            Case 11 : GetGSCGoalMaxIndex = 1 'drain
            Case 3 : GetGSCGoalMaxIndex = 3
            Case 15 : GetGSCGoalMaxIndex = 7 'Heat exchanger
            Case 4 : GetGSCGoalMaxIndex = 1 'junction
            Case 17 : GetGSCGoalMaxIndex = 11 'pump
            Case 2 : GetGSCGoalMaxIndex = 1 'junction container
            Case 16 : GetGSCGoalMaxIndex = 1 'boundary
            Case 7 : GetGSCGoalMaxIndex = 4 'Energy Separator
            Case 27 : GetGSCGoalMaxIndex = 4 'Utility

        End Select

    End Function
    ''' <summary>
    ''' Finds the index of the variable whose label equals VarText for JunctionType, or -1 if none
    ''' matches. It scans from 0 up to GetGSCVarMaxIndex, skips indices that IsValidVariableForApp
    ''' rejects, and compares each label from GetGSCVarText. The first match wins, so a duplicated
    ''' label resolves to its lowest valid index.
    ''' </summary>
    Function GetGSCVarIndexFromText(ByRef JunctionType As Integer, ByRef VarText As String) As Integer
        Dim i As Integer

        GetGSCVarIndexFromText = -1

        ' The loop bound is evaluated once, before the first pass. A -1 maximum, as for unlisted
        ' types, skips the loop and leaves -1.
        For i = 0 To GetGSCVarMaxIndex(JunctionType)
            ' Checking validity first means a matching label at an index excluded by
            ' IsValidVariableForApp is never returned.
            If IsValidVariableForApp(JunctionType, i) Then
                If GetGSCVarText(JunctionType, i) = VarText Then
                    GetGSCVarIndexFromText = i
                    Exit For
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Inverse of GetGSCGoalText: scans indices 0 through GetGSCGoalMaxIndex and returns the first
    ''' whose label equals GoalText, otherwise -1. Example: type 9 with "Kv" walks past indices 0 to
    ''' 10 and stops at 11; "kv" gives the same result because Option Compare Text ignores case.
    ''' Unlike the variable lookup, there is no validity filter.
    ''' </summary>
    Function GetGSCGoalIndexFromText(ByRef JunctionType As Integer, ByRef GoalText As String) As Integer
        Dim i As Integer

        GetGSCGoalIndexFromText = -1

        For i = 0 To GetGSCGoalMaxIndex(JunctionType)
            If GetGSCGoalText(JunctionType, i) = GoalText Then
                GetGSCGoalIndexFromText = i
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Returns the highest variable index for JunctionType, used as the loop bound in
    ''' GetGSCVarIndexFromText. Types not listed (such as -1, 5, 6, 7, 11, 18 and 19) get -1 and so
    ''' have no variables. This set of types differs from the goal tables, so a type can have goals
    ''' but no variables.
    ''' </summary>
    Function GetGSCVarMaxIndex(ByRef JunctionType As Integer) As Integer

        GetGSCVarMaxIndex = -1

        Select Case JunctionType

            Case 0 : GetGSCVarMaxIndex = 3 'pipe
            Case 1 'Compressor
                ' Type 1 depends on the module-level ComplexityLevel. Below 100, one variable
                ' (index 0) is available; at 100 or above, -1 leaves none. Example:
                ' ComplexityLevel 99 gives 0 and the lookup loop runs once; 100 gives -1 and the
                ' loop never runs.
                If ComplexityLevel < 100 Then
                    GetGSCVarMaxIndex = 0
                Else
                    GetGSCVarMaxIndex = -1
                End If
            ' Types 10 and 9 are separate cases, with maximums of 1 and 0.
            Case 10 : GetGSCVarMaxIndex = 1 'Control valve
            Case 9 : GetGSCVarMaxIndex = 0 'Control valve
            Case 3 : GetGSCVarMaxIndex = 2 'Flow Distributor
            Case 20 : GetGSCVarMaxIndex = 1 'Flow Regulator
            Case 15 : GetGSCVarMaxIndex = 8 'Heat exchanger
            Case 12 : GetGSCVarMaxIndex = 4 'meter
            Case 4 : GetGSCVarMaxIndex = 2 'junction
            Case 17 : GetGSCVarMaxIndex = 5 'pump
            Case 21 : GetGSCVarMaxIndex = 1 'pump fast response
            Case 2 : GetGSCVarMaxIndex = 2 'junction container
            Case 14 : GetGSCVarMaxIndex = 2 'splitter
            Case 16 : GetGSCVarMaxIndex = 5 'boundary
            Case 27 : GetGSCVarMaxIndex = 0 'Utility
            Case 8 : GetGSCVarMaxIndex = 3 'diverter
            Case 13 : GetGSCVarMaxIndex = 1 'load

        End Select

    End Function

    ''' <summary>
    ''' Returns a Boolean flag per goal. In the types with a per-index table, True falls on the
    ''' pressure, gradeline, temperature and enthalpy goals (going by their GetGSCGoalText labels).
    ''' False falls on flows, drops, losses, rises, rates, counts and ratios, and also on pipe goals
    ''' 5 and 6, the static pressure maximum and minimum. The result starts False, so unmatched
    ''' indices and types call WriteLog and return False.
    ''' </summary>
    Function GetGSCGoalInOutType(ByRef ObjType As Integer, ByRef GoalIndex As Integer) As Boolean
        GetGSCGoalInOutType = False

        Select Case ObjType

            ' Types -1, 11, 3, 4, 2, 16, 7 and 27 return False for any GoalIndex without
            ' range-checking it, so no out-of-range index on them reaches WriteLog.
            Case -1 : GetGSCGoalInOutType = False 'Channel
            Case 0 'pipe
                Select Case GoalIndex
                    ' The two lists split pipe indices 0 to 27 with each index in exactly one
                    ' list, fourteen per list.
                    Case 0, 1, 2, 5, 6, 9, 10, 11, 12, 14, 16, 18, 19, 22
                        GetGSCGoalInOutType = False
                    Case 3, 4, 7, 8, 13, 15, 17, 20, 21, 23, 24, 25, 26, 27
                        GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select
            ' For this shared group, indices 2 to 6 are True: the pressures at 2 and 3,
            ' Temperature at 4 and the gradelines at 5 and 6.
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                Select Case GoalIndex
                    Case 0, 1
                        GetGSCGoalInOutType = False
                    Case 2, 3, 4, 5, 6
                        GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select

            Case 1 'Compressor
                Select Case GoalIndex
                    Case 0, 1 : GetGSCGoalInOutType = False
                    Case 2, 3, 4, 5, 6 : GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select

            ' Cv (8), Open Percentage (9) and Kv (11) are False along with the flows and losses.
            ' Only the pressures, gradelines and Temperature (10) are True.
            Case 9 'Control valve
                Select Case GoalIndex
                    Case 0, 1, 6, 7, 8, 9, 11 : GetGSCGoalInOutType = False
                    Case 2, 3, 4, 5, 10 : GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select

            Case 11 'drain
                GetGSCGoalInOutType = False

            Case 3 'Flow Distributor
                GetGSCGoalInOutType = False

            Case 15 'Heat exchanger
                Select Case GoalIndex
                    Case 0, 1, 2 : GetGSCGoalInOutType = False
                    Case 3, 4, 5, 6, 7 : GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select

            Case 4 'junction
                GetGSCGoalInOutType = False

            ' The NPSH margins (10, 11), Power Overall and both rise goals are False; Temperature
            ' sits at 9 here and is True.
            Case 17 'pump
                Select Case GoalIndex
                    Case 0, 1, 6, 7, 8, 10, 11 : GetGSCGoalInOutType = False
                    Case 2, 3, 4, 5, 9 : GetGSCGoalInOutType = True
                    Case Else
                        WriteLog()
                End Select

            Case 2 'junction container
                GetGSCGoalInOutType = False
            Case 16 'boundary
                GetGSCGoalInOutType = False
            Case 7 'Energy Separator
                GetGSCGoalInOutType = False
            Case 27 'utility
                GetGSCGoalInOutType = False
            ' Unlike GetGSCGoalText, an unknown ObjType here reaches this branch and calls
            ' WriteLog.
            Case Else
                WriteLog()
        End Select

    End Function

    ''' <summary>
    ''' Returns an integer unit-category code for a goal. Codes are shared across types by the
    ''' quantity in the label: 4 volumetric flow, 5 mass flow, 6 pressure, 11 pressure drop, loss or
    ''' rise, 0 gradelines and head goals, 7 temperature, 26 temperature loss, 25 heat rate and 21
    ''' enthalpy. When IsDifferential is True, pressure goals switch from 6 to 11 and temperature
    ''' goals from 7 to 26, so they take the same code as the native drop and loss goals.
    ''' </summary>
    Function GetGSCGoalUnitType(ByRef ObjType As Integer, ByRef GoalIndex As Integer, Optional ByRef IsDifferential As Boolean = False) As Integer

        ' Nothing assigns the result before this Select, so any path that ends in WriteLog returns
        ' the Integer default 0. That is the same value the gradeline and head goals return.
        Select Case ObjType

            Case -1
                'channel
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2 : GetGSCGoalUnitType = 11
                    Case 3 : GetGSCGoalUnitType = 0
                    Case 4 : GetGSCGoalUnitType = 25
                    Case Else
                        WriteLog()
                End Select
            Case 0
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2 : GetGSCGoalUnitType = 3
                    ' Example: pipe goal 4 (Pressure Static) gives 6, or 11 when IsDifferential is
                    ' True. Goal 9 (Pressure Drop Friction) is 11 regardless of the flag.
                    Case 3, 4, 5, 6
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 7, 8, 11
                        GetGSCGoalUnitType = 0
                    ' Head Gradient (12), Reynolds Number (19) and Mach Number (22) all return -1,
                    ' as do Cv, Kv and NPSH Margin Ratio in other types.
                    Case 12 : GetGSCGoalUnitType = -1
                    Case 9 : GetGSCGoalUnitType = 11
                    Case 10 : GetGSCGoalUnitType = 13
                    ' Temperature, Wall Temperature and Temperature Static switch to 26 when
                    ' IsDifferential is set. The loss goals 14 and 18 are 26 either way.
                    Case 13, 15, 17 : GetGSCGoalUnitType = 7 'temperature
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case 14, 18 : GetGSCGoalUnitType = 26 'delta temperature
                    Case 16 : GetGSCGoalUnitType = 25
                    Case 19 : GetGSCGoalUnitType = -1
                    Case 20 : GetGSCGoalUnitType = 21
                    Case 21 : GetGSCGoalUnitType = 21
                    Case 22 : GetGSCGoalUnitType = -1
                    Case 23, 24, 25, 27 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    ' Temperature Superheat is 26 whether or not IsDifferential is set.
                    Case 26 : GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select

            ' Follows the shared group's index layout from GetGSCGoalText, so 4 gets the
            ' temperature code and 5 and 6 get the gradeline code 0.
            Case 5, 6, 8, 10, 12, 13, 14, 18, 19, 20, 21
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2, 3
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 5, 6 : GetGSCGoalUnitType = 0
                    Case 4 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select

            Case 1 'Compressor
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2, 3
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 4, 5 : GetGSCGoalUnitType = 0
                    Case 6 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select
            Case 9 'Control valve
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2, 3
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 4, 5, 7 : GetGSCGoalUnitType = 0
                    Case 6 : GetGSCGoalUnitType = 11
                    ' Cv and Kv return -1, while Open Percentage (9) gets its own code, 22.
                    Case 8, 11 'Cv, Kv
                        GetGSCGoalUnitType = -1
                    Case 9 : GetGSCGoalUnitType = 22 'opening
                    Case 10 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select

            ' Type 11's single Pressure goal follows the same 6-to-11 switch as the stagnation and
            ' static pressures of other types.
            Case 11 'drain
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 1 : GetGSCGoalUnitType = 0
                    Case Else
                        WriteLog()
                End Select

            Case 3 'Flow Distributor
                Select Case GoalIndex
                    Case 0, 1
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 2, 3 : GetGSCGoalUnitType = 0
                    Case Else
                        WriteLog()
                End Select
            Case 15 'Heat exchanger
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 25
                    Case 1 : GetGSCGoalUnitType = 4
                    Case 2 : GetGSCGoalUnitType = 5
                    Case 3, 4
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 6, 7 : GetGSCGoalUnitType = 0
                    Case 5 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select
            Case 4 'junction
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case Else
                        WriteLog()
                End Select
            Case 17 'pump
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case 2, 3
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 4, 5
                        GetGSCGoalUnitType = 0
                    ' For type 17, Pressure Rise is 11 and Head Rise is 0 with no IsDifferential
                    ' switch, and Power Overall has code 9.
                    Case 6
                        GetGSCGoalUnitType = 11
                    Case 7
                        GetGSCGoalUnitType = 0
                    Case 8
                        GetGSCGoalUnitType = 9
                    Case 9
                        GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    ' NPSH Margin Ratio (11) returns -1, while NPSH Margin Absolute (10) shares
                    ' code 0 with the head goals.
                    Case 11
                        GetGSCGoalUnitType = -1
                    Case 10
                        GetGSCGoalUnitType = 0
                    Case Else
                        WriteLog()
                End Select
            Case 2 'junction container
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case Else
                        WriteLog()
                End Select
            Case 16 'boundary
                Select Case GoalIndex
                    Case 0 : GetGSCGoalUnitType = 4
                    Case 1 : GetGSCGoalUnitType = 5
                    Case Else
                        WriteLog()
                End Select
            Case 7 'Energy Separator
                Select Case GoalIndex
                    Case 0, 1
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 2, 3 : GetGSCGoalUnitType = 0
                    Case 4 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select
            Case 27 'utility
                Select Case GoalIndex
                    Case 0, 1
                        GetGSCGoalUnitType = 6
                        If IsDifferential Then GetGSCGoalUnitType = 11
                    Case 2, 3 : GetGSCGoalUnitType = 0
                    Case 4 : GetGSCGoalUnitType = 7
                        If IsDifferential Then GetGSCGoalUnitType = 26
                    Case Else
                        WriteLog()
                End Select
            Case Else
                WriteLog()
        End Select


    End Function


#End Region

End Module
