' Builds the text lines of a pop-up summary for a tank or reservoir junction from this class's own
' fields. FillJctTypePopUp adds one string per shown parameter to a 1-based array and records a
' numeric code for each line at the same index in a parallel array. It stores the line count in
' NumJctTypePopUpLines and returns the string array, so callers need that count to know which
' slots hold text. TypeFlag 2 forces nearly every line to appear, using placeholder text where a
' value has no units or data, while other flags show only the parameters that are set. XTSEnabled
' gates the reservoir-type, known-parameter and tank-geometry lines.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctTank

    ''' <summary>
    ''' LineCounter is raised before each write, so index 0 stays empty and text sits in slots 1 to
    ''' LineCounter. Counting every branch at TypeFlag 2 with all features on gives at most 24
    ''' lines, well inside the 40 slots.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        ' With EXE_Mode set, a runtime error moves on to the next statement, so a failing call
        ' leaves its slot unset but the function still returns.
        If EXE_Mode Then On Error Resume Next


        Dim JunctionParameter() As String, LineNumber(), LineCounter, MaxLines As Integer
        Dim Units As String

        ' Used only when TypeFlag is 2 and the value lacks units, giving lines such as "Surface
        ' Pressure= Unspecified".
        Units = "Unspecified"
        MaxLines = 40
        ' ReDim gives indexes 0 to 40 in both arrays.
        ReDim JunctionParameter(MaxLines), LineNumber(MaxLines)

        LineCounter = 0

        If XTSEnabled Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 114
            JunctionParameter(LineCounter) = "Reservoir Type: " & JUNCTION.GetTankTypeText(TankType)
        End If

        If XTSEnabled Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 116
            JunctionParameter(LineCounter) = "Known Parameters Initially: "
            ' A value outside 0–2 leaves the line as the bare prefix.
            Select Case KnownParametersInitially
                Case 0
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Liquid Level and Surface Pressure"
                Case 1
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Surface Pressure Known, Liquid Level To Be Calculated"
                Case 2
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Liquid Level Known, Surface Pressure To Be Calculated"
            End Select
        End If

        ' LiquidSurfaceType 0 labels LiquidElevation as an elevation, and any other value labels
        ' the same field as a height. Both branches use code 115.
        If LiquidSurfaceType = 0 Then
            If UnitsExist(LiquidElevationUnits) Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 115
                JunctionParameter(LineCounter) = "Liquid Surface Elevation= " & ToSTR(LiquidElevation) & " " & LiquidElevationUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 115
                JunctionParameter(LineCounter) = "Liquid Surface Elevation= " & Units
            End If
        Else
            If UnitsExist(LiquidElevationUnits) Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 115
                JunctionParameter(LineCounter) = "Liquid Height= " & ToSTR(LiquidElevation) & " " & LiquidElevationUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 115
                JunctionParameter(LineCounter) = "Liquid Height= " & Units
            End If
        End If


        ' Shows the value when UnitsExist accepts its units; otherwise TypeFlag 2 adds the
        ' placeholder, and any other flag adds nothing.
        If UnitsExist(SurfacePressureUnits) Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 103
            JunctionParameter(LineCounter) = "Surface Pressure= " & ToSTR(SurfacePressure) & " " & SurfacePressureUnits
        ElseIf TypeFlag = 2 Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 103
            JunctionParameter(LineCounter) = "Surface Pressure= " & Units
        End If

        ' The real value needs heat transfer as well as units. For example, with heat transfer off
        ' and DensityUnits set, TypeFlag 2 still prints "Density= Unspecified" and TypeFlag 1
        ' prints no line.
        If IsHeatTransferModeled And UnitsExist(DensityUnits) Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 104
            JunctionParameter(LineCounter) = "Density= " & ToSTR(Density) & " " & DensityUnits
        ElseIf TypeFlag = 2 Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 104
            JunctionParameter(LineCounter) = "Density= " & Units
        End If


        ' This is the reverse of density: the value shows whenever units exist, but the
        ' placeholder needs both TypeFlag 2 and heat transfer.
        If UnitsExist(TemperatureUnits) Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 105
            JunctionParameter(LineCounter) = "Temperature= " & ToSTR(Temperature) & " " & TemperatureUnits
        ElseIf (TypeFlag = 2) And IsHeatTransferModeled Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 105
            JunctionParameter(LineCounter) = "Temperature= " & Units
        End If

        If IsHeatTransferModeled Or TypeFlag = 2 Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 106
            ' Only -1, the Visual Basic value of True, reads as ON; 0 or any other value reads as
            ' OFF.
            If BalanceEnergy = -1 Then
                JunctionParameter(LineCounter) = "Energy Balance= ON"
            Else
                JunctionParameter(LineCounter) = "Energy Balance= OFF"
            End If
        End If


        If XTSEnabled Then
            ' Real tank geometry needs TankType 1 or more; for TankType 0 only TypeFlag 2 adds a
            ' placeholder line.
            If UnitsExist(TankElevationBottomUnits) And TankType >= 1 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 117
                JunctionParameter(LineCounter) = "Tank Bottom Elevation= " & ToSTR(TankElevationBottom) & " " & TankElevationBottomUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 117
                JunctionParameter(LineCounter) = "Tank Bottom Elevation= " & Units
            End If

            If UnitsExist(TankHeightUnits) And TankType >= 1 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 118
                JunctionParameter(LineCounter) = "Tank Height= " & ToSTR(TankHeight) & " " & TankHeightUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 118
                JunctionParameter(LineCounter) = "Tank Height= " & Units
            End If

            ' The non-uniform area flag takes priority over TankAreaUnits and adds two lines, both
            ' with code 119: the mode and whether any area data points exist.
            If UseTankVolumeData > 0 And TankType >= 1 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 119
                JunctionParameter(LineCounter) = "Non-Uniform Tank Area"
                If mvarTankVolumeData.NumDataPoints > 0 Then
                    LineCounter = LineCounter + 1
                    LineNumber(LineCounter) = 119
                    JunctionParameter(LineCounter) = "Tank Area Data Exists"
                Else
                    LineCounter = LineCounter + 1
                    LineNumber(LineCounter) = 119
                    JunctionParameter(LineCounter) = "Tank Area Data Does Not Exist"
                End If
            ElseIf UnitsExist(TankAreaUnits) And TankType >= 1 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 119
                JunctionParameter(LineCounter) = "Tank Area= " & ToSTR(TankArea) & " " & TankAreaUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 119
                JunctionParameter(LineCounter) = "Tank Area = None"
            End If

            ' For TankType 2 the constant always shows with its value, since it has no unit check.
            If True And TankType = 2 Then ' Sets the Polytropic constant dialog on
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 120
                JunctionParameter(LineCounter) = "Polytropic Constant= " & ToSTR(PolytropicConstant)
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 120
                JunctionParameter(LineCounter) = "Polytropic Constant= " & Units
            End If

            ' The maximum and minimum pressure values show only for TankType 2.
            If UnitsExist(PressureMaxUnits) And TankType = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 130
                JunctionParameter(LineCounter) = "Maximum Pressure= " & ToSTR(PressureMax) & " " & PressureMaxUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 130
                JunctionParameter(LineCounter) = "Maximum Pressure= " & Units
            End If

            If UnitsExist(PressureMinUnits) And TankType = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 131
                JunctionParameter(LineCounter) = "Minimum Pressure= " & ToSTR(PressureMin) & " " & PressureMinUnits
            ElseIf TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 131
                JunctionParameter(LineCounter) = "Minimum Pressure= " & Units
            End If
        End If

        ' These two lines appear only for TypeFlag 2 and carry labels with no values.
        If TypeFlag = 2 Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 109
            JunctionParameter(LineCounter) = "Pipe Depth Data"
        End If

        If TypeFlag = 2 Then
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 108
            JunctionParameter(LineCounter) = "K Factor Data"
        End If

        ' For example, with TypeFlag 1, AbsoluteTime 1, first event -1 and second event 3, the
        ' block is entered but adds nothing: the first event is undefined and the second needs
        ' AbsoluteTime 2 or more.
        If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 128
            End If
            ' When the event is undefined and TypeFlag is not 2, LineCounter was not raised, so
            ' skipping the write leaves the previous line intact.
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then JunctionParameter(LineCounter) = "First Event Undefined"
            Else
                JunctionParameter(LineCounter) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), False), False)
            End If
            ' The second event applies only to AbsoluteTime 2 and 3, or when TypeFlag 2 shows
            ' everything.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then
                    LineCounter = LineCounter + 1
                    LineNumber(LineCounter) = 129
                End If
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then JunctionParameter(LineCounter) = "Second Event Undefined"
                Else
                    JunctionParameter(LineCounter) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), False), False)
                End If
            End If
        End If

        ' Transient Model and data setup
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            ' Entered when either transient data set varies at index 1, or for TypeFlag 2; the
            ' model and initiation lines are then always added.
            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 121
            JunctionParameter(LineCounter) = "Transient Model: "
            ' AbsoluteTime drives both the model and initiation text. A value outside 0–3 leaves
            ' the model line as the bare prefix.
            Select Case AbsoluteTime
                Case 0
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "None"
                Case 1
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Liquid Surface Elevation"
                Case 2
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Surface Pressure"
                Case 3
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Relief Pressure"
            End Select


            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 127
            ' A value outside 0–3 still uses up a slot with code 127 but leaves its text unset.
            Select Case AbsoluteTime
                Case 0
                    JunctionParameter(LineCounter) = "Transient Initiation: Start Time"
                Case 1
                    JunctionParameter(LineCounter) = "Transient Initiation: Single Event"
                Case 2
                    JunctionParameter(LineCounter) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    JunctionParameter(LineCounter) = "Transient Initiation: Sequential Dual Events"
            End Select

            LineCounter = LineCounter + 1
            LineNumber(LineCounter) = 122
            JunctionParameter(LineCounter) = "First Transient Data"
            ' Varying data keeps the bare label; otherwise " = None" is appended.
            If mvarTransientData(0).YDataVaries(1) Then
            Else
                JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & " = None"
            End If

            ' Matches the second-event rule: shown for AbsoluteTime 2 and 3, or when TypeFlag is
            ' 2.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 123
                JunctionParameter(LineCounter) = "Second Transient Data"
                If mvarTransientData(1).YDataVaries(1) Then
                Else
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & " = None"
                End If
            End If

            If TypeFlag = 2 Then
                LineCounter = LineCounter + 1
                LineNumber(LineCounter) = 126
                JunctionParameter(LineCounter) = "Repeat Transient= "
                ' Either repeat flag alone is enough to show Yes.
                If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "Yes"
                Else
                    JunctionParameter(LineCounter) = JunctionParameter(LineCounter) & "No"
                End If
            End If

            ' Condition 1 always shows inside this block, condition 0 shows only for TypeFlag 2,
            ' and any other value adds no line.
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        LineCounter = LineCounter + 1
                        LineNumber(LineCounter) = 125
                        JunctionParameter(LineCounter) = "Transient Special Condition: None"
                    End If
                Case 1
                    LineCounter = LineCounter + 1
                    LineNumber(LineCounter) = 125
                    JunctionParameter(LineCounter) = "Transient Special Condition: Ignore Data"
            End Select

        End If

        ' Must be set before returning, since the returned array always has 41 slots whatever the
        ' number of lines filled.
        NumJctTypePopUpLines = LineCounter

        ' The whole array is returned as an Object, including the empty slot 0 and any unfilled
        ' trailing slots.
        FillJctTypePopUp = JunctionParameter

    End Function

End Class
