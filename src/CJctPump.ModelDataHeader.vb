' Writes the column header captions for a pump junction's model data into a FlexGrid table, one
' parameter at a time. The caller passes the grid, the index of the last column already used and a
' parameter number. The method moves GridCol right once per caption, selects that column with
' .Col, sets the caption through .Text, and sets alignment with SetGridColAlignment. Some
' parameters produce several columns. Others produce columns only when slurry settling mode,
' transient features, heat transfer or SSLEnabled is on, so the final layout depends on those
' settings and on the order in which the caller passes parameter numbers.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Partial Class CJctPump

	''' <summary>
	''' GridCol is ByRef and carries the column position between calls: on entry it is the last
	''' column already filled, and on return it is the last column this call wrote. For example,
	''' GridCol 4 with ParamNum 110 writes columns 5 and 6 and returns 6. .Text writes into whatever
	''' row is current on the grid, and this method never sets .Row, so the caller must select the
	''' header row first. A ParamNum with no matching Case writes nothing and leaves GridCol
	''' unchanged.
	''' </summary>
	Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

		' When EXE_Mode is true, any error from a grid call is skipped and the next statement
		' runs, so later captions are still attempted. GridCol has already been incremented before
		' .Col is set, so the returned position counts every column the branch meant to add. When
		' EXE_Mode is false, errors go back to the caller.
		If EXE_Mode Then On Error Resume Next


		' Every .Col and .Text below works on LocalGrid. Each caption uses vbCrLf to split onto
		' two lines, except a few short single-line ones.
		With LocalGrid
			' Select Case picks a branch by value, so the order of the Case blocks here has no
			' effect on the output. Column order comes only from the sequence of ParamNum values
			' the caller passes in.
			Select Case ParamNum
				' The pattern repeated throughout is: bump GridCol, select that column, write the
				' caption, then set alignment for that column by index.
				Case 102
					'Pump type
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump" & vbCrLf & "Type"
					' Text columns such as this one get LeftBottom alignment. Numeric value
					' columns mostly get RightBottom. The last two arguments are the same on every
					' call in this method.
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				Case 105
					'Design Flow Rate
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Design Flow" & vbCrLf & "Rate"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Design Flow" & vbCrLf & "Rate Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

					'flow type
					If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
						' The Flow Type column is added only in settling slurry mode, so this case
						' adds 2 or 3 columns. For example, GridCol 4 returns 6 outside settling
						' mode and 7 in it.
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Flow" & vbCrLf & "Type"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Adds one text column.
				Case 103
					'Method of Pump Check
					'Method of Pump Check is now called current configuration
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Current" & vbCrLf & "Configuration"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds four columns in value/units pairs for the independent and dependent
				' variables. Unlike most units columns here, both units columns are right-aligned.
				Case 118
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Independent" & vbCrLf & "Variable"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Ind. Variable" & vbCrLf & "Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					' Alignment is set before the caption in this one step. That order is harmless
					' because SetGridColAlignment is given the column index explicitly and does
					' not read the caption.
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					.Text = "Dependent" & vbCrLf & "Variable"
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Dep. Variable" & vbCrLf & "Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds two columns, a reference density value and its units.
				Case 114
					'Density of Reference Table
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Reference" & vbCrLf & "Density"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Reference" & vbCrLf & "Density Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds five numeric columns for constants a through e, so GridCol 10 returns as
				' 15.
				Case 119
					'Pump Curve Constant a,b,c,d,e
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump Curve" & vbCrLf & "Constant a"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump Curve" & vbCrLf & "Constant b"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump Curve" & vbCrLf & "Constant c"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump Curve" & vbCrLf & "Constant d"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump Curve" & vbCrLf & "Constant e"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Same five-column a-to-e layout as the pump curve case, with an NPSH prefix.
				Case 120
					'NPSH Curve Constant a,b,c,d,e
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Curve" & vbCrLf & "Constant a"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Curve" & vbCrLf & "Constant b"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Curve" & vbCrLf & "Constant c"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Curve" & vbCrLf & "Constant d"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Curve" & vbCrLf & "Constant e"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Same five-column a-to-e layout again, for the efficiency curve.
				Case 121
					'Efficiency Curve Constant a,b,c,d,e
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Efficiency Curve" & vbCrLf & "Constant a"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Efficiency Curve" & vbCrLf & "Constant b"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Efficiency Curve" & vbCrLf & "Constant c"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Efficiency Curve" & vbCrLf & "Constant d"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Efficiency Curve" & vbCrLf & "Constant e"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a single numeric column with no units column.
				Case 122
					'NPSH affinity law exponent
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Speed" & vbCrLf & "Affinity Exponent"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column. The caption says Runout even though the
				' existing comment says return.
				Case 123
					'Flow Rate (return)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Runout Flow" & vbCrLf & "Rate"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Runout Flow" & vbCrLf & "Rate Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one numeric column and no units column.
				Case 106
					'Speed
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Speed"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds three or four columns. Control Value and its units come first, then an
				' optional Flow Type column, then Control Type.
				Case 152
					'control value
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control" & vbCrLf & "Value"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control" & vbCrLf & "Value Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

					'flow type
					If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
						' This is the same settling-mode test as in case 105. With GridCol 20 on
						' entry, Flow Type lands in column 23 and Control Type in column 24.
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Flow" & vbCrLf & "Type"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If

					'Pump control type
					GridCol = GridCol + 1
					' Without settling mode, Control Type takes column 23 instead, so its position
					' shifts by one depending on SlurryMode.
					.Col = GridCol
					.Text = "Control" & vbCrLf & "Type"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' This is the only header in the method aligned CenterBottom.
				Case 107
					'Control When Exceeded Only
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Control When" & vbCrLf & "Exceeded Only"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column.
				Case 110
					'Heat Added to Fluid
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Heat Added" & vbCrLf & "To Fluid"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Heat Added" & vbCrLf & "Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one numeric column.
				Case 108
					'Viscosity Correction 
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Viscosity" & vbCrLf & "Correction"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column.
				Case 112
					'Shaft Size
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Shaft" & vbCrLf & "Size"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Shaft" & vbCrLf & "Size Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds three columns: max and min diameters share the single units column that
				' follows them. GridCol 8 returns as 11.
				Case 113
					'Max Impeller Diameter
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Max Impeller" & vbCrLf & "Diameter"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Min Impeller" & vbCrLf & "Diameter"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Max/Min Impeller" & vbCrLf & "Diameter Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds three columns. The first is a text column, left-aligned, followed by the
				' numeric seal drag value and its units.
				Case 111
					'Seal Drag
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Current" & vbCrLf & "Seal Drag"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Seal" & vbCrLf & "Drag"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Seal Drag" & vbCrLf & "Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column.
				Case 127
					'NPSH Reference Elevation
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Ref." & vbCrLf & "Elevation"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "NPSH Ref." & vbCrLf & "Elev. Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one numeric column.
				Case 140
					'Number Of Pumps
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Number Of" & vbCrLf & "Pumps"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one numeric column.
				Case 141
					'Impeller Ratio
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Impeller" & vbCrLf & "Ratio"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one text column.
				Case 115
					'Sizing Level
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Sizing" & vbCrLf & "Level"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one text column.
				Case 116
					'Pump list
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Pump" & vbCrLf & "List"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one text column, with a single-line caption.
				Case 117
					'Constraint
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Constraints"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Cases 142 through 149 each add one column only when ShowTransientFeatures
				' returns true. Otherwise they write nothing and leave GridCol as it was, so later
				' headers move left by one for each such case skipped.
				Case 142
					If ShowTransientFeatures() Then
						'Transient data exists
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "First Transient" & vbCrLf & "Data Exists"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, like case 142.
				Case 143
					If ShowTransientFeatures() Then
						'Transient data exists
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Second Transient" & vbCrLf & "Data Exists"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 148
					If ShowTransientFeatures() Then
						'first event
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "First" & vbCrLf & "Event"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 149
					If ShowTransientFeatures() Then
						'second event
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Second" & vbCrLf & "Event"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 144
					If ShowTransientFeatures() Then
						'Absolute transient data
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Absolute" & vbCrLf & "Transient Data"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 145
					If ShowTransientFeatures() Then
						'Transient special condition
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Transient" & vbCrLf & "Special Condition"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 146
					If ShowTransientFeatures() Then
						'Repeat transient
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Repeat" & vbCrLf & "Transient"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Transient-only, one column.
				Case 147
					If ShowTransientFeatures() Then
						'Transient start time
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Transient" & vbCrLf & "Start"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Adds a value column and a units column.
				Case 128
					'Nominal Efficiency
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Nominal" & vbCrLf & "Efficiency"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Nominal" & vbCrLf & "Eff. Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column.
				Case 129
					'NPSH
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Nominal" & vbCrLf & "NPSH"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Nominal" & vbCrLf & "NPSH Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one column.
				Case 150 'CheckValve
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Check" & vbCrLf & "Valve"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Always adds the pressure value and units pair. When IsHeatTransferModeled is
				' true, it also adds a temperature value and units pair, so this case adds 2 or 4
				' columns.
				Case 156
					'OFE  Submergence Pressure
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Submerged Pump" & vbCrLf & "Pressure"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Submerged Pump" & vbCrLf & "Pressure Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					If IsHeatTransferModeled() Then
						'OFE  Submergence Temperature
						GridCol = GridCol + 1
						' The temperature pair always follows the pressure pair, so pressure stays
						' at the same offset whether or not heat transfer is modeled.
						.Col = GridCol
						.Text = "Submerged Pump" & vbCrLf & "Temperature"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Submerged Pump" & vbCrLf & "Temperature Units"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Adds one column.
				Case 165 'four quad backwards rotation allowed
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Backwards Rotation" & vbCrLf & "Allowed"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one column.
				Case 163
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Transient" & vbCrLf & "Model"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds a value column and a units column.
				Case 161
					'rotating inertia
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Rotating" & vbCrLf & "Inertia"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Rotating" & vbCrLf & "Inertia Units"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one numeric column.
				Case 162
					'synchronous speed
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Synchronous" & vbCrLf & "Speed"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds three columns: data source, increment count and angle definition.
				Case 164
					'performance data curve fourquad
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Four Quad" & vbCrLf & "Data Source"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Number Four Quad" & vbCrLf & "Increments"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Angle" & vbCrLf & "Definition"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds one column.
				Case 169
					'steadystate pump type
					GridCol = GridCol + 1
					.Col = GridCol
					.Text = "Steady State" & vbCrLf & "Pump Curve"
					Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
				' Adds four columns when SSLEnabled is set and one column otherwise. De-Rate
				' Method is written first in both branches, so it keeps the same position either
				' way.
				Case 154
					'SSL
					If SSLEnabled Then
						'De-rate method
						GridCol = GridCol + 1
						' The impeller size units column here is right-aligned, unlike most units
						' columns.
						.Col = GridCol
						.Text = "De-Rate" & vbCrLf & "Method"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
						'Impeller size
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Impeller" & vbCrLf & "Size"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
						'Impeller size units
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Impeller" & vbCrLf & "Size Units"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
						'Percent fines
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Percent" & vbCrLf & "Fines"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					Else
						'De-rate method
						GridCol = GridCol + 1
						' Without SSLEnabled, only De-Rate Method is written and GridCol advances
						' by one.
						.Col = GridCol
						.Text = "De-Rate" & vbCrLf & "Method"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' Cases 166, 167, 168 and 155 each add one column only when SSLEnabled is set, and
				' otherwise leave GridCol unchanged.
				Case 166
					'SSL
					If SSLEnabled Then
						'User CH
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "User CH"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' SSLEnabled-only, one column.
				Case 167
					If SSLEnabled Then
						'User CQ
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "User CQ"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' SSLEnabled-only, one column.
				Case 168
					If SSLEnabled Then
						'User CE
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "User CE"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
				' SSLEnabled-only, one column. This is the last Case, and after it any unmatched
				' ParamNum falls through with no change.
				Case 155
					If SSLEnabled Then
						'De-rated efficiency
						GridCol = GridCol + 1
						.Col = GridCol
						.Text = "Efficiency" & vbCrLf & "De-Rating"
						Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
					End If
			End Select
		End With

	End Sub
End Class
