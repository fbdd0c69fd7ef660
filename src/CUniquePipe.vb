' Collects everything tied to one distinct pipe material/size/type combination, identified by
' MSTString: the pipe numbers sharing it, the cost databases allowed to price it, additional loss
' IDs, cost items and its mass per foot. Each list is a 1-based array paired with a count, so slot
' 0 is never read and each append grows the array with ReDim Preserve. AddPipe fills the key and
' material strings, SetMassValue derives LbmMassPerFt from the material tables, and
' GetMSTPartIndex splits the key back into numbers. Option Compare Text makes every = comparison
' here ignore case, so "%all%" matches "%ALL%".
Option Compare Text
Friend Class CUniquePipe
	''' <summary>
	''' GetMSTPartIndex expects this key as one leading character, then the name part, an "S", the
	''' size part, a "T", then the type part.
	''' </summary>
	Public MSTString As String
	Public MaterialName As String 'Material name
	Public MaterialSize As String 'Material Size
	Public MaterialType As String 'Material Type
	Public PipeOptimized As Boolean 'Indicated if pipe is output from optimize
	Public CostDataAvailable As Boolean


Private mvarNumCostDBsUsed As Integer
''' <summary>
''' Descriptions from index 1; a lone "%ALL%" entry stands for every database and makes AddCostDB
''' ignore any other description.
''' </summary>
Private mvarCostDBDesc() As String
''' <summary>
''' Adding "%ALL%" truncates the list to that one entry; other descriptions are appended only if not
''' already present. Example: [A, B] plus "a" stays [A, B], plus C gives [A, B, C], plus "%ALL%"
''' gives [%ALL%].
''' </summary>
Public Sub AddCostDB(ByRef DBDesc As String)

        If DBDesc = "%ALL%" Then
            'Remove all others
            mvarNumCostDBsUsed = 1
            ' ReDim Preserve to bound 1 discards every entry above index 1.
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
        Else
            Dim Index As Integer
            If mvarNumCostDBsUsed = 1 Then
                If mvarCostDBDesc(1) = "%ALL%" Then
                    'Only one and it is the whole list
                    Exit Sub
                Else
                    ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
                End If
            End If

            Dim n As Integer
            For n = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(n) = DBDesc Then
                    Index = n
                    Exit For
                End If
            Next

            If Index = 0 Then
                'Not in the list
                mvarNumCostDBsUsed = mvarNumCostDBsUsed + 1
                ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
                mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
            End If
        End If
End Sub
Public Function IsAllCostDBsSelected() As Boolean
        '09-23-98
        If mvarNumCostDBsUsed = 1 Then
            If mvarCostDBDesc(1) = "%ALL%" Then
                IsAllCostDBsSelected = True
            Else
                IsAllCostDBsSelected = False
            End If
        Else
            IsAllCostDBsSelected = False
        End If
End Function
''' <summary>
''' Any description counts as used when every database is selected; otherwise this is a linear
''' search, so an empty list gives False.
''' </summary>
Public Function IsCostDBUsed(ByRef DBDesc As String) As Boolean
        '   02-26-98
        Dim Index As Integer
        Dim n As Integer
        If IsAllCostDBsSelected Then
            Index = 1
        Else
            Index = 0
            For n = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(n) = DBDesc Then
                    'In the list
                    Index = n
                    Exit For
                End If
            Next n
        End If
        If Index > 0 Then
            IsCostDBUsed = True
        Else
            IsCostDBUsed = False
        End If
End Function
''' <summary>
''' Moves the last entry into the removed slot before shrinking, so order is not kept: removing A
''' from [A, B, C] leaves [C, B]. A description not in the list changes nothing.
''' </summary>
Public Sub RemoveCostDB(ByRef DBDesc As String)

        Dim n As Integer
        Dim Index As Integer
        For n = 1 To mvarNumCostDBsUsed
            If mvarCostDBDesc(n) = DBDesc Then
                'In the list
                Index = n
                Exit For
            End If
        Next n
        If Index > 0 Then
            mvarCostDBDesc(Index) = mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarNumCostDBsUsed = mvarNumCostDBsUsed - 1
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
        End If

End Sub
Public Sub ClearAllCostDBs()

        mvarNumCostDBsUsed = 0
        Erase mvarCostDBDesc

End Sub
''' <summary>
''' Indexes outside 1..NumCostDBsUsed return Nothing.
''' </summary>
Default Public ReadOnly Property CostDBDesc(ByVal Index As Integer) As String
        Get
            '   02-26-98
            If Index > 0 And Index <= mvarNumCostDBsUsed Then
                CostDBDesc = mvarCostDBDesc(Index)
            End If
        End Get
End Property
Public ReadOnly Property NumCostDBsUsed() As Integer
        Get
            '   02-24-98
            NumCostDBsUsed = mvarNumCostDBsUsed
        End Get
    End Property
