Option Compare Text
#Region "Imports"
Imports CodeBase.GlobalMod
Imports CodeBase.WorkMod
Imports CodeBase.CompData

#End Region
Module CommonSort

	''' <summary>
	''' These values are the GroupType codes described in SortedObjects; sortsetJctType is
	''' handled only for junctions.
	''' </summary>
	Public Enum sortsetEnum
		sortsetAll = 0
		sortsetWSSelect = 1
		sortsetUser = 2
		sortsetJctType = 3
		sortsetTagRegistry = 4
	End Enum

	' <summary>
	' column header comparer for sorting listview columns
	' </summary>
	Public Class ListViewColumnSorter
		Implements IComparer

		''' <summary>
		''' Items are compared by the text of one column, so numbers sort as text: "10" comes
		''' before "9".
		''' </summary>
		Private ColumnToSort As Integer
		Private OrderOfSort As SortOrder
		Private ObjectCompare As System.Collections.CaseInsensitiveComparer

		' <summary>
		' constructor
		' </summary>
		Public Sub New()
			' Initialize the column to '0'.
			ColumnToSort = 0
			' Initialize the sort order to 'none'.
			OrderOfSort = SortOrder.None
			' Initialize the CaseInsensitiveComparer object.
			ObjectCompare = New System.Collections.CaseInsensitiveComparer()
		End Sub

		' <summary>
		' define the compare method for listview sorts
		' </summary>
		Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

			Dim CompareResult As Integer
			Dim listviewX As ListViewItem
			Dim listviewY As ListViewItem

			' Cast the objects x and y to ListViewItem objects
			listviewX = CType(x, ListViewItem)
			' SubItems(ColumnToSort) must exist on both items, and index 0 is the item's own
			' text.
			listviewY = CType(y, ListViewItem)
			' Perform the comparison
			CompareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
			' Calculate the correct return according to desired sort order.
			If OrderOfSort = SortOrder.Ascending Then
				Compare = CompareResult
			ElseIf OrderOfSort = SortOrder.Descending Then
				Compare = -CompareResult
			Else
				' With SortOrder.None every pair reports equal, so sorting gives no column
				' order.
				Compare = 0
			End If
		End Function
		Public Property SortColumn() As Integer
			' <summary>
			' set the column to be sorted
			' </summary>
			Get
				SortColumn = ColumnToSort
			End Get
			Set(value As Integer)
				ColumnToSort = value
			End Set
		End Property
		Public Property Order() As System.Windows.Forms.SortOrder
			' <summary>
			' set the sort order of the selected listview's column to either ascending of descending order
			' </summary>
			Get
				Order = OrderOfSort
			End Get
			Set(value As System.Windows.Forms.SortOrder)
				OrderOfSort = value
			End Set
		End Property
	End Class

	Public Sub SortSingleArrayAscendingWithStringAndIntegerData(ByRef SortArray As Single(), ByRef Ref_String As String(), ByRef Ref_Key As Integer(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array AscendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Boolean
		For i = 1 To ArraySize
			lTest = False
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) > SortArray(j - 1) Then
					SwapSingle(SortArray(j), SortArray(j - 1))
					' Ref_Key and Ref_String are swapped together with SortArray, so each
					' position keeps its three values together. All three arrays must reach
					' index ArraySize.
					SwapIntegers(Ref_Key(j), Ref_Key(j - 1))
					SwapStrings(Ref_String(j), Ref_String(j - 1))
					lTest = True
				End If
			Next j
			If Not lTest Then Exit For
		Next i
	End Sub


	Public Sub Sort_ArrayAbsolute(ByRef A As Integer(), ByRef Size As Integer)
		' =
		' --- this sub will sort an integer array by its Absolute value, list of Integer
		Dim I As Integer, J As Integer, Flag As Integer
		' In every sub here with this guard, when EXE_Mode is set a runtime error such as Size
		' past the array bounds is skipped and execution goes on at the next statement.
		' Otherwise the error reaches the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' Math.Abs throws OverflowException for Integer.MinValue.
				If Math.Abs(A(J)) < Math.Abs(A(J - 1)) Then
					SwapIntegers(A(J), A(J - 1))
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	Public Sub Sort_Integer_Array_With_IntegerData(ByRef A As Integer(), ByRef B As Integer(), ByRef Size As Integer, Optional ByVal SortByAbsValue As Boolean = False)
		' =
		' --- this sub will sort an integer array along with an associated integer array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' By absolute value, {-5, 3} becomes {3, -5}, and ties such as -2 and 2 keep
				' their input order. B is swapped in the same step, so each B(J) stays paired
				' with its A(J).
				If SortByAbsValue Then
					If Math.Abs(A(J)) < Math.Abs(A(J - 1)) Then
						SwapIntegers(A(J), A(J - 1))
						SwapIntegers(B(J), B(J - 1))
						Flag = 1
					End If
				Else
					If A(J) < A(J - 1) Then
						SwapIntegers(A(J), A(J - 1))
						SwapIntegers(B(J), B(J - 1))
						Flag = 1
					End If
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	Public Sub Sort_String_Array(ByRef A As String(), ByRef Size As Integer)
		' =
		' --- this sub will sort a string array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Integer
		Dim Temp As String
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' Under Option Compare Text this comparison ignores case, so "abc" and "ABC"
				' count as equal and are never swapped.
				If A(J) < A(J - 1) Then
					Temp = A(J)
					A(J) = A(J - 1)
					A(J - 1) = Temp
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub
	Public Sub Sort_String_Array_With_LongData(ByRef AString As String(), ByRef BLong As Integer(), ByRef Size As Integer)
		' =
		' --------------------- sort string array and carry long integer array along with it
		Dim I As Integer, J As Integer, Flag As Integer
		Dim TempS As String, TempL As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' Case-insensitive under Option Compare Text. BLong moves in the same swap, so
				' each string keeps its number.
				If AString(J) < AString(J - 1) Then
					TempS = AString(J)
					AString(J) = AString(J - 1)
					AString(J - 1) = TempS
					TempL = BLong(J)
					BLong(J) = BLong(J - 1)
					BLong(J - 1) = TempL
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	Public Sub Sort_String_Array_With_IntegerData(ByRef AString As String(), ByRef BInteger As Integer(), ByRef Size As Integer)
		' =
		' --------------------- sort string array and carry integer array along with it
		Dim I As Integer, J As Integer, Flag As Integer
		Dim TempS As String, TempI As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				If AString(J) < AString(J - 1) Then
					TempS = AString(J)
					AString(J) = AString(J - 1)
					AString(J - 1) = TempS
					TempI = BInteger(J)
					BInteger(J) = BInteger(J - 1)
					BInteger(J - 1) = TempI
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	Public Sub SortSingleArrayWithIntegerAscending(ByRef SortArray As Single(), ByRef Ref_Key As Integer(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array AscendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) > SortArray(j - 1) Then
					SwapSingle(SortArray(j), SortArray(j - 1))
					SwapIntegers(Ref_Key(j), Ref_Key(j - 1))
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub SortSingleArrayWithIntegerDescending(ByRef SortArray As Single(), ByRef Ref_Key As Integer(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array DescendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) < SortArray(j - 1) Then
					SwapSingle(SortArray(j), SortArray(j - 1))
					SwapIntegers(Ref_Key(j), Ref_Key(j - 1))
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub Sort_Integer_Array(ByRef A As Integer(), ByRef Size As Integer)
		' =
		' --- this sub will sort an integer array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				If A(J) < A(J - 1) Then
					SwapIntegers(A(J), A(J - 1))
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub
	Public Sub Sort_Long_Array_With_StringData(ByRef ALong As Integer(), ByRef BString As String(), ByRef Size As Integer)
		' =
		' --- this sub will sort a long integer array along with an associated string array AscendingOrder
		Dim I As Integer, J As Integer, Flag As Integer
		Dim L As Integer, Temp As String
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' BString moves in the same swap, so each string stays with its number. Equal
				' numbers keep their input order.
				If ALong(J) < ALong(J - 1) Then
					Temp = BString(J)
					BString(J) = BString(J - 1)
					BString(J - 1) = Temp
					L = ALong(J)
					ALong(J) = ALong(J - 1)
					ALong(J - 1) = L
					Flag = 1
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	Public Sub Sort_Long_Array(ByRef A As Integer(), ByRef Size As Integer, Optional ByRef sortType As sortEnum = sortEnum.sortAscending)
		' =
		' --- this sub will sort an integer array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Boolean
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = False
			For J = Size To I + 1 Step -1
				If sortType = sortEnum.sortDescending Then
					If A(J) > A(J - 1) Then
						SwapLongs(A(J), A(J - 1))
						Flag = True
					End If
				Else
					If A(J) < A(J - 1) Then
						SwapLongs(A(J), A(J - 1))
						Flag = True
					End If
				End If
			Next J
			If Flag = False Then Exit Sub
		Next I

	End Sub
	Public Sub SortGeneralArrayWithData(ByRef SortArray As Object(), ByRef Ref_Data As Object(), ByVal ArraySize As Integer, Optional ByRef DecendFlag As Boolean = False)
		' =
		' --- this will shell sort an array of any data type along with an associated data array AscendingOrder

		Dim i As Integer, j As Integer, lTest As Integer
		Dim VarTemp As Object
		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If Not DecendFlag Then
					' The comparison is late-bound on the runtime types, so every element in
					' 1..ArraySize must be comparable with every other. Strings compare
					' case-insensitively under Option Compare Text.
					If SortArray(j) > SortArray(j - 1) Then
						VarTemp = SortArray(j)
						SortArray(j) = SortArray(j - 1)
						SortArray(j - 1) = VarTemp
						VarTemp = Ref_Data(j)
						Ref_Data(j) = Ref_Data(j - 1)
						Ref_Data(j - 1) = VarTemp
						lTest = 1
					End If
				Else
					If SortArray(j) < SortArray(j - 1) Then
						VarTemp = SortArray(j)
						SortArray(j) = SortArray(j - 1)
						SortArray(j - 1) = VarTemp
						VarTemp = Ref_Data(j)
						Ref_Data(j) = Ref_Data(j - 1)
						Ref_Data(j - 1) = VarTemp
						lTest = 1
					End If
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub SortIntegerArrayWithStringDescending(ByRef SortArray As Integer(), ByRef Ref_Key As String(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array DescendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		Dim VarTemp As String
		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) < SortArray(j - 1) Then
					SwapIntegers(SortArray(j), SortArray(j - 1))
					VarTemp = Ref_Key(j)
					Ref_Key(j) = Ref_Key(j - 1)
					Ref_Key(j - 1) = VarTemp
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub SortSingleArrayWithStringDescending(ByRef SortArray As Single(), ByRef Ref_Key As String(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array DescendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		Dim VarTemp As String

		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) < SortArray(j - 1) Then
					SwapSingle(SortArray(j), SortArray(j - 1))
					VarTemp = Ref_Key(j)
					Ref_Key(j) = Ref_Key(j - 1)
					Ref_Key(j - 1) = VarTemp
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub SortStringArrayWithIntegerDescending(ByRef SortArray As String(), ByRef Ref_Key As Integer(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array DescendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		Dim VarTemp As String

		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) < SortArray(j - 1) Then
					VarTemp = SortArray(j)
					SortArray(j) = SortArray(j - 1)
					SortArray(j - 1) = VarTemp
					SwapIntegers(Ref_Key(j), Ref_Key(j - 1))
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	Public Sub SortStringArrayWithIntegerAscending(ByRef SortArray As String(), ByRef Ref_Key As Integer(), ByVal ArraySize As Integer)
		' =
		' --- this will shell sort an array DescendingOrder and carry any associated array along with it

		Dim i As Integer, j As Integer, lTest As Integer
		Dim VarTemp As String

		For i = 1 To ArraySize
			lTest = 0
			For j = ArraySize To i + 1 Step -1
				If SortArray(j) > SortArray(j - 1) Then
					VarTemp = SortArray(j)
					SortArray(j) = SortArray(j - 1)
					SortArray(j - 1) = VarTemp
					SwapIntegers(Ref_Key(j), Ref_Key(j - 1))
					lTest = 1
				End If
			Next j
			If lTest = 0 Then Exit For
		Next i
	End Sub

	''' <summary>
	''' All arrays are 1-based: ReDim x(N) gives 0..N, and element 0 is left unused.
	''' ObjectsIndices is ByRef, and every group except sortsetUser replaces it with a new
	''' array.
	''' </summary>
	Public Sub SortedObjects(ByRef ObjectType As objtypesEnum, ByRef GroupType As sortsetEnum, ByRef NumObjects As Integer, ByRef ObjectsIndices As Integer(), Optional ByRef JctType As Integer = 0)
		' =
		' --- Get list of object (pipes or cascades tags and current scenario indces) sorted by tag number AscendingOrder
		' --------input variables
		'   ObjectType: 1-pipe, 2-junction
		'   GroupType:  (same for both 1 and 2) 0-all components,  1 - selected components,  2 - specified index,
		'                3 - junction type indices (for ObjectType=2)
		'                4 - tag registry search using JctTagRegister
		'  JctType - type of junction index (for SortGroup = 3)
		' --------output variables
		'   NumObjects - number of junctions selected
		'   ObjectsIndices - index into JctObj of selected junctions from given junctype

		Dim ObjectsTagNumbers() As Integer
		Dim I As Integer, J As Integer

		Select Case ObjectType
			Case objtypesEnum.objtypePipe
				Select Case GroupType
					Case sortsetEnum.sortsetAll
						NumObjects = MaxPipeIndex
						' Returning here skips the sort and leaves ObjectsIndices as the
						' caller passed it.
						If NumObjects = 0 Then Exit Sub
						ReDim ObjectsIndices(NumObjects)
						ReDim ObjectsTagNumbers(NumObjects)
						For J = 1 To MaxPipeIndex
							ObjectsTagNumbers(J) = PipeObj(J).Number
							ObjectsIndices(J) = J
						Next J
					Case sortsetEnum.sortsetWSSelect
						NumObjects = NumberSelectedPipes
						If NumObjects = 0 Then Exit Sub
						ReDim ObjectsIndices(NumObjects)
						ReDim ObjectsTagNumbers(NumObjects)
						For J = 1 To NumberSelectedPipes
							ObjectsTagNumbers(J) = PipeObj(SelectPipeArray(J)).Number
							ObjectsIndices(J) = SelectPipeArray(J)
						Next J
					Case sortsetEnum.sortsetUser
						' For sortsetUser the caller supplies NumObjects and
						' ObjectsIndices(1..NumObjects), and only the tag numbers are looked
						' up here.
						ReDim ObjectsTagNumbers(NumObjects)
						For J = 1 To NumObjects
							ObjectsTagNumbers(J) = PipeObj(ObjectsIndices(J)).Number
						Next J
					Case sortsetEnum.sortsetTagRegistry
						With PipeTagRegister
							NumObjects = .NumTagsUsed
							ReDim ObjectsIndices(NumObjects)
							ReDim ObjectsTagNumbers(NumObjects)
							For J = 1 To .NumTagsUsed
								ObjectsTagNumbers(J) = .Item(J).TagNumber
								If .Item(J).IsTagInCurrentScenario Then
									ObjectsIndices(J) = PipeIndexFromTag(ObjectsTagNumbers(J))
								Else
									' A registered tag that is not in the current scenario has
									' no object index, so its negated register position is
									' stored instead. The sort carries it with its tag, so
									' callers can tell it by the sign and still reach the
									' register entry at -index.
									ObjectsIndices(J) = -J
								End If
							Next J
						End With
				End Select
			Case objtypesEnum.objtypeJct
				Select Case GroupType
					Case sortsetEnum.sortsetAll
						NumObjects = MaxJctIndex
						If NumObjects = 0 Then Exit Sub
						ReDim ObjectsIndices(NumObjects)
						ReDim ObjectsTagNumbers(NumObjects)
						For J = 1 To MaxJctIndex
							ObjectsTagNumbers(J) = JctObj(J).Number
							ObjectsIndices(J) = J
						Next J

					Case sortsetEnum.sortsetWSSelect
						NumObjects = NumberSelectedJunctions
						If NumObjects = 0 Then Exit Sub
						ReDim ObjectsTagNumbers(NumObjects)
						ReDim ObjectsIndices(NumObjects)
						For J = 1 To NumberSelectedJunctions
							ObjectsTagNumbers(J) = JctObj(SelectJctArray(J)).Number
							ObjectsIndices(J) = SelectJctArray(J)
						Next J
					Case sortsetEnum.sortsetUser
						ReDim ObjectsTagNumbers(NumObjects)
						For J = 1 To NumObjects
							ObjectsTagNumbers(J) = JctObj(ObjectsIndices(J)).Number
						Next J
					Case sortsetEnum.sortsetJctType
						'### THIS SUB ONLY ALLOWED FOR OBJECTTYPE = JUNCTIONS ###
						'    called with JctType = the desired junction index to use
						'    Returns NumObjects =total number of locations,
						'		 Returns arrays: JctIndex = Array of each location that is a member of the JctType
						'                         juncTagNos = Array of each location tagnumber
						'   for this junction type, and ObjectsIndicesRef (is set to NumObjects as an array with Redim)
						If JctType >= 1 And JctType <= 29 Then
							NumObjects = NumberOfComponentTypes(JctType)
							If NumObjects = 0 Then
								' With NumObjects 0, ObjectsIndices comes back as Nothing
								' rather than an empty array, so callers must test NumObjects
								' before indexing.
								ObjectsIndices = Nothing
								If ObjectsTagNumbers IsNot Nothing Then
									Array.Clear(ObjectsTagNumbers, 0, ObjectsTagNumbers.Length)
								End If
							Else
								ReDim ObjectsIndices(NumObjects)
								ReDim ObjectsTagNumbers(NumObjects)

								J = 0
								' This fill assumes NumberOfComponentTypes(JctType) equals the
								' number of junctions of that type in 1..MaxJctIndex. More
								' matches would write past the arrays, and fewer would leave
								' zero entries at the end.
								For I = 1 To MaxJctIndex
									If JctObj(I).JctType = JctType Then
										J = J + 1
										ObjectsTagNumbers(J) = JctObj(I).Number
										ObjectsIndices(J) = I
									End If
								Next I
							End If
						Else
							NumObjects = 0
						End If
					Case sortsetEnum.sortsetTagRegistry
						With JctTagRegister
							NumObjects = .NumTagsUsed
							ReDim ObjectsIndices(NumObjects)
							ReDim ObjectsTagNumbers(NumObjects)
							For J = 1 To .NumTagsUsed
								ObjectsTagNumbers(J) = .Item(J).TagNumber
								If .Item(J).IsTagInCurrentScenario Then
									ObjectsIndices(J) = JctIndexFromTag(ObjectsTagNumbers(J))
								Else
									ObjectsIndices(J) = -J
								End If
							Next J
						End With
				End Select
		End Select

		' Sorts tag numbers ascending and carries each index along with its tag. Equal tags
		' are never swapped, so they keep the order in which they were gathered. With
		' NumObjects 0 the loops do not run, so arrays that are Nothing are not indexed.
		Sort_Integer_Array_With_IntegerData(ObjectsTagNumbers, ObjectsIndices, NumObjects)
	End Sub

	' *------this sub will sort a single array AscendingOrder
	Public Sub Sort_Single_Array(ByRef A As Single(), ByRef Size As Integer, Optional ByRef SortOrder As sortEnum = sortEnum.sortAscending)
		' =
		' --- this sub will sort an single array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' A SortOrder that is neither ascending nor descending makes no swaps, so the
				' first pass exits with the array unchanged. NaN compares false both ways, so
				' no value is ever swapped across it.
				If SortOrder = sortEnum.sortAscending Then
					If A(J) < A(J - 1) Then
						SwapSingle(A(J), A(J - 1))
						Flag = 1
					End If
				ElseIf SortOrder = sortEnum.sortDescending Then
					If A(J) > A(J - 1) Then
						SwapSingle(A(J), A(J - 1))
						Flag = 1
					End If
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I
	End Sub

	'*------this sub will sort a double array AscendingOrder
	Public Sub Sort_Double_Array(ByRef A As Double(), ByRef Size As Integer, Optional ByRef SortOrder As sortEnum = sortEnum.sortAscending)
		' =
		' --- this sub will sort a double array AscendingOrder algebraically
		Dim I As Integer, J As Integer, Flag As Integer
		If EXE_Mode Then
			On Error Resume Next
		End If
		For I = 1 To Size
			Flag = 0
			For J = Size To I + 1 Step -1
				' Same rules as Sort_Single_Array, including no swap across NaN.
				If SortOrder = sortEnum.sortAscending Then
					If A(J) < A(J - 1) Then
						SwapDouble(A(J), A(J - 1))
						Flag = 1
					End If
				ElseIf SortOrder = sortEnum.sortDescending Then
					If A(J) > A(J - 1) Then
						SwapDouble(A(J), A(J - 1))
						Flag = 1
					End If
				End If
			Next J
			If Flag = 0 Then Exit Sub
		Next I

	End Sub

End Module
