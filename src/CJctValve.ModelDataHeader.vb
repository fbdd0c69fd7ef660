' Builds the header cells for a grid of junction parameters and keeps the list of parameter codes
' selected for that grid. LoadJctTypeMDHeader turns one parameter code into one to five header
' columns. It moves the caller's column counter forward by reference, so successive calls lay
' headers side by side. SetJctTypeMDParam adds or removes a code in the 1-based array
' mvarMDParameters, whose used length is mvarNumMDParameters. It relies on MDParamIndex to find a
' code's slot, so the array never holds the same code twice.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports CodeBase.GlobalMod

Partial Friend Class CJctValve


    ''' <summary>
    ''' Writes the header text for one parameter code and sets each new column's alignment. GridCol
    ''' is passed ByRef and holds the last column already used; every branch increments it before
    ''' writing, so on return it points at the last column this call filled. Example: GridCol = 5
    ''' with ParamNum 107 writes columns 6 and 7 and returns 7. A code that matches no Case leaves
    ''' GridCol unchanged and writes nothing. Text is set through the grid's current cell, so the
    ''' row is whatever LocalGrid.Row holds when the call is made.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        'Purpose: Buildup MD Grid Headers

        ' - - - - - - - - - - - -
        If EXE_Mode Then On Error Resume Next

        ' Select Case runs exactly one matching branch, so the cases can appear in any order.
        ' Codes that come as value plus units use RightBottom for the value column and LeftBottom
        ' for the units column, except 104, where all four columns are RightBottom.
        Select Case ParamNum
            Case 106
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Exit" & vbCrLf & "Valve"
                ' Codes 106 and 112 are the only ones whose header is centred rather than right-
                ' or left-aligned.
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 107
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Exit" & vbCrLf & "Pressure"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Exit" & vbCrLf & "Pressure Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 108
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Exit" & vbCrLf & "Temperature"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Exit" & vbCrLf & "Temperature Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 109
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Restricted" & vbCrLf & "Area"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Restricted" & vbCrLf & "Area Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 102
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Model"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 124
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Source"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 134
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "3-K Loss" & vbCrLf & "Type"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 137
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Equivalent" & vbCrLf & "Length Type"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 103
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Factor"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 135
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' The label depends on the global AltLossFactorMethod: either equivalent-length
                ' method, English or Metric, gives the adjusted-factor label, and any other value
                ' gives the numbered-factor label. The text is fixed when this runs, so it
                ' reflects the method in force at that moment.
                Select Case COMPDATA.SystemData.AltLossFactorMethod
                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                        LocalGrid.Text = "Adjusted" & vbCrLf & "Loss Factor"
                    Case Else
                        LocalGrid.Text = "2nd Loss" & vbCrLf & "Factor"
                End Select
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 136
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' Uses the same two-way test on AltLossFactorMethod as code 135 above, so codes
                ' 135 and 136 switch their labels together.
                Select Case COMPDATA.SystemData.AltLossFactorMethod
                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                        LocalGrid.Text = "Loss Factor" & vbCrLf & "Units"
                    Case Else
                        LocalGrid.Text = "3rd Loss" & vbCrLf & "Factor"
                End Select
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 133
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' Reference density is a value and units pair, like 107, 108, 109 and 110, and
                ' takes two columns.
                LocalGrid.Text = "Reference" & vbCrLf & "Density"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Reference" & vbCrLf & "Density Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 126
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Percent" & vbCrLf & "Open"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 125
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Open Pct." & vbCrLf & "Data Exists"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 104
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' Code 104 takes four columns in order: independent value, its units, dependent
                ' value, its units. With GridCol = 2 on entry, it fills columns 3 to 6 and returns
                ' 6.
                LocalGrid.Text = "Independent" & vbCrLf & "Variable"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Ind. Variable" & vbCrLf & "Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Dependent" & vbCrLf & "Variable"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Dep. Variable" & vbCrLf & "Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 105
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' Code 105 takes five columns for constants a to e, the widest branch. With
                ' GridCol = 3 on entry, it ends at 8.
                LocalGrid.Text = "Loss" & vbCrLf & "Constant a"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Constant b"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Constant c"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Constant d"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Loss" & vbCrLf & "Constant e"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 132
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' This label has no line break, unlike most headers, so it sits on a single line
                ' in the header cell.
                LocalGrid.Text = "Reduced Port Config"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 110
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Base Area"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Base Area" & vbCrLf & "Units"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 111
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Valve" & vbCrLf & "Source"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 116
                ' The transient codes 116 to 123 add a column only when ShowTransientFeatures
                ' returns true. When it is false, GridCol is not advanced and no cell is written,
                ' so any later parameter takes the column this one would have used.
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "First Transient" & vbCrLf & "Data Exists"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 117
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Second Transient" & vbCrLf & "Data Exists"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 122
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "First" & vbCrLf & "Event"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 123
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Second" & vbCrLf & "Event"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If


            Case 118
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Absolute" & vbCrLf & "Transient Data"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 119
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Transient" & vbCrLf & "Special Condition"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 120
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Repeat" & vbCrLf & "Transient"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            Case 121
                If COMPDATA.ShowTransientFeatures() Then
                    GridCol = GridCol + 1
                    LocalGrid.Col = GridCol
                    LocalGrid.Text = "Transient" & vbCrLf & "Start"
                    CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                End If

            ' Centred like code 106. Its only header line is a two-part label.
            Case 112         'Sizing Level Code
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Sizing" & vbCrLf & "Level"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 113         'Pressure based constraints exist
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                ' A single-word header, left-aligned like the units columns and code 115.
                LocalGrid.Text = "Constraints"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

            Case 115
                GridCol = GridCol + 1
                LocalGrid.Col = GridCol
                LocalGrid.Text = "Jct. Cost" & vbCrLf & "Database"
                CommonControls.SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

        End Select

    End Sub

    ''' <summary>
    ''' Returns the 1-based slot of Param in mvarMDParameters, or 0 when it is absent. It scans
    ''' linearly from slot 1 up to mvarNumMDParameters and stops at the first match. Example: with
    ''' slots {_, 107, 133, 104} and a count of 3, Param 133 gives 2 and Param 999 gives 0. With a
    ''' count of 0 the loop does not run and the result is 0.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        'PURPOSE: Determine Grid Mapping For Moment Data Parameter
        '         Return 0 If Param Is Not Visible

        ' - - - - - - - - - - - - -
        If EXE_Mode Then On Error Resume Next

        Dim ParamIndex As Integer : ParamIndex = 0
        Dim i As Integer
        ' Slot 0 is never examined or filled, which is why 0 can serve as the not-found result.
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                ParamIndex = i : Exit For
            End If
        Next
        Return ParamIndex

    End Function

    ''' <summary>
    ''' Keeps mvarMDParameters in line with a selection flag for one code. Param and Selected are
    ''' ByRef but are only read. When the selection already matches the array, nothing changes: a
    ''' selected code already present, or a deselected code already absent. So repeated calls with
    ''' the same arguments are harmless.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        'PURPOSE: Buildup Moment Diagram Data Parameter Array

        ' - - - - - - - - - - - - -
        If EXE_Mode Then On Error Resume Next

        ' Determine Index For Specified Parameter
        Dim ParamIndex As Integer : ParamIndex = MDParamIndex(Param)

        ' A code is appended only after MDParamIndex reports it absent. This keeps each code in
        ' the array at most once and lets a later removal find its single slot.
        If Selected And ParamIndex = 0 Then                                 ' If param is selected but not yet included in the array
            mvarNumMDParameters = mvarNumMDParameters + 1 'then add it to the array
            ' ReDim Preserve keeps the existing entries and sets the upper bound to the new count.
            ' The array length is therefore always the count plus one, with slot 0 unused, and the
            ' new code goes at the end.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And ParamIndex > 0 Then                             ' Or - IF param is de-selected but still included in the array
            Dim i As Integer
            ' Shifts every later entry down one slot over the removed code, keeping the order of
            ' the rest. Example: {_, 107, 133, 104} with 133 at slot 2. With i = 3, slot 2 becomes
            ' 104. The count then drops to 2, and the ReDim below trims slot 3, leaving {_, 107,
            ' 104}.
            For i = ParamIndex + 1 To mvarNumMDParameters                       'Then remove it from the array
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' Shrinks the upper bound to the reduced count, dropping the duplicate left in the
            ' last slot by the shift. When the last code is removed, the count becomes 0 and only
            ' the unused slot 0 remains.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

End Class
