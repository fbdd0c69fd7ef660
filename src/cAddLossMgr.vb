' Keeps the list of additional fitting and loss items read from database lines, along with seven
' category objects that store positions into that list, and text helpers that map category,
' source, geometry and model values to display strings. Loss IDs carry their category in the
' hundred-thousands digit, and GetAddLossCatFromRef decodes it. A second set of parallel arrays
' records which losses a model uses. A CChainedArray keyed by loss ID lists the scenario paths
' that use each loss. UpdateUsedLosses marks usage for the current path, and WriteUsedLosses first
' drops losses with no paths and then writes the "[USER ADDITIONAL LOSSES USED]" section.
' ReadUsedLosses fully resets that state and rebuilds it line by line through ParseUsedLoss.
' Option Compare Text makes every string comparison in this file case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class CAddLossMgr
	
	Private mvarCount As Integer
	''' <summary>
	''' Filled from index 1 up to mvarCount; slot 0 is never assigned in this class, so a lookup
	''' that yields index 0 finds Nothing here.
	''' </summary>
	Private mvarLossObj() As CAddLoss
	Private mvarLossCategory() As CAddLossCategory 'Holds an object of loss information for each category of of the fittings & losses.
	
	''' <summary>
	''' Set once in the constructor and not read elsewhere in this class.
	''' </summary>
	Public addLossVer As String
	
	''' <summary>
	''' Drops every list item and rebuilds empty categories, because the categories hold positions
	''' into the list that would no longer be valid. The used-loss arrays and the chain are left
	''' unchanged.
	''' </summary>
	Public Sub ClearDBLossItems()
		Dim i As Integer
        For i = 1 To mvarCount
            mvarLossObj(i) = Nothing
        Next i
		mvarCount = 0
		
		For i = 1 To 7
            mvarLossCategory(i) = Nothing
		Next 
		SetupCategories()
	End Sub
	
	''' <summary>
	''' Parallel arrays sized mvarNumUsedLosses, used from index 1. IDs holds the loss ID, Index
	''' holds its position in mvarLossObj, and Status holds 0 (keep), 1 (seen on a pipe in the
	''' current path during UpdateUsedLosses) or 2 (to remove during CleanUpUsedArrays).
	''' </summary>
	Private mvarNumUsedLosses As Integer
	Private mvarUsedLossIDs() As Integer
	Private mvarUsedLossIndex() As Integer
	Private mvarUsedLossStatus() As Integer
	''' <summary>
	''' Keyed by loss ID; each key holds the scenario path names that use that loss.
	''' </summary>
	Private mvarUsedLossChain As CChainedArray
	
    Public ReadOnly Property NumUsedLosses() As Integer
		Get
			NumUsedLosses = mvarNumUsedLosses
		End Get
	End Property
	
    ''' <summary>
    ''' Default property, so mgr(3) returns category 3. Any index outside 1 to 7 returns Nothing
    ''' instead of raising.
    ''' </summary>
    Default Public ReadOnly Property AddLossCategory(ByVal CatIndex As Integer) As CAddLossCategory
		Get
			If EXE_Mode = True Then On Error Resume Next
			AddLossCategory = Nothing
			If CatIndex > 0 And CatIndex <= 7 Then
				AddLossCategory = mvarLossCategory(CatIndex)
			End If
		End Get
	End Property
	
	'Return the added loss information from an ID number
    Public ReadOnly Property AddLossItem(ByVal ListIndex As Integer) As CAddLoss
		Get
			' When EXE_Mode is True, runtime errors in this getter are skipped and the property
			' returns whatever was last assigned.
			If EXE_Mode = True Then On Error Resume Next
			AddLossItem = Nothing
			' Out-of-range positions return Nothing, so callers can test the result instead of
			' checking count first.
			If ListIndex > 0 And ListIndex <= mvarCount Then
				AddLossItem = mvarLossObj(ListIndex)
			End If
		End Get
	End Property
	
    Public ReadOnly Property count() As Integer
		Get
			count = mvarCount
		End Get
	End Property
	
	'Given an ID, this function returns the display text
    Public Function GetAddLossItemTextFromRef(ByRef LossID As Integer, ByRef DisplayType As Integer, Optional ByRef ShowSourceLetter As Boolean = True) As String
		Dim LocalIndex As Integer
		
		If EXE_Mode = True Then On Error Resume Next
		
		' An unknown ID gives index 0, which holds Nothing. The next call then raises, and with
		' EXE_Mode True the error is skipped and the function returns Nothing.
		LocalIndex = GetAddLossIndex(LossID)
		GetAddLossItemTextFromRef = mvarLossObj(LocalIndex).GetDisplayName(DisplayType, ShowSourceLetter)
	End Function
	
    Public Function GetAddLossCatIndexFromText(ByRef CatText As String) As Integer
        ' Returns the category object's zero based index, whose name matches the CatText

        Dim i As CAddLoss.addlossCatEnum
        ' Falls back to 1 when no category name matches. The text comparison ignores case under
        ' Option Compare Text, so "valve" matches "Valve".
        GetAddLossCatIndexFromText = 1
        For i = CAddLoss.addlossCatEnum.addlossCatSpecial To CAddLoss.addlossCatEnum.addlossCatFlange
            If CatText = GetAddLossCatText(i) Then
                GetAddLossCatIndexFromText = CInteger(i, False)
                Exit For
            End If
        Next
    End Function

	Public Sub SetCategoryParentMrg(ByRef LocalMgr As CAddLossMgr)
		
		Dim CatIndex As CAddLoss.addlossCatEnum
		
		If EXE_Mode = True Then On Error Resume Next
		' Each category gets a reference to the given manager. Categories that have not been
		' created yet raise an error, which is skipped only when EXE_Mode is True.
		For CatIndex = CAddLoss.addlossCatEnum.addlossCatElbow To CAddLoss.addlossCatEnum.addlossCatFlange
			mvarLossCategory(CatIndex).SetCategoryParentMrg(LocalMgr)
		Next 
	End Sub
	
	' Ensures unused flanges and loss types make it into the database lists
	Public Sub SetupAddLossInfo()
		
		' Verifies the information in the add loss objects.
		Dim i As Integer
		Dim LocalCatObj As CAddLossCategory
		' These slots must already exist from SetupCategories. Only categories with no types yet
		' get SetTypeInfo, so a second call leaves filled categories as they are.
		For i = 1 To 7
            LocalCatObj = mvarLossCategory(i)
            If LocalCatObj.NumTypes = 0 Then
                LocalCatObj.SetTypeInfo()
            End If
            LocalCatObj = Nothing
        Next
		
	End Sub
	
	'Remove used losses not used in any scenario
    Private Sub CleanUpUsedArrays(Optional ByRef FullClean As Boolean = False)
		Dim i As Integer
        Dim LocalPathNameCount As Integer

        If EXE_Mode = True Then On Error Resume Next
		
		' A full clean replaces the arrays with zero-size ones and starts a new chain, dropping
		' all usage data. ReadUsedLosses does this before loading a file.
		If FullClean = True Then
			mvarNumUsedLosses = 0
			ReDim mvarUsedLossIDs(mvarNumUsedLosses)
			ReDim mvarUsedLossIndex(mvarNumUsedLosses)
			ReDim mvarUsedLossStatus(mvarNumUsedLosses)
			mvarUsedLossChain = Nothing
			mvarUsedLossChain = New CChainedArray
			Exit Sub
		End If
		
        ' First pass: a loss whose key has no path items is no longer used by any scenario, so it
        ' is flagged 2 and its key is removed. Every other entry is reset to 0.
        For i = 1 To mvarNumUsedLosses
            LocalPathNameCount = mvarUsedLossChain.GetKeyCount(mvarUsedLossIDs(i))
            If LocalPathNameCount = 0 Then
                mvarUsedLossStatus(i) = 2
                mvarUsedLossChain.RemoveKey(mvarUsedLossIDs(i))
            Else
                mvarUsedLossStatus(i) = 0
            End If
        Next

        i = 1
        ' Second pass compacts the arrays. Each removal shifts the later entries left, shrinks all
        ' three arrays by one and restarts at 1. For example, statuses 0,2,0,2 become 0,0,2 and
        ' then 0,0.
        Do While i <= mvarNumUsedLosses

            Select Case mvarUsedLossStatus(i)
                Case 2
                    ' Shift everything over.
                    Dim j As Integer
                    For j = i + 1 To mvarNumUsedLosses
                        mvarUsedLossIDs(j - 1) = mvarUsedLossIDs(j)
                        mvarUsedLossIndex(j - 1) = mvarUsedLossIndex(j)
                        mvarUsedLossStatus(j - 1) = mvarUsedLossStatus(j)
                    Next

                    ' Reduce the array size.
                    mvarNumUsedLosses = mvarNumUsedLosses - 1
                    ReDim Preserve mvarUsedLossIDs(mvarNumUsedLosses)
                    ReDim Preserve mvarUsedLossIndex(mvarNumUsedLosses)
                    ReDim Preserve mvarUsedLossStatus(mvarNumUsedLosses)
                    i = 1
                Case Else
                    i = i + 1
            End Select
        Loop

    End Sub

    Public Sub DeleteAddLossItem(ByRef LossIndex As Integer)
        If EXE_Mode = True Then On Error Resume Next

        ' Remove the refernce to this item from its category.
        Dim LocalCategory As Integer
        Dim LocalIndex As Integer
        ' The item must be removed from its category before the list shifts, while LossIndex still
        ' names the deleted item.
        LocalCategory = CInteger(mvarLossObj(LossIndex).Category, False)
        mvarLossCategory(LocalCategory).DeleteItem((LossIndex))

        ' Shift all indexes after this down by 1.
        For LocalIndex = LossIndex + 1 To mvarCount
            mvarLossObj(LocalIndex - 1) = mvarLossObj(LocalIndex)
        Next

        mvarLossObj(mvarCount) = Nothing

        mvarCount = mvarCount - 1
        ReDim Preserve mvarLossObj(mvarCount)

        ' Reduce all locations in the category that are after this position by 1.
        For LocalCategory = 1 To 7
            mvarLossCategory(LocalCategory).ShiftLossItemIndexes((LossIndex))
        Next

        ' Stored used-loss positions after this one move down by 1 as well.
        For LocalIndex = 1 To mvarNumUsedLosses
            ' Keeps the stored list positions of used losses pointing at the same items after the
            ' shift. In the example above, a stored 5 becomes 4.
            If mvarUsedLossIndex(LocalIndex) > LossIndex Then mvarUsedLossIndex(LocalIndex) = mvarUsedLossIndex(LocalIndex) - 1
        Next

    End Sub

    Public Function GetAddLossCatFromRef(ByRef RefID As Integer) As CAddLoss.addlossCatEnum
        If EXE_Mode = True Then On Error Resume Next

        ' IDs encode their category in blocks of 100000. For example, 250123 falls below 300000
        ' but not below 200000, so it maps to Valve. IDs of 800000 and above fall back to Other.
        Select Case RefID
            Case Is < 100000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatSpecial
            Case Is < 200000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatElbow
            Case Is < 300000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatValve
            Case Is < 400000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatChkValve
            Case Is < 500000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatOrifice
            Case Is < 600000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatEntExit
            Case Is < 700000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatOther
            Case Is < 800000
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatFlange
            Case Else
                GetAddLossCatFromRef = CAddLoss.addlossCatEnum.addlossCatOther
        End Select

    End Function

    Public Function GetAddLossCatText(ByRef Category As CAddLoss.addlossCatEnum, _
     Optional ByRef RefNum As Integer = 0) As String

        Select Case Category
            Case CAddLoss.addlossCatEnum.addlossCatSpecial
                ' Only the Special category looks at RefNum. Reference 800 takes the special-type
                ' text, while 1 to 4, the default 0 and any other value give "Area Change".
                Select Case RefNum
                    Case 1, 2, 3, 4
                        GetAddLossCatText = "Area Change"
                    Case 800
                        GetAddLossCatText = GetSpecialTypeTextFrom(RefNum)
                    Case Else ' Should not happen.
                        GetAddLossCatText = "Area Change"
                End Select
            Case CAddLoss.addlossCatEnum.addlossCatElbow
                GetAddLossCatText = "Elbow/Bend"
            Case CAddLoss.addlossCatEnum.addlossCatValve
                GetAddLossCatText = "Valve"
            Case CAddLoss.addlossCatEnum.addlossCatChkValve
                GetAddLossCatText = "Check Valve"
            Case CAddLoss.addlossCatEnum.addlossCatOrifice
                GetAddLossCatText = "Orifice"
            Case CAddLoss.addlossCatEnum.addlossCatEntExit
                GetAddLossCatText = "Entrance/Exit"
            Case CAddLoss.addlossCatEnum.addlossCatOther
                GetAddLossCatText = "Other"
            Case CAddLoss.addlossCatEnum.addlossCatFlange
                ' A category that matches no case returns Nothing.
                GetAddLossCatText = "Flange"
        End Select

    End Function

    Public Function GetAddLossCatTextFromRef(ByRef LossID As Integer) As String
        Dim LocalCatType As CAddLoss.addlossCatEnum
        If EXE_Mode = True Then On Error Resume Next

        ' The same ID serves both to find the category and as the special reference, so ID 800
        ' gives "Additional K" and IDs 1 to 4 give "Area Change".
        LocalCatType = GetAddLossCatFromRef(LossID)
        GetAddLossCatTextFromRef = GetAddLossCatText(LocalCatType, LossID)
    End Function

    Public Function GetGeometryTextFromNumber(ByRef LocalGeom As CAddLoss.addlossGeometryEnum) As String

        If EXE_Mode = True Then On Error Resume Next

        ' Values outside the listed geometries return Nothing.
        Select Case LocalGeom
            Case CAddLoss.addlossGeometryEnum.addlossGeometryNone
                GetGeometryTextFromNumber = "None"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryAngle
                GetGeometryTextFromNumber = "Angle (degrees)"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryPctOpen
                GetGeometryTextFromNumber = "Open Percentage"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryAreaRatio
                GetGeometryTextFromNumber = "Area Ratio"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryL_D
                GetGeometryTextFromNumber = "L/D"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryR_D
                GetGeometryTextFromNumber = "R/D"
            Case CAddLoss.addlossGeometryEnum.addlossGeometryType
                GetGeometryTextFromNumber = "Type"
        End Select
    End Function

    Public Function GetLossModelTextFromNumber(ByRef LossModel As lossModelEnum) As String
        If EXE_Mode = True Then On Error Resume Next

        ' Values outside the listed models return Nothing.
        Select Case LossModel
            Case lossModelEnum.lossModelCraneSmthBend
                GetLossModelTextFromNumber = "Smooth Bend (Crane)"
            Case lossModelEnum.lossModelKvsDdivfT
                GetLossModelTextFromNumber = "K(d) / fT (Crane)"
            Case lossModelEnum.lossModelKvsD
                GetLossModelTextFromNumber = "K(d)"
            Case lossModelEnum.lossModelKdivfT
                GetLossModelTextFromNumber = "K / fT (Crane)"
            Case lossModelEnum.lossModelKConstant
                GetLossModelTextFromNumber = "K (constant)"
            Case lossModelEnum.lossModelKVariable
                GetLossModelTextFromNumber = "K (variable)"
            Case lossModelEnum.lossModelPolynomial
                GetLossModelTextFromNumber = "Polynomial"
        End Select
    End Function

    ''' <summary>
    ''' Builds an ID as LossCategory * 100000 plus a number from 1 to 99999. Rnd is in [0,1), so
    ''' Int(99999 * Rnd() + 1) stays within that range. For example, category 2 and a draw of 345
    ''' give 200345.
    ''' </summary>
    Public Function GetNewID(ByRef LossCategory As Integer) As Integer

        Dim LocalID As Integer
        Dim LoopMax As Integer
        Dim LoopCount As Integer


        If EXE_Mode = True Then On Error Resume Next

        ' Up to 2000 random tries are made, each rejected when GetAddLossIndex already finds the
        ' ID. Randomize reseeds from the system timer on every pass.
        LoopMax = 2000
        LoopCount = 0
        Do
            LoopCount = LoopCount + 1
            Randomize()
            LocalID = CInt(Int(99999 * Rnd() + 1))
            GetNewID = LossCategory * 100000 + LocalID
            ' Make sure this ID does not exist yet.
            If GetAddLossIndex(GetNewID) > 0 Then
                GetNewID = 0
            End If
        Loop Until GetNewID > 0 Or LoopCount >= LoopMax

        ' If an unique ID was not found get the first one that is unique.
        If GetNewID = 0 Then
            ' The fallback scans upward from the first ID in the block (base + 1) and takes the
            ' first one that is free.
            GetNewID = LossCategory * 100000 + 1 - 1
            Dim MaxId As Integer = LossCategory * 100000 + 99999
            Dim found As Integer = 0
            Do
                GetNewID = GetNewID + 1
                If GetAddLossIndex(GetNewID) = 0 Then
                    found = 1
                    Exit Do
                End If
            Loop Until GetNewID >= MaxId

            ' Every ID in the block is taken. The user is told, and -1 is returned so callers can
            ' refuse to add the loss.
            If found = 0 Then
                MsgBox("Error obtaining an unique ID for the new loss. Cannot add the loss to the database.", MsgBoxStyle.Exclamation, AFTAppName)
                GetNewID = -1
            End If
        End If

    End Function

    Public Function GetSourceLetterFromNumber(ByRef SourceNum As CAddLoss.addlossSourceEnum) As String
        Select Case SourceNum
            Case CAddLoss.addlossSourceEnum.addlossSourceNotUsed
                GetSourceLetterFromNumber = "N"
            Case CAddLoss.addlossSourceEnum.addlossSourceJctDB
                GetSourceLetterFromNumber = "D"
            Case CAddLoss.addlossSourceEnum.addlossSourceUser
                GetSourceLetterFromNumber = "U"
            Case CAddLoss.addlossSourceEnum.addlossSourceCrane
                GetSourceLetterFromNumber = "C"
            Case CAddLoss.addlossSourceEnum.addlossSourceIdelchik
                GetSourceLetterFromNumber = "I"
            Case CAddLoss.addlossSourceEnum.addlossSourceMiller
                GetSourceLetterFromNumber = "M"
            Case CAddLoss.addlossSourceEnum.addlossSourceOther
                GetSourceLetterFromNumber = "O"
            ' Darby3K and the junction database both give "D", so the letter alone does not tell
            ' them apart.
            Case CAddLoss.addlossSourceEnum.addlossSourceDarby3K
                GetSourceLetterFromNumber = "D"
            Case Else
                GetSourceLetterFromNumber = "N"
        End Select
    End Function

    Public Function GetSourceTextFromNumber(ByRef SourceNum As CAddLoss.addlossSourceEnum) As String
        Select Case SourceNum
            Case CAddLoss.addlossSourceEnum.addlossSourceNotUsed
                GetSourceTextFromNumber = "None"
            Case CAddLoss.addlossSourceEnum.addlossSourceJctDB
                GetSourceTextFromNumber = "Junction Database"
            Case CAddLoss.addlossSourceEnum.addlossSourceUser
                GetSourceTextFromNumber = "User Defined"
            Case CAddLoss.addlossSourceEnum.addlossSourceCrane
                GetSourceTextFromNumber = "Crane"
            Case CAddLoss.addlossSourceEnum.addlossSourceIdelchik
                GetSourceTextFromNumber = "Idelchik"
            Case CAddLoss.addlossSourceEnum.addlossSourceMiller
                GetSourceTextFromNumber = "Miller"
            Case CAddLoss.addlossSourceEnum.addlossSourceOther
                GetSourceTextFromNumber = "Other"
            ' Values without a case here, Darby3K among them, give "None".
            Case Else
                GetSourceTextFromNumber = "None"
        End Select
    End Function

    Public Function GetSpecialTypeTextFrom(ByRef LossID As Integer) As String

        ' Only IDs 1 to 4 and 800 have text; any other value returns Nothing.
        Select Case LossID
            Case 1
                GetSpecialTypeTextFrom = "Contraction to Smaller Area"
            Case 2
                GetSpecialTypeTextFrom = "Expansion to Pipe Area"
            Case 3
                GetSpecialTypeTextFrom = "Contraction to Pipe Area"
            Case 4
                GetSpecialTypeTextFrom = "Expansion to Larger Area"
            Case 800
                GetSpecialTypeTextFrom = "Additional K"
        End Select
    End Function

    ''' <summary>
    ''' Linear search over the used-loss IDs. It returns the first matching position, or 0 when the
    ''' ID is not recorded.
    ''' </summary>
    Private Function GetUsedLossArrayIndex(ByRef LossID As Integer) As Integer
        Dim i As Integer
        GetUsedLossArrayIndex = 0
        For i = 1 To mvarNumUsedLosses
            If mvarUsedLossIDs(i) = LossID Then
                GetUsedLossArrayIndex = i
                Exit For
            End If
        Next
    End Function

    'Parse the data line and if fit to be added to the additional loss object then add it.
    Public Function ParseDatabaseLineAndAdd(ByRef DataString As String, ByRef StartPos As Integer) As Integer
        Dim LastSep, EndString As Integer
        Dim i As Integer
        Dim LocalLong As Integer
        Dim tempInt As Integer
        Dim LocalSep As Integer = 0


        If EXE_Mode = True Then On Error Resume Next

        ' The two reads below look ahead at the line: the first field (a database number) is
        ' skipped and the second is taken as the loss ID.
        LastSep = StartPos

        GetIntegerData(DataString, LastSep, CType(LocalSep, sepTypeEnum), tempInt, EndString) 'Skipping the database number.

        GetLongData(DataString, LastSep, CType(LocalSep, sepTypeEnum), LocalLong, EndString)

        i = GetAddLossIndex(LocalLong)
        ' A duplicate ID is not added again; 0 tells the caller that nothing new was appended.
        If i > 0 Then
            ParseDatabaseLineAndAdd = 0
            Exit Function
        End If

        mvarCount = mvarCount + 1
        ReDim Preserve mvarLossObj(mvarCount)
        mvarLossObj(mvarCount) = New CAddLoss
        ' Resets the position so that ParseData reads the whole line from StartPos, including the
        ' fields just read ahead.
        LastSep = StartPos
        mvarLossObj(mvarCount).ParseData(DataString, LastSep)
        i = mvarLossObj(mvarCount).Category
        ' The new item's list position is registered with its category, so the item can be listed
        ' by category and DeleteAddLossItem can remove it later.
        mvarLossCategory(i).AddItem(mvarCount)
        ParseDatabaseLineAndAdd = mvarCount
    End Function

    ' Returns the index of the loss item with the appropriate ID.
    Public Function GetAddLossIndex(ByRef LossID As Integer) As Integer
        Dim i As Integer

        If EXE_Mode = True Then On Error Resume Next

        GetAddLossIndex = 0

        ' Linear search by ID. It returns the first match, or 0 when the ID is absent or the list
        ' is empty.
        For i = 1 To mvarCount
            If mvarLossObj(i).ID = LossID Then
                GetAddLossIndex = i
                Exit For
            End If
        Next

    End Function

    Public Sub ParseLossString(ByRef IPos As Integer, ByRef LossString As String, _
     ByRef LossCategory As CAddLoss.addlossCatEnum, ByRef RefNumber As Integer, ByRef LocalQuantity As Integer, _
     ByRef LocalAngle As Single, ByRef LocalAreaRatio As Single, ByRef LossIndex As Integer)

        Dim STempStr As String
        Dim EndString As Integer
        Dim Temp As Integer

        Dim TextLen As Integer

        ' -1 stays in RefNumber when there is nothing left to parse, so callers can detect an
        ' empty read. Angle and area ratio are reset to 0 for the same reason.
        RefNumber = -1
        TextLen = Len(LossString)
        LocalAngle = 0
        LocalAreaRatio = 0

        If IPos < TextLen Then
            Temp = 1
            LocalAngle = 0
            LocalAreaRatio = 0

            ' Takes one field from the outer string, then parses that field on its own with a
            ' different separator type, starting from its first character.
            GetStringData(LossString, IPos, CType(Temp, sepTypeEnum), _
                          STempStr, EndString, True)

            ' Inner fields are read only when EndString comes back 0.
            If EndString = 0 Then
                Temp = 6
                Dim TempPos As Integer = 1

                ' Field order inside the entry is the reference ID, then the quantity, and for
                ' Special losses also the angle and the area ratio.
                GetLongData(STempStr, TempPos, CType(Temp, sepTypeEnum), _
                            RefNumber, EndString)

                LossCategory = GetAddLossCatFromRef(RefNumber)
                GetIntegerData(STempStr, TempPos, CType(Temp, sepTypeEnum), _
                               LocalQuantity, EndString)

                Select Case LossCategory
                    Case CAddLoss.addlossCatEnum.addlossCatSpecial
                        ' Special types are a little different in how the information is stored.
                        GetSingleData(STempStr, TempPos, CType(Temp, sepTypeEnum), _
                                      LocalAngle, EndString)

                        GetSingleData(STempStr, TempPos, CType(Temp, sepTypeEnum), _
                                      LocalAreaRatio, EndString)
                End Select

                ' Special losses are described only by their reference number, angle and ratio,
                ' and are not looked up in the list, so they get LossIndex 0.
                If LossCategory = CAddLoss.addlossCatEnum.addlossCatSpecial Then
                    LossIndex = 0
                Else
                    LossIndex = GetAddLossIndex(RefNumber)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads one used-loss line in the order written by WriteUsedLosses: loss ID, scenario count,
    ''' that many scenario indexes, then the loss data.
    ''' </summary>
    Public Sub ParseUsedLoss(ByRef DataLine As String)
        If EXE_Mode = True Then On Error Resume Next

        Dim LocalLength As Integer = 1
        Dim RetNumber As Integer = 0

        Dim temp2 As Integer
        Dim LocalEndString As Integer
        Dim LocalSource As Integer
        Dim LocalLossIndex As Integer
        Dim ModelLoss As CAddLoss
        Dim LocalString As String
        Dim NewIndex As Integer
        Dim i As Integer
        Dim LocalCursor As System.Windows.Forms.Cursor
        Dim LocalForm As GeneralOptionsForm


        GetLongData(DataLine, LocalLength, CType(RetNumber, sepTypeEnum), LocalSource, LocalEndString)
        LocalLossIndex = GetAddLossIndex(LocalSource)

        ' A used entry is added even before the loss is resolved. Its list position is filled in
        ' by whichever branch below runs.
        mvarNumUsedLosses = mvarNumUsedLosses + 1
        ReDim Preserve mvarUsedLossIDs(mvarNumUsedLosses)
        ReDim Preserve mvarUsedLossIndex(mvarNumUsedLosses)
        ReDim Preserve mvarUsedLossStatus(mvarNumUsedLosses)

        ' Save the info for cleanup later.
        mvarUsedLossIDs(mvarNumUsedLosses) = LocalSource

        mvarUsedLossChain.AddKey(LocalSource)

        ' Get the number of scenarios in this path.
        Dim ScenarioCount As Integer
        GetIntegerData(DataLine, LocalLength, CType(RetNumber, sepTypeEnum), ScenarioCount, LocalEndString)

        ' Get each scenario now.
        Dim TestScenarioIndex As Integer
        ' Only indexes from 1 to NumScenarios are stored, as that scenario's full path.
        ' Out-of-range indexes are read and skipped, so the position still moves past them.
        For i = 1 To ScenarioCount
            GetIntegerData(DataLine, LocalLength, CType(RetNumber, sepTypeEnum), TestScenarioIndex, LocalEndString)
            If TestScenarioIndex > 0 And TestScenarioIndex <= ScenarioMgr.NumScenarios Then
                mvarUsedLossChain.AddItem(LocalSource, ScenarioMgr.Scenario(TestScenarioIndex).FullPath, False)
            End If

        Next


        ' Save the position in the string to skip ahead after this loop.
        temp2 = LocalLength


        If LocalLossIndex > 0 Then
            ModelLoss = New CAddLoss
            ' A throwaway copy parsed from the model line is used only to compare against the list
            ' item and to build the message text.
            ModelLoss.ParseData(DataLine, LocalLength)

            If AddLossMgr.AddLossItem(LocalLossIndex).CompareLossData(ModelLoss) <> 0 Then
                LocalCursor = Windows.Forms.Cursor.Current
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default


                ' Ask the user what to do.
                LocalForm = New GeneralOptionsForm
                With LocalForm
                    .Text = "User Fitting & Loss Data Changed"
                    .ShowCancel = False
                    .ShowRemember = False
                    ' The doubled "&&" makes the label show a literal "&" instead of treating it
                    ' as a mnemonic marker.
                    LocalString = "The data for the following user specified fitting && loss"
                    LocalString = LocalString & vbNewLine & vbNewLine & ModelLoss.GetDisplayName(1, False)
                    ' Loss values are shown only for non-flange items.
                    If ModelLoss.Category <> CAddLoss.addlossCatEnum.addlossCatFlange Then
                        LocalString = LocalString & vbNewLine & "     Model Loss = " & ToSTR(ModelLoss.LossValue)
                        LocalString = LocalString & vbNewLine & "     Database Loss = " & ToSTR(AddLossMgr.AddLossItem(LocalLossIndex).LossValue)
                    End If
                    LocalString = LocalString & vbNewLine & vbNewLine & "What would you like to do?"
                    .LBL_GeneralOptions.Text = LocalString
                    .NumOptions = 3
                    .OPT_GeneralOptions_Option1.Text = "Use the data in the model"
                    .OPT_GeneralOptions_Option2.Text = "Use the data in the database"
                    .OPT_GeneralOptions_Option3.Text = "Update the database with the data in the model"
                    .OPT_GeneralOptions_Option1.Checked = True
                    .ArrangeForm(False)
                    .ShowDialog()

                    If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                        System.Windows.Forms.Cursor.Current = LocalCursor
                        ' Option 0 overwrites the list item with the model's data and flags it as
                        ' coming from the model file. Option 1 keeps the database data as it is.
                        If .OptChosen = 0 Then
                            LocalLength = temp2
                            AddLossMgr.AddLossItem(LocalLossIndex).ParseData(DataLine, LocalLength)
                            mvarUsedLossIndex(mvarNumUsedLosses) = LocalLossIndex
                            mvarLossObj(LocalLossIndex).OrigFromModelFile = True
                        ElseIf .OptChosen = 1 Then
                            mvarUsedLossIndex(mvarNumUsedLosses) = LocalLossIndex
                            mvarLossObj(LocalLossIndex).OrigFromModelFile = False
                        ' Option 2 removes the old custom entry and list item before adding the
                        ' model version. The delete must come first, because
                        ' ParseDatabaseLineAndAdd rejects an ID already in the list.
                        ' DeleteAddLossItem also shifts the used positions stored so far.
                        ElseIf .OptChosen = 2 Then
                            Dim sLossSource As Integer = 0
                            sLossSource = AddLossMgr.AddLossItem(LocalLossIndex).DBSourceNum

                            CUSTOM.DelCstmAddLoss(sLossSource, AddLossMgr.AddLossItem(LocalLossIndex).ID)
                            AddLossMgr.DeleteAddLossItem(LocalLossIndex)

                            Dim qty As Integer = 0
                            LocalLength = temp2
                            ' The model data is appended at the end of the list, and its new
                            ' position is recorded for this used entry and in the custom entry.
                            NewIndex = ParseDatabaseLineAndAdd(DataLine, LocalLength)
                            mvarUsedLossIndex(mvarNumUsedLosses) = NewIndex
                            CUSTOM.AddCustomAddLoss(sLossSource, NewIndex, qty)
                            mvarLossObj(NewIndex).OrigFromModelFile = False
                        End If
                    End If
                End With

            Else
                ' The data matches, so the existing list item is used and marked as not coming
                ' from the model file.
                mvarUsedLossIndex(mvarNumUsedLosses) = LocalLossIndex
                mvarLossObj(LocalLossIndex).OrigFromModelFile = False
            End If

        Else

            ' Need to add it to Model database if it was not there.
            NewIndex = ParseDatabaseLineAndAdd(DataLine, LocalLength)
            mvarUsedLossIndex(mvarNumUsedLosses) = NewIndex
            mvarLossObj(NewIndex).OrigFromModelFile = True
        End If

    End Sub

    Private Sub SetupCategories()
		Dim tCat As CAddLoss.addlossCatEnum
		
		' Slots 0 to 7 are created; each category object is stored at the position of its enum
		' value.
		ReDim mvarLossCategory(7)
        For tCat = CAddLoss.addlossCatEnum.addlossCatElbow To CAddLoss.addlossCatEnum.addlossCatFlange
			mvarLossCategory(tCat) = New CAddLossCategory
			mvarLossCategory(tCat).CategoryName = GetAddLossCatText(tCat)
			mvarLossCategory(tCat).CategoryType = tCat
		Next 
	End Sub
	
	' Reads the used loss information in from a file.
	Public Sub ReadUsedLosses(ByRef FileNum As Integer)
		
		Dim i As Integer
		
		Dim LocalResult As Integer
		
		Dim LocalNumUsedLoss As Integer
		Dim LocalString As String
		
		If EXE_Mode = True Then On Error Resume Next
		
		' A full reset comes first, so usage data from a previous model never mixes with the file
		' being read.
		CleanUpUsedArrays(True)
		
		i = 0
		NEWFindHeading(FileNum, "[USER ADDITIONAL LOSSES USED]", LocalResult, False, False)
		' A missing heading or count leaves the used-loss state empty and returns without error.
		If LocalResult <> 0 Then Exit Sub
		
		NEWReadNumberOfItems(FileNum, "Number", LocalNumUsedLoss, LocalResult, False)
		If LocalResult <> 0 Then Exit Sub
        For i = 1 To LocalNumUsedLoss
            LocalString = NewLineInput(FileNum)
            ' Each line is trimmed before parsing, so leading and trailing spaces do not shift the
            ' field positions.
            LocalString = Trim(LocalString)

            ParseUsedLoss(LocalString)
        Next
		
	End Sub
	
	Public Sub TestChain()
		Dim ChainObj As CChainedArray
		
		' Exercises CChainedArray by adding three keys and a set of items (some added twice, with
		' the last argument True or False), then removing several items with different final
		' arguments. The object is discarded at the end.
		ChainObj = New CChainedArray
		
		' Add keys
		With ChainObj
			.AddKey("Test 1")
			.AddKey("Test 2")
			.AddKey("Test 3")
			
			' Add items
			.AddItem("Test 1", "Item 1-1", False)
			.AddItem("Test 1", "Item 1-2", False)
			.AddItem("Test 1", "Item 1-3", False)
			.AddItem("Test 1", "Item 1-4", False)
			
			.AddItem("Test 2", "Item 2-1", True)
			.AddItem("Test 2", "Item 2-2", True)
			.AddItem("Test 2", "Item 2-3", True)
			
			.AddItem("Test 2", "Item 2-1", True)
			.AddItem("Test 2", "Item 2-2", True)
			.AddItem("Test 2", "Item 2-3", True)
			
			
			' Remove items
			.RemoveItem("Test 1", "Item 1-1", 0)
			.RemoveItem("Test 1", "Item 1-3", 0)
			
			.AddItem("Test 2", "Item 2-2", False)
			.AddItem("Test 2", "Item 2-4", False)
			
			.AddItem("Test 1", "Item 1-1a", False)
			.AddItem("Test 1", "Item 1-3a", False)
			
			.RemoveItem("Test 2", "Item 2-1", 2)
			.RemoveItem("Test 2", "Item 2-2", 1)
			
		End With
		
		ChainObj = Nothing
	End Sub
	
	Public Sub UpdateUsedLosses()
		
		Dim LocalLossIndex, i, j, LocalSource As Integer
		Dim TempPipeAddLoss As CPipeAddLoss
		
		' Rebuilds the chain entries for the current scenario path only; paths of other scenarios
		' are left as they are.
		If EXE_Mode = True Then On Error Resume Next
		
		' Status is reset to 0, so the pass below can mark each loss the first time it is met in
		' this call.
		For i = 1 To mvarNumUsedLosses
			mvarUsedLossStatus(i) = 0
		Next 
		
        For i = 1 To MaxPipeIndex
            If PipeObj(i).AddLossObj.NumAddLosses > 0 Then
                TempPipeAddLoss = PipeObj(i).AddLossObj
                For j = 1 To TempPipeAddLoss.NumAddLosses
                    LocalLossIndex = TempPipeAddLoss.LossIndex(j)
                    If LocalLossIndex > 0 Then
                        ' Only junction-database and user losses are tracked. The two empty cases
                        ' fall through to the code below, while every other source jumps to
                        ' NextLoss.
                        Select Case mvarLossObj(LocalLossIndex).Source
                            Case CAddLoss.addlossSourceEnum.addlossSourceJctDB
                            Case CAddLoss.addlossSourceEnum.addlossSourceUser
                            Case Else
                                GoTo NextLoss
                        End Select
                        LocalSource = GetUsedLossArrayIndex(TempPipeAddLoss.LossID(j))
                        ' The first time a loss ID is seen, a new entry is appended with its list
                        ' position, and its chain key is created.
                        If LocalSource = 0 Then
                            'Add it to the list
                            mvarNumUsedLosses = mvarNumUsedLosses + 1
                            ReDim Preserve mvarUsedLossIDs(mvarNumUsedLosses)
                            ReDim Preserve mvarUsedLossIndex(mvarNumUsedLosses)
                            ReDim Preserve mvarUsedLossStatus(mvarNumUsedLosses)
                            mvarUsedLossIDs(mvarNumUsedLosses) = TempPipeAddLoss.LossID(j)
                            mvarUsedLossIndex(mvarNumUsedLosses) = LocalLossIndex
                            mvarUsedLossChain.AddKey((TempPipeAddLoss.LossID(j)))
                            LocalSource = mvarNumUsedLosses
                        End If

                        ' A status of 1 means the current path was already added for this loss, so
                        ' a loss used on several pipes adds the path only once.
                        If mvarUsedLossStatus(LocalSource) = 0 Then
                            mvarUsedLossChain.AddItem((TempPipeAddLoss.LossID(j)), ScenarioMgr.CurrentPathName, False)
                            mvarUsedLossStatus(LocalSource) = 1
                        End If
                    End If
NextLoss:
                Next
                TempPipeAddLoss = Nothing
            End If
        Next

        ' Remove any lost that are not used
        For i = 1 To mvarNumUsedLosses

            ' Losses still at 0 are on no pipe in the current path, so that path is removed from
            ' their key. If no paths remain, CleanUpUsedArrays will drop them on the next write.
            If mvarUsedLossStatus(i) = 0 Then
                mvarUsedLossChain.RemoveItem(mvarUsedLossIDs(i), ScenarioMgr.CurrentPathName, 0)
            End If
        Next
    End Sub
	
	Public Sub WriteUsedLosses(ByRef FileNum As Integer)
		
		Dim i, j As Integer
		
		Dim LocalIndex As Integer
		Dim LocalNumPaths As Integer
		Dim LocalString As String
		Dim LocalPath As String
		Dim LocalPathIndex As Integer
		
		If EXE_Mode = True Then On Error Resume Next
		
        ' Dropping losses with no paths first means each written line has at least one scenario
        ' index. The section is skipped entirely when nothing remains.
        CleanUpUsedArrays(False)

        If mvarNumUsedLosses = 0 Then Exit Sub

        PrintLine(FileNum, "")
        PrintLine(FileNum, "[USER ADDITIONAL LOSSES USED]")
        PrintLine(FileNum, "Number= " & ToSTR(mvarNumUsedLosses))
		
		For i = 1 To mvarNumUsedLosses
			LocalString = ToSTR(mvarUsedLossIDs(i))
            LocalNumPaths = mvarUsedLossChain.GetKeyCount(mvarUsedLossIDs(i))
            LocalString = LocalString & "," & ToSTR(LocalNumPaths)
            LocalIndex = mvarUsedLossChain.GetKeyIndex(mvarUsedLossIDs(i))
			For j = 1 To LocalNumPaths
				' Walks the path items of this key using the key index found above. Each path name
				' is written as its scenario index, which ParseUsedLoss converts back to a path.
				LocalPath = mvarUsedLossChain.GetNthItemForKey("", j, LocalIndex)
                LocalPathIndex = ScenarioMgr.GetScenarioIndex(LocalPath)
                LocalString = LocalString & "," & ToSTR(LocalPathIndex)
			Next 
			
			' The list item's own data follows the indexes, matching the place where ParseUsedLoss
			' saves its position and starts parsing the loss.
			LocalString = LocalString & "," & mvarLossObj(mvarUsedLossIndex(i)).BuildData
            PrintLine(FileNum, LocalString)
		Next

    End Sub

    Public Sub ClearAllFavorties()
        Dim i As Integer

        ' Clears the favorite flag on every list item; the categories are not touched.
        For i = 1 To mvarCount
            mvarLossObj(i).IsFavorite = False
        Next

    End Sub

    Private Sub Class_Initialize_Renamed()
        If EXE_Mode = True Then On Error Resume Next
        mvarCount = 0
        addLossVer = "06 " ' Update these code lines when new losses are added. This is used to determine if a prior loss should get converted to a new one or not.

        ' Categories and the chain must exist before any parse or lookup, because the methods
        ' above use them without checking. The used-loss arrays are first sized by ReDim Preserve
        ' when an entry is added.
        SetupCategories()
        mvarUsedLossChain = New CChainedArray
    End Sub
	
	Public Sub New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		
		Dim i As Integer
		
		' Releases the category, list and chain references. Any error while doing so is skipped
		' when EXE_Mode is True.
		If EXE_Mode = True Then On Error Resume Next
		
		For i = 1 To 7
            mvarLossCategory(i) = Nothing
		Next 
		
		For i = 1 To mvarCount
            mvarLossObj(i) = Nothing
		Next 
		
		mvarUsedLossChain = Nothing
		
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class
