' Builds and writes out the discrete-size tables an optimizer uses for pipe and duct design
' variables. SetupDuctDiscreteSizes reduces a duct size range's combined size list to separate
' sorted, de-duplicated width and height lists. SetupDiscreteArrays packs each design variable's
' candidate diameters, widths or heights into one flat DISCRT array and records in IDISCR where
' each variable's slice starts and ends. WriteBigDotArgs writes the optimizer's settings and
' arrays, including DISCRT and IDISCR, to a text file as labelled lines. A duct range's width and
' height lists must be built before SetupDiscreteArrays reads them.
Option Compare Text
Option Strict Off
Imports VB = Microsoft.VisualBasic
Partial Module Optimization
    ''' <summary>
    ''' IDISCR(j) holds the first DISCRT index for variable j and IDISCR(j + NumDesignVariables)
    ''' holds the last. For example, with two variables, a pipe with 4 sizes and a duct width with 3
    ''' widths, IDISCR(1)=1, IDISCR(3)=4, IDISCR(2)=5, IDISCR(4)=7, and DISCRT(1..7) holds the
    ''' values in list order.
    ''' </summary>
    Private Sub SetupDiscreteArrays()

        Dim i As Long
        Dim j As Long
        Dim k As Long
        Dim l As Long
        Dim m As Integer
        ReDim IDISCR(2 * NumDesignVariables)
        ' DISCRT starts as Nothing so the ReDim Preserve calls below grow it from empty; if no
        ' variable adds a value it stays Nothing, which WriteBigDotArgs checks for.
        Erase DISCRT


        TotalNumberOfDiscretes = 0
        For j = 1 To NumDesignVariables
            ' The sign of the pointer selects duct width (positive) or duct height (negative),
            ' while its absolute value indexes PipeObj.
            m = System.Math.Abs(DesignVariablePointer(j))
            k = GetPipeSizeRangeNumber(PipeObj(m).PipeSizeRangeName)
            ' A DiameterVariation of zero makes the variable take discrete sizes; any other value
            ' is handled as continuous in the Else branch.
            If PipeSizeRange(k).DiameterVariation = 0 Then

                If PipeSizeRange(k).Geometry <> PipeGeometryType.Duct Then

                    ' Every geometry other than Duct draws its candidates from the diameter list.
                    IDISCR(j) = TotalNumberOfDiscretes + 1

                    TotalNumberOfDiscretes = TotalNumberOfDiscretes _
                                    + PipeSizeRange(k).NumDiscreteSizes
                    ' If the range has no sizes, the end index is one less than the start, so the
                    ' slice is empty.
                    IDISCR(j + NumDesignVariables) = TotalNumberOfDiscretes
                    If TotalNumberOfDiscretes > 0 Then
                        ' Preserve keeps the slices already filled for earlier variables; index 0
                        ' of DISCRT is never used.
                        ReDim Preserve DISCRT(TotalNumberOfDiscretes)
                    End If
                    For i = 1 To PipeSizeRange(k).NumDiscreteSizes
                        ' Maps position i in the range's list to its slot in the flat array.
                        l = IDISCR(j) + i - 1
                        DISCRT(l) = PipeSizeRange(k).DiscreteSizeList(i).TrueDiameter
                    Next i
                ElseIf PipeSizeRange(k).Geometry = PipeGeometryType.Duct Then
                    ' A duct variable adds either the width list or the height list, never both,
                    ' since width and height are separate design variables.
                    IDISCR(j) = TotalNumberOfDiscretes + 1
                    'duct width
                    If (DesignVariablePointer(j) > 0) Then
                        TotalNumberOfDiscretes = TotalNumberOfDiscretes _
                                        + PipeSizeRange(k).NumDiscreteWidths
                        IDISCR(j + NumDesignVariables) = TotalNumberOfDiscretes
                        If TotalNumberOfDiscretes > 0 Then
                            ReDim Preserve DISCRT(TotalNumberOfDiscretes)
                        End If
                        For i = 1 To PipeSizeRange(k).NumDiscreteWidths

                            l = IDISCR(j) + i - 1
                            DISCRT(l) = PipeSizeRange(k).DiscreteWidthList(i).TrueDuctWidth

                        Next i
                    ElseIf (DesignVariablePointer(j) < 0) Then

                        'duct height

                        TotalNumberOfDiscretes = TotalNumberOfDiscretes _
                                      + PipeSizeRange(k).NumDiscreteHeights
                        ' The start index was already set above, so the height slice follows
                        ' directly after all earlier slices.
                        IDISCR(j + NumDesignVariables) = TotalNumberOfDiscretes
                        If TotalNumberOfDiscretes > 0 Then
                            ReDim Preserve DISCRT(TotalNumberOfDiscretes)
                        End If
                        For i = 1 To PipeSizeRange(k).NumDiscreteHeights

                            l = IDISCR(j) + i - 1
                            DISCRT(l) = PipeSizeRange(k).DiscreteHeightList(i).TrueDuctHeight

                        Next i
                    End If
                End If
            Else
                'no discretes when diameter variation = continuous
                IDISCR(j) = 0
                ' Zero start and end indexes mark a variable with no discrete candidates.
                IDISCR(j + NumDesignVariables) = 0
            End If
        Next j

    End Sub


    ''' <summary>
    ''' Writes only when ToFile is True; otherwise the loops below run without output. Each line is
    ''' the name, " = ,", then the value, so a comma separates label from value. IGOTO is only
    ''' printed, not changed.
    ''' </summary>
    Public Sub WriteBigDotArgs(ByRef IGOTO As Integer, Optional ByRef ToFile As Boolean = False)
        Dim i As Integer
        Dim f As Integer
        If ToFile Then
            f = FreeFile()
            FileOpen(f, BuildFilePath("BigDotArgs.txt", 7, 0), OpenMode.Output)
        End If
        Try
        If ToFile Then
            PrintLine(f, "IGOTO = ," & CStr(IGOTO))
            PrintLine(f, "Method = ," & CStr(Method))
            PrintLine(f, "IPRINT = ," & CStr(IPRINT))
            PrintLine(f, "NumDesignVariables = ," & CStr(NumDesignVariables))
            PrintLine(f, "NumConstraints = ," & CStr(NumConstraints))
            PrintLine(f, "DesignVariableValue Bound = ," & CStr(UBound(DesignVariableValue)))
            For i = 1 To UBound(DesignVariableValue)
                PrintLine(f, "DesignVariableValue (" & ToSTR(i) & ") = ," & DesignVariableValue(i))
            Next i
            PrintLine(f, "DesignVariableLowerBound Bound = ," & CStr(UBound(DesignVariableLowerBound)))
            For i = 1 To UBound(DesignVariableLowerBound)
                PrintLine(f, "DesignVariableLowerBound (" & ToSTR(i) & ") = ," & DesignVariableLowerBound(i))
            Next i
            PrintLine(f, "DesignVariableUpperBound Bound = ," & CStr(UBound(DesignVariableUpperBound)))
            For i = 1 To UBound(DesignVariableUpperBound)
                PrintLine(f, "DesignVariableUpperBound (" & ToSTR(i) & ") = ," & DesignVariableUpperBound(i))
            Next i
            PrintLine(f, "Objective = ," & CStr(objective))
            PrintLine(f, "MinMax = ," & CStr(MinMax))
            PrintLine(f, "ConstraintValue Bound = ," & CStr(UBound(ConstraintValue)))
            For i = 1 To UBound(ConstraintValue)
                PrintLine(f, "ConstraintValue (" & ToSTR(i) & ") = ," & ConstraintValue(i))
            Next i
            PrintLine(f, "RPRM Bound = ," & CStr(UBound(RPRM)))
            For i = 1 To UBound(RPRM)
                PrintLine(f, "RPRM (" & ToSTR(i) & ") = ," & RPRM(i))
            Next i
            PrintLine(f, "IPRM Bound = ," & CStr(UBound(IPRM)))
            For i = 1 To UBound(IPRM)
                PrintLine(f, "IPRM (" & ToSTR(i) & ") = ," & IPRM(i))
            Next i
            PrintLine(f, "WK Bound = ," & CStr(UBound(WK)))
            For i = 1 To UBound(WK)
                ' Only nonzero WK entries are listed, to keep the large work arrays short in the
                ' file.
                If WK(i) <> 0 Then
                    PrintLine(f, "WK (" & ToSTR(i) & ") = ," & WK(i))
                End If
            Next i
            PrintLine(f, "NRWK = ," & CStr(NRWK))
            PrintLine(f, "IWK Bound = ," & CStr(UBound(IWK)))
            For i = 1 To UBound(IWK)
                If IWK(i) <> 0 Then
                    PrintLine(f, "IWK (" & ToSTR(i) & ") = ," & IWK(i))
                End If
            Next i
            PrintLine(f, "NRIWK = ," & CStr(NRIWK))
            ' DISCRT is Nothing when no variable has discrete sizes, and UBound on it would throw.
            If DISCRT IsNot Nothing Then
            PrintLine(f, "DISCRT Bound = ," & CStr(UBound(DISCRT)))
            For i = 1 To UBound(DISCRT)
                PrintLine(f, "DISCRT (" & ToSTR(i) & ") = ," & DISCRT(i))
            Next i
            End If
            PrintLine(f, "IDISCR Bound = ," & CStr(UBound(IDISCR)))
            For i = 1 To UBound(IDISCR)
                PrintLine(f, "IDISCR (" & ToSTR(i) & ") = ," & IDISCR(i))
            Next i
        Else
            For i = 1 To UBound(DesignVariableValue)

            Next i
            For i = 1 To UBound(DesignVariableLowerBound)

            Next i
            For i = 1 To UBound(DesignVariableUpperBound)

            Next i
            For i = 1 To UBound(ConstraintValue)

            Next i
            For i = 1 To UBound(RPRM)

            Next i
            For i = 1 To UBound(IPRM)

            Next i
            For i = 1 To UBound(WK)
                If WK(i) <> 0 Then

                End If
            Next i
            For i = 1 To UBound(IWK)
                If IWK(i) <> 0 Then

                End If
            Next i
            If DISCRT IsNot Nothing Then
            For i = 1 To UBound(DISCRT)

            Next i
            End If
            For i = 1 To UBound(IDISCR)

            Next i
        End If
        Finally
            ' Finally closes the file even if a write fails partway through.
            If ToFile Then FileClose(f)
        End Try
    End Sub
    ''' <summary>
    ''' Exits without change if the range name is not found (number 0) or the range is not a duct.
    ''' Each width or height that NearRealNumbers with 0.99999 judges equal to one already kept is
    ''' dropped, and the first seen is kept. For example, sizes 10x20, 10x30 and 12x20 give widths
    ''' 10, 12 and heights 20, 30.
    ''' </summary>
    Sub SetupDuctDiscreteSizes(ByRef PipeRangeName As String)
        Dim PipeSizeNumber As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        'set up discrete size lists for duct width and duct height,
        'making sure that the width list values and height list values
        'only have unique values
        PipeSizeNumber = GetPipeSizeRangeNumber(PipeRangeName)
        If PipeSizeNumber = 0 Then Exit Sub
        If PipeSizeRange(PipeSizeNumber).Geometry <> PipeGeometryType.Duct Then Exit Sub
        With PipeSizeRange(PipeSizeNumber)
            .NumDiscreteWidths = 0
            .NumDiscreteHeights = 0
            Dim TempReals() As Double
            ' Clearing the lists makes a repeated call rebuild them instead of appending to old
            ' values.
            .DiscreteWidthList = Nothing
            .DiscreteHeightList = Nothing
            Dim NotFound As Boolean
            For i = 1 To .NumDiscreteSizes
                NotFound = True
                For j = 1 To .NumDiscreteWidths
                    ' Linear search of the widths kept so far, so the cost grows with sizes times
                    ' distinct widths.
                    If NearRealNumbers(.DiscreteSizeList(i).TrueDuctWidth, .DiscreteWidthList(j).TrueDuctWidth, 0.99999) Then
                        NotFound = False
                        Exit For
                    End If
                Next j
                If NotFound Then
                    .NumDiscreteWidths = .NumDiscreteWidths + 1
                    ' Grows the list by one entry; index 0 stays unused, matching the 1-based
                    ' counts.
                    ReDim Preserve .DiscreteWidthList(.NumDiscreteWidths)
                    .DiscreteWidthList(.NumDiscreteWidths).TrueDuctWidth = .DiscreteSizeList(i).TrueDuctWidth
                End If
                NotFound = True

                For k = 1 To .NumDiscreteHeights
                    If NearRealNumbers(.DiscreteSizeList(i).TrueDuctHeight, .DiscreteHeightList(k).TrueDuctHeight, 0.99999) Then
                        NotFound = False
                        Exit For
                    End If
                Next k
                If NotFound Then
                    .NumDiscreteHeights = .NumDiscreteHeights + 1
                    ReDim Preserve .DiscreteHeightList(.NumDiscreteHeights)
                    .DiscreteHeightList(.NumDiscreteHeights).TrueDuctHeight = .DiscreteSizeList(i).TrueDuctHeight
                End If

            Next i
            If .NumDiscreteWidths > 0 Then
                ' Values are copied to a plain Double array because Sort_Double_Array sorts that
                ' type, then written back in ascending order.
                ReDim TempReals(.NumDiscreteWidths)
                For j = 1 To .NumDiscreteWidths
                    TempReals(j) = .DiscreteWidthList(j).TrueDuctWidth
                Next j
                Sort_Double_Array(TempReals, .NumDiscreteWidths, sortEnum.sortAscending)
                For j = 1 To .NumDiscreteWidths
                    .DiscreteWidthList(j).TrueDuctWidth = TempReals(j)
                    ' TrueDiameter is set to the width too, so code that reads TrueDiameter from
                    ' these lists gets the duct dimension.
                    .DiscreteWidthList(j).TrueDiameter = TempReals(j)
                Next j
            End If
            If .NumDiscreteHeights > 0 Then
                ReDim TempReals(.NumDiscreteHeights)
                For k = 1 To .NumDiscreteHeights
                    TempReals(k) = .DiscreteHeightList(k).TrueDuctHeight
                Next k
                Sort_Double_Array(TempReals, .NumDiscreteHeights, sortEnum.sortAscending)
                For k = 1 To .NumDiscreteHeights
                    .DiscreteHeightList(k).TrueDuctHeight = TempReals(k)
                    ' Heights get the same ascending sort and TrueDiameter copy as widths.
                    .DiscreteHeightList(k).TrueDiameter = TempReals(k)
                Next k
            End If
        End With
    End Sub
End Module
