Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.VBMath
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports Microsoft.VisualBasic.Compatibility

Partial Module Optimization

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub TransferContinuousDataToPipes()

        'this sub is to set continuous and numerical data for drawn pipes including:
        '   continuous dia (ContinuousDiaFt/Width/Height)
        '   num discrete different from cont (DiaNumDiscreteFromCont) 

        'if no design variables (not optimizing) then exit without changing anything...just return
        If NumDesignVariables = 0 Then Exit Sub

        Dim i As Integer
        Dim RangeSetNum As Integer
        Dim DiscreteSetNum As Integer
        Dim LowPt As Integer
        Dim HighPt As Integer
        Dim DiscretePipeDataSet As Boolean
        Dim LinkIs As Integer
        Dim pSize As String

        With OptimizationData

            'Initialize numerical and continuous data for all pipes
            For i = 1 To MaxPipeIndex
                ' The reset runs before the Method 5 exit. A discrete run therefore leaves every
                ' pipe with zero continuous sizes and zero counts, not values from a previous run.
                PipeObj(i).DiaNumDiscreteFromCont = 0
                PipeObj(i).WidthNumDiscreteFromCont = 0
                PipeObj(i).HeightNumDiscreteFromCont = 0
                PipeObj(i).ContinuousDiaFt = 0
                PipeObj(i).ContinuousWidthFt = 0
                PipeObj(i).ContinuousHeightFt = 0
            Next i

            'For discrete optimization, just exit, nothing to do here.
            If .Method = 5 Then Exit Sub

            'Set continuous data for all pipes with a design variable associated with them
            For i = 1 To NumDesignVariables

                'Set pSize = PipeSize for this pipe
                pSize = PipeObj(Abs(DesignVariablePointer(i))).PipeSizeRangeName

                'Get the range number from the pSize
                RangeSetNum = GetPipeSizeRangeNumber(pSize)

                'This section is only for pipes
                If PipeObj(Abs(DesignVariablePointer(i))).Geometry <> 4 Then

                    ' At level 4 the discrete answer is stored as the continuous size, and the
                    ' count stays at the zero set above.
                    If .OptimizeLevel = 4 Then 'not bound, just take the discrete answer and return

                        PipeObj(Abs(DesignVariablePointer(i))).ContinuousDiaFt = CSng(DesignVariableValue(i))

                    ElseIf .OptimizeLevel = 5 Then 'bound to next higher and next lower discrete pipe

                        'set the continuous dia
                        PipeObj(Abs(DesignVariablePointer(i))).ContinuousDiaFt = CSng(ContinuousDesignVariableValue(i))

                        'locate the discrete discrete size numbers that bound this continuous answer.
                        'this section retains the last discrete size that contains the continuous size,
                        'although if you break out as soon as the continuous size is smaller than that
                        'size you get the first range discrete size with a diameter larger than the continuous size.

                        'if a discrete size exactly matches then return that as the only discrete size .. set a flag
                        'to erase any data set for that pipe

                        With PipeSizeRange(RangeSetNum)

                            ' LowPt is the first size strictly larger than the continuous value.
                            ' HighPt is the size matching the discrete answer. Zero in either
                            ' means none has been found.
                            LowPt = 0
                            HighPt = 0
                            DiscretePipeDataSet = False
                            For DiscreteSetNum = 1 To .NumDiscreteSizes

                                'check for an exact match
                                'Contains a special routine for comparing real numbers using a tolerance
                                If NearRealNumbers(ContinuousDesignVariableValue(i), .DiscreteSizeList(DiscreteSetNum).TrueDiameter, 0.99999) Then DiscretePipeDataSet = True
                                ' The same tolerance test is used here, but against the discrete
                                ' answer. It decides the end of the count, not whether the count
                                ' is written.
                                If NearRealNumbers(DesignVariableValue(i), .DiscreteSizeList(DiscreteSetNum).TrueDiameter, 0.99999) Then HighPt = DiscreteSetNum

                                'find first discrete value higher than the continuous one
                                If (ContinuousDesignVariableValue(i) < .DiscreteSizeList(DiscreteSetNum).TrueDiameter) And LowPt = 0 Then LowPt = DiscreteSetNum

                                ' The early exit cannot skip the exact-match flag. LowPt uses a
                                ' strict comparison, so a size within tolerance of the continuous
                                ' value is tested no later than the pass that sets LowPt.
                                If LowPt > 0 And HighPt > 0 Then Exit For

                            Next DiscreteSetNum

                            ' An exact continuous match takes priority. The count stays 0 even if
                            ' the discrete answer is a different size.
                            If DiscretePipeDataSet Then
                                'discrete set so leave the diameter numbers 0 from initialization
                                PipeObj(Abs(DesignVariablePointer(i))).DiaNumDiscreteFromCont = 0
                            ElseIf HighPt >= LowPt Then
                                ' Worked example: sizes are 0.25, 0.33, 0.42 and 0.50 ft, the
                                ' continuous value is 0.30 and the discrete answer is 0.42. LowPt
                                ' = 2, HighPt = 3, so the count is 2: the answer is the second
                                ' size above the continuous value. If the continuous value is not
                                ' below any size, LowPt stays 0 and this branch gives HighPt + 1.
                                PipeObj(Abs(DesignVariablePointer(i))).DiaNumDiscreteFromCont = HighPt - LowPt + 1
                            Else
                                ' A discrete answer below the continuous value gives a negative
                                ' count. With the sizes above and an answer of 0.25, LowPt = 2 and
                                ' HighPt = 1, so the count is -1, one size below.
                                PipeObj(Abs(DesignVariablePointer(i))).DiaNumDiscreteFromCont = HighPt - LowPt
                            End If

                        End With

                    End If


                ElseIf PipeObj(Abs(DesignVariablePointer(i))).Geometry = 4 Then

                    'This section is only for ducts.

                    'if this is a width design variable
                    If DesignVariablePointer(i) > 0 Then

                        ' Duct width follows the same rules as pipe diameter, using the width list
                        ' of the same range set.
                        If .OptimizeLevel = 4 Then 'not bound, just take the discrete answer and return

                            PipeObj(Abs(DesignVariablePointer(i))).ContinuousWidthFt = CSng(DesignVariableValue(i))

                        ElseIf .OptimizeLevel = 5 Then 'bound to next higher and next lower discrete pipe

                            'set the continuous width
                            PipeObj(Abs(DesignVariablePointer(i))).ContinuousWidthFt = CSng(ContinuousDesignVariableValue(i))

                            'locate the discrete discrete size numbers that bound this continuous answer.
                            'this section retains the last discrete size that contains the continuous size,
                            'although if you break out as soon as the continuous size is smaller than that
                            'size you get the first range discrete size with a diameter larger than the continuous size.

                            'if a discrete size exactly matches then return that as the only discrete size .. set a flag
                            'to erase any data set for that pipe

                            With PipeSizeRange(RangeSetNum)

                                ' LowPt and HighPt carry the same meaning as in the diameter
                                ' search, but over DiscreteWidthList.
                                LowPt = 0
                                HighPt = 0
                                DiscretePipeDataSet = False
                                For DiscreteSetNum = 1 To .NumDiscreteWidths

                                    'check for an exact match
                                    'Contains a special routine for comparing real numbers using a tolerance
                                    If NearRealNumbers(ContinuousDesignVariableValue(i), .DiscreteWidthList(DiscreteSetNum).TrueDuctWidth, 0.99999) Then DiscretePipeDataSet = True
                                    If NearRealNumbers(DesignVariableValue(i), .DiscreteWidthList(DiscreteSetNum).TrueDuctWidth, 0.99999) Then HighPt = DiscreteSetNum

                                    'find first discrete value higher than the continuous one
                                    If ContinuousDesignVariableValue(i) < .DiscreteWidthList(DiscreteSetNum).TrueDuctWidth And LowPt = 0 Then LowPt = DiscreteSetNum

                                    ' The width exact-match flag is always reached before this
                                    ' exit, for the same reason as in the diameter search.
                                    If LowPt > 0 And HighPt > 0 Then Exit For

                                Next DiscreteSetNum

                                If DiscretePipeDataSet Then
                                    'discrete set so leave the width numbers 0 from initialization
                                    PipeObj(Abs(DesignVariablePointer(i))).WidthNumDiscreteFromCont = 0
                                ElseIf HighPt >= LowPt Then
                                    ' Positive count: the discrete width is this many sizes above
                                    ' the continuous width.
                                    PipeObj(Abs(DesignVariablePointer(i))).WidthNumDiscreteFromCont = HighPt - LowPt + 1
                                Else
                                    ' Negative count: the discrete width lies below the continuous
                                    ' width.
                                    PipeObj(Abs(DesignVariablePointer(i))).WidthNumDiscreteFromCont = HighPt - LowPt
                                End If

                            End With

                        End If

                    ElseIf DesignVariablePointer(i) < 0 Then


                        ' Height is handled like width. It is chosen by a negative
                        ' DesignVariablePointer entry and uses the height list.
                        If .OptimizeLevel = 4 Then 'not bound, just take the discrete answer and return

                            PipeObj(Abs(DesignVariablePointer(i))).ContinuousHeightFt = CSng(DesignVariableValue(i))

                        ElseIf .OptimizeLevel = 5 Then 'bound to next higher and next lower discrete pipe

                            'set the continuous height
                            PipeObj(Abs(DesignVariablePointer(i))).ContinuousHeightFt = CSng(ContinuousDesignVariableValue(i))

                            'locate the discrete discrete size numbers that bound this continuous answer.
                            'this section retains the last discrete size that contains the continuous size,
                            'although if you break out as soon as the continuous size is smaller than that
                            'size you get the first range discrete size with a diameter larger than the continuous size.

                            'if a discrete size exactly matches then return that as the only discrete size .. set a flag
                            'to erase any data set for that pipe

                            With PipeSizeRange(RangeSetNum)

                                ' LowPt and HighPt carry the same meaning as in the diameter
                                ' search, but over DiscreteHeightList.
                                LowPt = 0
                                HighPt = 0
                                DiscretePipeDataSet = False
                                For DiscreteSetNum = 1 To .NumDiscreteHeights

                                    'check for an exact match
                                    'Contains a special routine for comparing real numbers using a tolerance
                                    If NearRealNumbers(ContinuousDesignVariableValue(i), .DiscreteHeightList(DiscreteSetNum).TrueDuctHeight, 0.99999) Then DiscretePipeDataSet = True
                                    If NearRealNumbers(DesignVariableValue(i), .DiscreteHeightList(DiscreteSetNum).TrueDuctHeight, 0.99999) Then HighPt = DiscreteSetNum

                                    'find first discrete value higher than the continuous one
                                    If ContinuousDesignVariableValue(i) < .DiscreteHeightList(DiscreteSetNum).TrueDuctHeight And LowPt = 0 Then LowPt = DiscreteSetNum

                                    ' The height exact-match flag is always reached before this
                                    ' exit, for the same reason as in the diameter search.
                                    If LowPt > 0 And HighPt > 0 Then Exit For

                                Next DiscreteSetNum

                                If DiscretePipeDataSet Then
                                    'discrete set so leave the height numbers 0 from initialization
                                    PipeObj(Abs(DesignVariablePointer(i))).HeightNumDiscreteFromCont = 0
                                ElseIf HighPt >= LowPt Then
                                    ' Positive count: the discrete height is this many sizes above
                                    ' the continuous height.
                                    PipeObj(Abs(DesignVariablePointer(i))).HeightNumDiscreteFromCont = HighPt - LowPt + 1
                                Else
                                    ' Negative count: the discrete height lies below the
                                    ' continuous height.
                                    PipeObj(Abs(DesignVariablePointer(i))).HeightNumDiscreteFromCont = HighPt - LowPt
                                End If

                            End With

                        End If

                    End If

                End If

            Next i

            'This next section is for getting data for linked pipes to insert the data for the pipe that is driving the optimization

            For i = 1 To MaxPipeIndex

                ' This runs only after every design variable has been processed, so the driving
                ' pipe's values are final before they are copied. Linked pipes were zeroed at the
                ' start and get all their data here.
                LinkIs = LinkedPipePointer(i)

                If LinkIs > 0 Then

                    If PipeObj(i).Geometry <> 4 Then

                        'This section is only for pipes

                        'Set the continuous diameter from the pipe it is linked to

                        PipeObj(i).ContinuousDiaFt = PipeObj(LinkIs).ContinuousDiaFt
                        ' The count is copied along with the size, so a linked pipe reports the
                        ' same distance from its continuous size as its driver.
                        PipeObj(i).DiaNumDiscreteFromCont = PipeObj(LinkIs).DiaNumDiscreteFromCont

                    ElseIf PipeObj(i).Geometry = 4 Then

                        'Set the continuous width and height from the pipe it is linked to
                        'This section is only for ducts.

                        PipeObj(i).ContinuousWidthFt = PipeObj(LinkIs).ContinuousWidthFt
                        PipeObj(i).ContinuousHeightFt = PipeObj(LinkIs).ContinuousHeightFt
                        ' Both width and height are copied whichever of them was a design variable
                        ' on the driving duct.
                        PipeObj(i).WidthNumDiscreteFromCont = PipeObj(LinkIs).WidthNumDiscreteFromCont
                        PipeObj(i).HeightNumDiscreteFromCont = PipeObj(LinkIs).HeightNumDiscreteFromCont

                    End If

                End If

            Next i

        End With

    End Sub


    ''' <summary>
    ''' Adds a caution to FORMOutput for each optimized pipe or duct whose solver size sits at the
    ''' first or last entry of its range set. PipeIndexFromRow must hold a valid pipe index for
    ''' every row from 1 to MaxPipeIndex, and warnings appear in row order.
    ''' </summary>
    Public Sub CheckDiscretePipeSizes(ByRef PipeIndexFromRow() As Integer)

        'Check each optimized pipe to see if its discrete size is at either end of its range set,
        'in which case a better result may be possible with a larger range set

        Dim FoundSmallestPipe As Boolean

        Dim NumDiscreteSize As Integer
        Dim pIndex As Integer
        Dim pSize As String
        Dim PipeRow As Integer
        Dim RangeSetNumber As Integer
        Dim Message As String = ""


        With OptimizationData

            ' With no design variables, or a level below 5, nothing is added and
            ' FORMOutput.WarningLevel is left as it is.
            If (NumDesignVariables = 0) Or (.OptimizeLevel < 5) Then Exit Sub

            FoundSmallestPipe = False

            For PipeRow = 1 To MaxPipeIndex
                pIndex = PipeIndexFromRow(PipeRow)

                With PipeObj(pIndex)

                    If .IsPipeDiscreteOrDependent Then

                        pSize = PipeObj(Abs(pIndex)).PipeSizeRangeName
                        RangeSetNumber = GetPipeSizeRangeNumber(pSize)

                        ' Only geometry 0 (pipes) and 4 (ducts) are checked. Other geometries get
                        ' no warning here, although TransferContinuousDataToPipes treats every
                        ' non-4 geometry as a pipe.
                        Select Case .Geometry

                            ' Range sets with two or fewer sizes are skipped, and so are pipes
                            ' with LinkData greater than 0.
                            Case 0
                                'This section is for pipes only

                                'Find out if the pipes have more than the minimum number of discrete pipes
                                If PipeSizeRange(RangeSetNumber).NumDiscreteSizes > 2 And .LinkData <= 0 Then

                                    ' This is the last index of the list, used for the upper-end
                                    ' test.
                                    NumDiscreteSize = PipeSizeRange(RangeSetNumber).NumDiscreteSizes

                                    'Check if the pipe is the smallest one in the range
                                    If NearRealNumbers(.IDFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteSizeList(1).TrueDiameter, 0.99999) Then
                                        ' The flag is set for either end of the range, not only
                                        ' the smallest. The lowest end is tested first.
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete diameter is the lowest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                                & " " _
                                                & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                        'Check if this is the largest pipe in the range
                                    ElseIf NearRealNumbers(.IDFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteSizeList(NumDiscreteSize).TrueDiameter, 0.99999) Then
                                        ' This is reached only when the size is not also within
                                        ' tolerance of the first entry.
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete diameter is the highest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                                & " " _
                                                & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                    Else
                                        FoundSmallestPipe = False
                                    End If

                                    If FoundSmallestPipe Then
                                        ' The caution prefix and both message parts go through
                                        ' LanguageObj. The message text is built before this point
                                        ' and only added when an end was matched.
                                        FORMOutput.LST_GeneralWarnings.Items.Add("***" + LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") + "*** " & Message)
                                        ' Every caution raises WarningLevel to 2. Message is
                                        ' cleared so the next check starts empty.
                                        FORMOutput.WarningLevel = 2
                                        Message = ""
                                    End If

                                End If

                            Case 4

                                'This section is for ducts only

                                'Find out if the ducts have more than the minimum number of discrete ducts
                                'For Width
                                If (PipeSizeRange(RangeSetNumber).NumDiscreteWidths > 2) And (.LinkData <= 0) Then
                                    ' Width and height are checked independently, so one duct can
                                    ' add two cautions.
                                    NumDiscreteSize = PipeSizeRange(RangeSetNumber).NumDiscreteWidths

                                    'Check if the pipe is the smallest One in the range
                                    If NearRealNumbers(.DuctWidthFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteWidthList(1).TrueDuctWidth, 0.99999) Then
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete duct width is the lowest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                                & " " _
                                                & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                        'Check if this is the largest pipe in the range
                                    ElseIf NearRealNumbers(.DuctWidthFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteWidthList(NumDiscreteSize).TrueDuctWidth, 0.99999) Then
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete duct width is the highest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                                & " " _
                                                & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                    Else
                                        FoundSmallestPipe = False
                                    End If

                                    If FoundSmallestPipe Then
                                        FORMOutput.LST_GeneralWarnings.Items.Add("***" + LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") + "*** " & Message)
                                        FORMOutput.WarningLevel = 2
                                        Message = ""
                                    End If

                                End If

                                'For height

                                If (PipeSizeRange(RangeSetNumber).NumDiscreteHeights > 2) And (.LinkData <= 0) Then
                                    ' Each list has its own last index. Height may have a
                                    ' different number of sizes than width in the same range set.
                                    NumDiscreteSize = PipeSizeRange(RangeSetNumber).NumDiscreteHeights

                                    'Check if the pipe is the smallest One in the range
                                    If NearRealNumbers(.DuctHeightFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteHeightList(1).TrueDuctHeight, 0.99999) Then
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete duct height is the lowest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                               & " " _
                                               & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                        'Check if this is the largest pipe in the range
                                    ElseIf NearRealNumbers(.DuctHeightFeet(diaChangeEnum.diaSolver), PipeSizeRange(RangeSetNumber).DiscreteHeightList(NumDiscreteSize).TrueDuctHeight, 0.99999) Then
                                        FoundSmallestPipe = True
                                        Message = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe xxxx discrete duct height is the highest in the range set 'yyyy'.", .NumberAndName(False, 1, True), PipeSizeRange(RangeSetNumber).Name, "", "") _
                                               & " " _
                                               & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "You may be able to obtain better results if you increase the size of the range set.", "", "", "", "")

                                    Else
                                        FoundSmallestPipe = False
                                    End If

                                    If FoundSmallestPipe Then
                                        FORMOutput.LST_GeneralWarnings.Items.Add("***" + LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") + "*** " & Message)
                                        FORMOutput.WarningLevel = 2
                                        Message = ""
                                    End If

                                End If

                        End Select
                    End If
                End With
            Next PipeRow

        End With

    End Sub


    ''' <summary>
    ''' Returns the display label for variable VarIndexIn of a junction type. It returns an empty
    ''' string when the pair is not listed. Labels are literal English and do not go through
    ''' LanguageObj. Neither ByRef argument is changed.
    ''' </summary>
    Public Function GetGSCVarText(ByRef JunctionType As Integer, ByRef VarIndexIn As Integer) As String

        Dim ValueOut As String
        Dim VarIndex As Integer
        Dim i As Integer

        ' This empty string is what callers get for any combination not matched below.
        ValueOut = ""

        'for variable index set this to first valid variable of this type
        If VarIndexIn < 0 Then
            ' A negative index selects the first index that IsValidVariableForApp accepts. If none
            ' is accepted, VarIndex keeps its default of 0.
            For i = 0 To GetGSCVarMaxIndex(JunctionType)
                If IsValidVariableForApp(JunctionType, i) Then
                    VarIndex = i
                    Exit For
                End If
            Next
        Else
            ' A non-negative index is used as given, without checking IsValidVariableForApp.
            VarIndex = VarIndexIn
        End If

        ' A junction type not listed here returns an empty string without calling WriteLog. An
        ' unlisted index within a listed type is logged.
        Select Case JunctionType

            Case 0
                Select Case VarIndex
                    Case 0
                        ValueOut = "Design Factor"
                    Case 1
                        ValueOut = "Friction"
                    Case 2
                        ValueOut = "ID Reduction (Scaling)"
                    Case 3
                        ValueOut = "Insulation Thickness"
                    Case Else
                        WriteLog()
                End Select

            Case 1
                Select Case VarIndex
                    Case 0
                        ValueOut = "Imposed Flow"
                    Case Else
                        WriteLog()
                End Select

            Case 10
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Value"
                    Case 1
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

            Case 9
                Select Case VarIndex
                    Case 0
                        ValueOut = "Control Setpoint"
                    Case Else
                        WriteLog()
                End Select

            Case 3
                Select Case VarIndex
                    Case 0
                        ValueOut = "Flow"
                    Case 1
                        ValueOut = "Elevation"
                    Case 2
                        ValueOut = "Temperature"
                    Case Else
                        WriteLog()
                End Select

            Case 20
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Factor"
                    Case 1
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

            Case 15
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Factor"
                    Case 1
                        ValueOut = "Heat Rate"
                    Case 2
                        ValueOut = "Discharge Temperature"
                    Case 3
                        ValueOut = "Temperature Rise"
                    Case 4
                        ValueOut = "Enthalpy Rise"
                    Case 5
                        ValueOut = "Heat Transfer Area"
                    Case 6
                        ValueOut = "Overall Heat Transfer Coefficient"
                    Case 7
                        ValueOut = "Secondary Flow"
                    Case 8
                        ValueOut = "Secondary Inlet Temperature"
                    Case Else
                        WriteLog()
                End Select

            Case 12
                Select Case VarIndex
                    Case 0
                        'show d/a for display, not calculation!
                        ValueOut = "Diameter/Area"
                    Case 1
                        ValueOut = "Loss Factor"
                    Case 2
                        ValueOut = "Elevation"
                    Case 3
                        ValueOut = "CdA"
                    Case 4
                        ValueOut = "CdA Sonic/Subsonic"
                    Case Else
                        WriteLog()
                End Select

            Case 4
                Select Case VarIndex
                    Case 0
                        ValueOut = "Pressure"
                    Case 1
                        ValueOut = "Elevation"
                    Case 2
                        ValueOut = "Temperature"
                    Case Else
                        WriteLog()
                End Select

            Case 17
                Select Case VarIndex
                    Case 0
                        ValueOut = "Speed"
                    Case 1
                        ValueOut = "Flow"
                    Case 2
                        ValueOut = "Head Rise"
                    ' Case order does not matter because every value is distinct: 5 is always
                    ' Pressure Rise and 3 is always Impeller Size.
                    Case 5
                        ValueOut = "Pressure Rise"
                    Case 3
                        ValueOut = "Impeller Size"
                    Case 4
                        ValueOut = "Control Setpoint"
                    Case Else
                        WriteLog()
                End Select

            Case 21
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Value"
                    Case 1
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

            Case 2
                Select Case VarIndex
                    Case 0
                        ValueOut = "Liquid Level"
                    Case 1
                        ValueOut = "Surface Pressure"
                    Case 2
                        ValueOut = "Temperature"
                    Case Else
                        WriteLog()
                End Select

            Case 14
                Select Case VarIndex
                    Case 0
                        ValueOut = "Open Area"
                    Case 1
                        ValueOut = "Loss Factor"
                    Case 2
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

            Case 16
                Select Case VarIndex
                    Case 0
                        ValueOut = "Spray Area"
                    Case 1
                        ' The label is the single letter K as shown.
                        ValueOut = "K"
                    Case 2
                        ValueOut = "Number Sprinklers"
                    Case 3
                        ValueOut = "Number Sparger Holes"
                    Case 4
                        ValueOut = "Elevation"
                    Case 5
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

            Case 27
                Select Case VarIndex
                    Case 0
                        ValueOut = "Open Percentage"
                    Case Else
                        WriteLog()
                End Select

            Case 8
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Value"
                    Case 1
                        ValueOut = "Elevation"
                    Case 2
                        ValueOut = "CdA"
                    Case 3
                        ValueOut = "Open Percent"
                    Case Else
                        WriteLog()
                End Select

            Case 13
                Select Case VarIndex
                    Case 0
                        ValueOut = "Loss Factor"
                    Case 1
                        ValueOut = "CdA"
                    Case Else
                        WriteLog()
                End Select

        End Select

        'finished
        Return ValueOut

    End Function

End Module