Private mvarNumAddLossIDs As Integer
Private mvarAddLossID() As Integer
Public ReadOnly Property AddLossID(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumAddLossIDs Then
                AddLossID = mvarAddLossID(Index)
            End If
        End Get
    End Property
Private mvarNumCostItems As Integer
Private mvarCostItem() As CCostItem
''' <summary>
''' Written only by SetMassValue; it is 0 when the material, size or type cannot be resolved.
''' </summary>
Public LbmMassPerFt As Single
''' <summary>
''' Outside 1..NumCostItems, Get returns Nothing and Set is ignored, so Set can only replace items
''' and AddCost is what grows the list. With EXE_Mode set, runtime errors here are skipped.
''' </summary>
Public Property CostItem(ByVal Index As Integer) As CCostItem
        Get

        If EXE_Mode Then On Error Resume Next

             If Index > 0 And Index <= mvarNumCostItems Then
                  CostItem = mvarCostItem(Index)
             End If


        End Get
        Set(ByVal Value As CCostItem)
        If EXE_Mode Then On Error Resume Next

             If Index > 0 And Index <= mvarNumCostItems Then
                  mvarCostItem(Index) = Value
             End If

        End Set
    End Property
Public ReadOnly Property NumAddLossIDs() As Integer
        Get

            NumAddLossIDs = mvarNumAddLossIDs

        End Get
    End Property
Public ReadOnly Property NumCostItems() As Integer
        Get
            NumCostItems = mvarNumCostItems
        End Get
End Property
Private mvarNumPipes As Integer 'local copy
''' <summary>
''' Pipe numbers sharing this combination, from index 1, each stored at most once.
''' </summary>
Private mvarPipeNumbers() As Integer 'local copy
Public ReadOnly Property NumPipes() As Integer
        Get
            NumPipes = mvarNumPipes
        End Get
End Property
Public ReadOnly Property PipeNumber(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next

            If Index > 0 And Index <= mvarNumPipes Then
                PipeNumber = mvarPipeNumbers(Index)
            Else
                PipeNumber = 0
            End If
        End Get
    End Property
''' <summary>
''' Returns the 1-based position of NewID, appending it first if absent. Example: with [5, 9],
''' passing 9 returns 2; passing 7 appends it and returns 3.
''' </summary>
Public Function AddNewAddLossID(ByRef NewID As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim m, n As Integer

        n = 0
        For m = 1 To mvarNumAddLossIDs
            If mvarAddLossID(m) = NewID Then
                n = m
                Exit For
            End If
        Next m

        If n = 0 Then
            mvarNumAddLossIDs = mvarNumAddLossIDs + 1
            ReDim Preserve mvarAddLossID(mvarNumAddLossIDs)
            mvarAddLossID(mvarNumAddLossIDs) = NewID
            n = mvarNumAddLossIDs
        End If

        AddNewAddLossID = n

End Function
''' <summary>
''' Records PipeNumber once, but overwrites the key and material strings on every call. A negative
''' PipeNumber sets PipeOptimized, which nothing here sets back to False.
''' </summary>
Public Function AddPipe(ByRef LocalMSTString As String, ByRef MatName As String, ByRef MatSize As String, ByRef MatType As String, ByRef PipeNumber As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim n As Integer
        Dim Found As Boolean

        Found = False
        For n = 1 To mvarNumPipes
            If mvarPipeNumbers(n) = PipeNumber Then
                Found = True
                Exit For
            End If
        Next
        If Not Found Then
            mvarNumPipes = mvarNumPipes + 1
            ReDim Preserve mvarPipeNumbers(mvarNumPipes)
            mvarPipeNumbers(mvarNumPipes) = PipeNumber
        End If

        MSTString = LocalMSTString
        MaterialName = MatName
        MaterialSize = MatSize
        MaterialType = MatType
        If PipeNumber < 0 Then
            'optimized, saved to database
            PipeOptimized = True
        End If

End Function
''' <summary>
''' Parts 1, 2 and 3 are the segments before the first "S", between it and the first "T", and after
''' that "T", each converted with CInteger. Example: for "A12S3T45", "S" is at 4 and "T" at 6,
''' giving Mid from 2 for 2 chars ("12"), from 5 for 1 ("3") and from 7 for 8 − 7 + 1 = 2 ("45").
''' </summary>
Public Function GetMSTPartIndex(ByRef PartLocation As Integer) As Integer

        'caution, there is a possibility of error if Name, Type, Size string Not in order
        If EXE_Mode Then On Error Resume Next
        Dim BeforeLength As Integer
        Dim Loc As Integer

        If PartLocation = 1 Then 'name
            Loc = 2
            BeforeLength = InStr(MSTString, "S", CompareMethod.Text) - Loc

        ElseIf PartLocation = 2 Then 'size
            Loc = InStr(MSTString, "S", CompareMethod.Text) + 1
            BeforeLength = InStr(MSTString, "T", CompareMethod.Text) - Loc

        ElseIf PartLocation = 3 Then 'type
            Loc = InStr(MSTString, "T", CompareMethod.Text) + 1
            BeforeLength = Len(MSTString) - Loc + 1

        End If

        Dim s As String
        s = Mid(MSTString, Loc, BeforeLength)

        Return CInteger(s, False)
    End Function
''' <summary>
''' Mass per foot is the wall's cross-section in square feet times the density in lbm/ft3. If
''' GetPipeMST yields any non-positive index the result is 0; if UnitsExist rejects the density's
''' unit string, rho stays 0 and so does the mass.
''' </summary>
Public Sub SetMassValue(ByRef MatName As String, ByRef MatSize As String, ByRef MatType As String)

        '----------------------------
        'sets the mass value in lbm/ft for the specific material / size index with respect to the
        ' conversion factor
        'does not calculate the movingmass value for the Pipe class
        'mass value is lbm/ feet
        '----------------------------
        If EXE_Mode Then On Error Resume Next
        Dim Tval As Single
        Dim rho As Single
        Dim MatIndex As Integer
        Dim SizeIndex As Integer
        Dim TypeIndex As Integer

        Tval = 0 'sq feet
        rho = 0 'lbm/sf^3
        '-- get desired information
        GetPipeMST(MatName, MatSize, MatType, MatIndex, SizeIndex, TypeIndex)
        '-- calculate areas and masses
        If MatIndex > 0 And SizeIndex > 0 And TypeIndex > 0 Then
            Dim ForceUnitString As String

            ForceUnitString = PipeMaterialList(MatIndex).PropertyUnits(0)

            If UnitsExist(ForceUnitString) Then
                rho = PipeMaterialList(MatIndex)(0, 0) * Convert_To_lbm_ft3(ForceUnitString)
            End If
        Else
            LbmMassPerFt = 0
            Exit Sub
        End If
        ' Geometries other than 0 and 4 leave the area, and so the mass, at 0.
        Select Case PipeMaterialList(MatIndex).Geometry
            Case 0
                With PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
                    Dim DiameterFt As Single
                    DiameterFt = .ID * Convert_To_Feet(.IDUnits)
                    ' 0.785398175 is pi/4, so this is the outer circle minus the bore, with outer
                    ' diameter = bore + 2 × wall. Example: bore 1 ft and wall 0.1 ft give 0.7854 ×
                    ' (1.44 − 1) ≈ 0.3456 sq ft.
                    Tval = 0.785398175 * ((DiameterFt + (2 * .WallThicknessFeet)) ^ 2 - DiameterFt ^ 2)
                End With
            Case 4
                With PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
                    ' Equals (a + 2t)(b + 2t) − ab for the two NonCylinder sides a and b and wall
                    ' t, a hollow rectangle. Example: a = 1, b = 0.5, t = 0.1 ft gives 0.2 + 0.1 +
                    ' 0.04 = 0.34 sq ft.
                    Tval = 2 * .NonCylinder1 * Convert_To_Feet(.NonCylinder1Units) * .WallThicknessFeet + 2 * .NonCylinder2 * Convert_To_Feet(.NonCylinder2Units) * .WallThicknessFeet + 4 * .WallThicknessFeet ^ 2
                End With
        End Select
        LbmMassPerFt = Tval * rho
    End Sub
Private Sub Class_Initialize_Renamed()
        mvarNumPipes = 0
        PipeOptimized = False
        CostDataAvailable = False
    End Sub
Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
''' <summary>
''' Releases the pipe number array and each cost item reference but leaves the counts unchanged.
''' </summary>
Private Sub Class_Terminate_Renamed()
        Dim n As Integer
        If EXE_Mode Then On Error Resume Next

        Erase mvarPipeNumbers
        For n = 1 To mvarNumCostItems
            mvarCostItem(n) = Nothing
        Next n
    End Sub

    ''' <summary>
    ''' With AllowOnlyUniqueCosts, an item whose CostID matches replaces the first such entry;
    ''' otherwise every call appends, keeping duplicates. Example: with CostIDs [3, 7], adding
    ''' CostID 7 overwrites slot 2 when unique, else becomes slot 3.
    ''' </summary>
    Public Sub AddCost(ByRef LocalCostItem As CCostItem, Optional ByRef AllowOnlyUniqueCosts As Boolean = False)

        '   Purpose: add a cost item to the collection
        '
        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        Dim n As Integer

        'determine if the item is unique
        Index = 0
        If AllowOnlyUniqueCosts Then
            For n = 1 To mvarNumCostItems
                If mvarCostItem(n).CostID = LocalCostItem.CostID Then
                    Index = n
                    Exit For
                End If
            Next n
        End If

        If Index = 0 Then
            'add the item
            mvarNumCostItems = mvarNumCostItems + 1
            ReDim Preserve mvarCostItem(mvarNumCostItems)
            mvarCostItem(mvarNumCostItems) = LocalCostItem
        Else
            'replace the existing unit cost item
            mvarCostItem(Index) = LocalCostItem
        End If
    End Sub
End Class
