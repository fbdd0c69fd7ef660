' Keeps this tank's list of model-data parameters (mvarMDParameters, with the count in
' mvarNumMDParameters) and builds the header captions for those parameters in a grid.
' MakeTempJctTypeMDSettings saves the current list into mvarMDStore. ResetJctTypeMDToTempSettings
' later empties the list through ClearAllJctTypeMDParams and rebuilds it from that saved copy, or
' only discards the copy when asked. TransferMDSettings replaces the list with the one held by
' AllJctTypeObj.JTank. LoadJctTypeMDHeader turns one parameter number into one or more captioned
' columns, advancing a by-reference column counter so a caller can loop over parameters. When
' EXE_Mode is set, each method continues past runtime errors instead of raising them.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CJctTank
	
	'===============================================================================================
	'**********************MEMBER VARS OF THE 'CJctTank' CLASS*****************************
	'===============================================================================================
	
	'====================================================================================
	'CONVERSION SETTINGS FOR THIS OBJECT ARE STORED HERE
	'====================================================================================
	Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        'ONLY CLEAR TEMPORARY PARAMS WHEN THE USER SELECTS A DIFFERENT TANK MODEL
        'AND PERFORMS A NON-EXE COMPARED TO AN EXE COMPARE. THIS IS TO ALLOW FOR
        'THE USER SWITCHING TANKS WITHIN THE COMPARE DIALOG, WHERE THEY MAY BE
        'INTERESTED IN COMPARING SETTINGS THAT ARE COMMON TO THE DIFFERENT MODELS...
        If EXE_Mode Then
            ' Errors are suppressed only in EXE_Mode; in any other mode a failure here, such as
            ' reading NumElements while mvarMDStore is Nothing, goes back to the caller.
            On Error Resume Next
        End If
        Dim I As Integer
        With Me
            ' With ClearTempOnly the saved copy is dropped and the current parameter list is left
            ' as it is. The sub returns before the clear-and-rebuild below, so this path never
            ' changes the live settings.
            If ClearTempOnly Then
                mvarMDStore = Nothing
                Exit Sub
            End If
            'CLEAR ALL CONV. SETTINGS OF THIS OBJECT
            .ClearAllJctTypeMDParams()
            'NOW USE ANY DISK READS TO RESET THE LIBRARY TO WHAT PREVIOUS USER SELECTIONS WERE
            With mvarMDStore
                ' The list was emptied just before this loop, so it is rebuilt from the saved copy
                ' in element order 1 to NumElements rather than merged with what was there. A copy
                ' with zero elements leaves the list empty. MakeTempJctTypeMDSettings must have
                ' run first, or mvarMDStore is Nothing here.
                For I = 1 To .NumElements
                    Me.SetJctTypeMDParam(.Element(I), True)
                Next I
            End With
        End With 'ME
	End Sub
	
	''' <summary>
	''' Call this before ResetJctTypeMDToTempSettings. That sub reads mvarMDStore, which only this
	''' sub fills.
	''' </summary>
	Public Sub MakeTempJctTypeMDSettings()
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		'THIS SUB WILL SAVE THE JCTYPE LIBRARY SETTINGS TO DISK FOR LATER RESETTING
		
		Dim I As Integer
		With Me
			' Any earlier copy is thrown away, so each call replaces the saved state and does not
			' add to it. Only the most recent call can be restored.
			mvarMDStore = Nothing
			mvarMDStore = New CDynArray
			' The parameter array is used from index 1 up to the count, and slot 0 is skipped.
			' With a count of 0 the new store stays empty, and a later reset yields an empty list.
			For I = 1 To mvarNumMDParameters
				mvarMDStore.AddElement(mvarMDParameters(I), -1)
			Next I
		End With 'ME
	End Sub
	
	''' <summary>
	''' ParamNum selects the captions. GridCol is ByRef: on entry it is the last column already
	''' used, and each new column first increments it, so on return it holds the last column
	''' written. For example, GridCol 4 with ParamNum 103 writes columns 5 and 6 and returns 6. A
	''' ParamNum that matches no case writes nothing and returns GridCol unchanged. Captions go into
	''' the grid's current row, which this sub never sets, so the caller must position Row first.
	''' </summary>
	Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		Dim Cnt As Integer

        With LocalGrid
            ' The cases are not in numeric order. The left-to-right order of the columns follows
            ' the order in which the caller passes parameter numbers, not the order of this
            ' Select.
            Select Case ParamNum
                Case 103
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface" & vbCrLf & "Pressure"
                    ' Value columns are aligned RightBottom and their matching units columns
                    ' LeftBottom. Every fixed header cell is centred at the top.
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Surface" & vbCrLf & "Pressure Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                ' Tank Model produces a single column with no units column, unlike the measured
                ' quantities around it.
                Case 114
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Model"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 115
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Liquid Elev."
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Liquid Elev." & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 110
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Fluid"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 116
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Known Parameters" & vbCrLf & "Initially"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 117
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Bottom" & vbCrLf & "Elev."
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Bottom" & vbCrLf & "Elev. Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 118
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Height"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Height" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 119
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Area"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Tank Area" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 120
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Polytropic" & vbCrLf & "Constant"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 130
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Max Pressure" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 131
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Min Pressure"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Min Pressure" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 104
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Density"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Density" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 105
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                ' Cases 106, 107, 111 and 112 each add one centre-aligned column with no units
                ' column.
                Case 106
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & vbCrLf & "Energy"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                Case 107
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & vbCrLf & "Concentration"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                Case 108
                    ' Adds one column per pipe, numbered from 1 in the caption. With
                    ' mvarMaxNumPipes 3 and GridCol 10, it fills columns 11, 12 and 13 and returns
                    ' 13. If mvarMaxNumPipes is 0 or less, no column is added.
                    For Cnt = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(Cnt) & ")" & vbCrLf & "K In, K Out"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    Next Cnt

                Case 109
                    ' Adds one depth column per pipe and then a single units column shared by all
                    ' of them, so the width is mvarMaxNumPipes + 1. With 3 pipes and GridCol 20,
                    ' depths go in 21 to 23, units in 24, and 24 is returned.
                    For Cnt = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(Cnt) & ")" & vbCrLf & "Depth"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    Next Cnt
                    ' The units column is added even when the pipe loop added nothing, so this
                    ' case always advances GridCol by at least one.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pipe Depth" & vbCrLf & "Units"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                Case 111
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Depth As" & vbCrLf & "Elevation"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                Case 121
                    ' Cases 121 through 129 each add a column only when ShowTransientFeatures()
                    ' returns True. Otherwise GridCol is left unchanged, so the total number of
                    ' header columns depends on that setting at the moment of the call.
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Model"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 122
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 123
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If
                Case 124
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 125
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 126
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 127
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 128
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If

                Case 129
                    If ShowTransientFeatures() = True Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                        .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
                    End If


                ' Sizing Level is aligned CenterBottom, while the next case, Jct. Cost Database,
                ' is aligned LeftBottom as a text column.
                Case 112
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)

                Case 113
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Database"
                    SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    .set_FixedAlignment(GridCol, AlignmentSettings.flexAlignCenterTop)
            End Select
        End With
	End Sub
	
	''' <summary>
	''' Empties the parameter list. The count goes to 0 and the array is reallocated without
	''' Preserve, so every earlier entry is dropped. Slots 0 and 1 still exist afterwards, but with
	''' a count of 0 none of them is in use.
	''' </summary>
	Public Sub ClearAllJctTypeMDParams()
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		mvarNumMDParameters = 0
		ReDim mvarMDParameters(1)
	End Sub
	
	''' <summary>
	''' Replaces this object's parameter list with the one held by the shared AllJctTypeObj.JTank
	''' tank. Nothing is merged: the earlier contents are lost.
	''' </summary>
	Public Sub TransferMDSettings()
		
		If EXE_Mode Then
			On Error Resume Next
		End If
		
		'THIS SUB IS RESPONSIBLE FOR PUTTING ALLJCTTYPE SETTINGS INTO
		'THE CURRENT JCTTYPE OBJECT
		
		Dim Cnt As Integer
		Dim NewAllJctTypeObj As CJctTank
		
		' AllJctTypeObj.JTank must be set before this call; the count and each entry below are
		' read from it.
		NewAllJctTypeObj = AllJctTypeObj.JTank
		
		With Me
			mvarNumMDParameters = NewAllJctTypeObj.NumMDParams
			' The array is resized to exactly the source's count without Preserve, which leaves
			' slots 0 to count with 1 to count in use. A source count of 0 leaves only slot 0 and
			' skips the loop.
			ReDim mvarMDParameters(mvarNumMDParameters)
			
			For Cnt = 1 To mvarNumMDParameters
				' Entries are assigned one by one through the source's MDParam property, index for
				' index, so the order matches the source.
				mvarMDParameters(Cnt) = NewAllJctTypeObj.MDParam(Cnt)
			Next Cnt
		End With 'ME
		
		' Only the local variable is cleared; AllJctTypeObj.JTank itself is not affected.
		NewAllJctTypeObj = Nothing
	End Sub
End Class
