Option Compare Text
Option Explicit On
Imports System.Text.RegularExpressions

''' <summary>
''' Option Compare Text above makes every = comparison, InStr and Select Case on strings in this
''' module case-insensitive. Most array routines here read 1-based data and leave element 0 unused.
''' Routines with On Error Resume Next swallow conversion and overflow errors and fall back to a
''' default.
''' </summary>
Module CommonNumbers
Public Function GetCRCValue(ByRef InputString_Renamed As String) As Integer

End Function

    ''' <summary>
    ''' ErrorFlag is reset first, so it reports only on this call. String.Replace is ordinal and
    ''' case-sensitive even under Option Compare Text. An empty NewStringParam makes Replace throw;
    ''' On Error Resume Next swallows that, so ExistingString is left unchanged and ErrorFlag stays
    ''' chngerrNone.
    ''' </summary>
    Public Sub ChangeStringValue(ByRef ChangeCode As COMPDATA.ChangeCodeEnum, ByRef NewStringParam As String, ByRef ExistingString As String, ByRef ErrorFlag As COMPDATA.ChangeObjErrorEnum)
        'This is a generic string changing routine.  It changes the
        'value of a string based on the ChangeCode parameter.

        On Error Resume Next
        ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrNone

        Select Case ChangeCode
            Case COMPDATA.ChangeCodeEnum.chngSetStringTo
                'Set string equal to new value
                ExistingString = NewStringParam

            Case COMPDATA.ChangeCodeEnum.chngAddString
                'Add on to existing value
                ExistingString = ExistingString & NewStringParam

            Case COMPDATA.ChangeCodeEnum.chngDeleteString
                'Remove the new value from the existing value
                ExistingString = ExistingString.Replace(NewStringParam, "")

            Case Else
                ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrChangeTypeInvalid
        End Select
    End Sub

    ''' <summary>
    ''' Returns the cell's displayed text as Excel formats it, not its underlying value. Row and
    ''' column are 1-based as in Excel. Any failure returns an empty string.
    ''' </summary>
    Friend Function GetCellTextFromWorksheet(ByRef XLSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef iRow As Integer, ByRef iCol As Integer) As String
        Try
            GetCellTextFromWorksheet = CType(XLSheet.Cells(iRow, iCol), Microsoft.Office.Interop.Excel.Range).Text.ToString
        Catch ex As Exception
            GetCellTextFromWorksheet = ""
        End Try

    End Function
    ''' <summary>
    ''' Only indexes 1 to NumElements are searched and the first match wins. -1 means not found, and
    ''' NumElements of 0 or less also returns -1.
    ''' </summary>
    Function GetLocInIntegerArray(ByRef LocalArray() As GlobalMod.optobjCostTypeEnum, ByRef NumElements As Integer, ByRef ValueToFind As Integer) As Integer
        'If the int is in the array, this will return the index
        'of the int.
        'If it is not, it will return -1
        Dim I As Integer

        On Error Resume Next
        GetLocInIntegerArray = -1
        For I = 1 To NumElements
            If LocalArray(I) = ValueToFind Then
                GetLocInIntegerArray = I
                Exit For
            End If
        Next I

    End Function

    ''' <summary>
    ''' Integer division truncates toward zero, so negatives work too: -3 \ 2 = -1, and 2 * -1 = -2
    ''' differs from -3, so -3 is odd.
    ''' </summary>
    Public Function IsEvenNumber(ByRef vdata As Integer) As Boolean
        Dim TempVal As Integer
        TempVal = vdata \ 2
        If (2 * TempVal) = vdata Then
            IsEvenNumber = True
        Else
            IsEvenNumber = False
        End If
    End Function
    ''' <summary>
    ''' A negative EndingIndex means search to UBound. The default start of 1 skips element 0, and
    ''' an empty range returns False.
    ''' </summary>
    Function NonZeroElementsExist(ByRef LocalArray() As Single, Optional ByRef StartingIndex As Integer = 1, Optional ByRef EndingIndex As Integer = -1) As Boolean
        Dim I As Integer
        Dim EndIndex As Integer

        NonZeroElementsExist = False
        If EndingIndex < 0 Then
            EndIndex = UBound(LocalArray)
        Else
            EndIndex = EndingIndex
        End If

        For I = StartingIndex To EndIndex
            If LocalArray(I) <> 0 Then
                NonZeroElementsExist = True
                Exit For
            End If
        Next
    End Function

	''' <summary>
	''' Zero and negative inputs return 0, not NaN. The comparison and power are late-bound on
	''' Object.
	''' </summary>
	Public Function Sqrt(ByRef Value1 As Object) As Double
        If Value1 > 0 Then
            Sqrt = Value1 ^ 0.5
        Else
            Sqrt = 0
        End If
    End Function

	Public Function SqrtDbl(ByRef Value1 As Double) As Double
        If Value1 > 0 Then
            SqrtDbl = Value1 ^ 0.5
        Else
            SqrtDbl = 0
        End If
    End Function

    ''' <summary>
    ''' The percent change multiplies by (1 + pct/100): 50 changed by 10 becomes 55, and a change of
    ''' -100 gives 0.
    ''' </summary>
    Public Sub ChangeSingleValue(ByRef ChangeCode As COMPDATA.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef ExistingSingle As Single, ByRef ErrorFlag As COMPDATA.ChangeObjErrorEnum)
        'This is a generic single changing routine.  It changes the
        'value of a single based on the ChangeCode parameter.

        On Error Resume Next
        ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrNone

        Select Case ChangeCode
            Case COMPDATA.ChangeCodeEnum.chngSetEqualTo
                'Set item equal to new value
                ExistingSingle = NewSingleParam

            Case COMPDATA.ChangeCodeEnum.chngAddValue
                'Add new value to old
                ExistingSingle = ExistingSingle + NewSingleParam

            Case COMPDATA.ChangeCodeEnum.chngAddValuePct
                'Change parameter value to old value * (1 + pct/100)
                ExistingSingle = ExistingSingle * (1 + NewSingleParam / 100)

            Case Else
                ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrChangeTypeInvalid
        End Select
    End Sub
    ''' <summary>
    ''' An Integer overflow on the add throws before the assignment. On Error Resume Next then
    ''' leaves ExistingInteger unchanged while ErrorFlag still reads chngerrNone.
    ''' </summary>
    Public Sub ChangeIntegerValue(ByRef ChangeCode As COMPDATA.ChangeCodeEnum, ByRef NewIntParam As Integer, ByRef ExistingInteger As Integer, ByRef ErrorFlag As COMPDATA.ChangeObjErrorEnum)
        'This is a generic integer changing routine.  It changes the
        'value of a integer based on the ChangeCode parameter.

        On Error Resume Next
        ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrNone

        Select Case ChangeCode
            Case COMPDATA.ChangeCodeEnum.chngSetIntegerTo
                'Set item equal to new value
                ExistingInteger = NewIntParam

            Case COMPDATA.ChangeCodeEnum.chngAddIntegerValue
                'Add new value to old
                ExistingInteger = ExistingInteger + NewIntParam

            Case Else
                ErrorFlag = COMPDATA.ChangeObjErrorEnum.chngerrChangeTypeInvalid
        End Select
    End Sub
	''' <summary>
	''' Exact matches on X1, X2 or X3 return the stored Y without fitting. Otherwise the three
	''' points are fitted exactly by a quadratic, which is evaluated at X. The points are narrowed
	''' to Single before fitting, so the result carries Single precision.
	''' </summary>
	Public Function Interpolate_Quadratic(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal X3 As Double, ByVal Y1 As Double, ByVal Y2 As Double, ByVal Y3 As Double) As Double
        'Performs a quadratic interpolation on 3 input points to find 
        ' the quadratic that goes through the 3 points, and then
        ' calculates the value of Y at X.
        'This routine is used in cavitation and choked flow calculation
        'to refine the intersection of two straight lines.
        'See "Choked Flow" in the reference manual to see how it
        ' is used.

        Dim MaxIndex As Integer
        Dim PressCurvePoly(2) As Single
        Dim XVector(3) As Single
        Dim YVector(3) As Single

        If (X = X1) Then Interpolate_Quadratic = Y1 : Exit Function
        If (X = X2) Then Interpolate_Quadratic = Y2 : Exit Function
        If (X = X3) Then Interpolate_Quadratic = Y3 : Exit Function

        XVector(1) = CSng(X1)
        XVector(2) = CSng(X2)
        XVector(3) = CSng(X3)

        YVector(1) = CSng(Y1)
        YVector(2) = CSng(Y2)
        YVector(3) = CSng(Y3)

        MaxIndex = 3
        ' The literal 2 is passed ByRef as a temporary, so PolyCurveFit's reduction of CurveOrder
        ' cannot reach this code. With three points the order stays 2.
        PolyCurveFit(XVector, YVector, MaxIndex, 2, PressCurvePoly)
        Interpolate_Quadratic = PressCurvePoly(0) +
                                PressCurvePoly(1) * X +
                                PressCurvePoly(2) * X ^ 2
    End Function

    Public Function Avg_D(ByRef Var1 As Double, ByRef Var2 As Double) As Double

        'Finds the average between two double values - used in cavitation calculations
        Avg_D = 0.5 * (Var1 + Var2)
    End Function

	''' <summary>
	''' The argument order matches Math.Atan2(y, x): Var1 is y and Var2 is x. With Var1 = 0 the
	''' result is 0 for x of 0 or above and pi for negative x. Example: ATAN2(-1, -1) = 0.785 -
	''' 3.1416, about -2.356. The constants are single-precision pi/2 and pi.
	''' </summary>
	Public Function ATAN2(ByRef Var1 As Double, ByRef Var2 As Double) As Double
        'ATan2 returns the arctangent of Var1/Var2 in radians (PI is 180 degrees).  Based on the values of Var1 and Var2, it returns a value between -PI and PI
        Dim Aux As Double

        If (Var1 = 0.0 And Var2 = 0.0) Then
            Aux = 0.0
        ElseIf (Var1 = 0.0) Then
            Aux = 0.0
        ElseIf (Var2 = 0.0) Then
            If (Var1 > 0.0) Then
                Aux = 1.57079635
            Else
                Aux = -1.57079635
            End If
        Else
            Aux = (Math.Atan(Var1 / Var2))                 'Calculates the Arc TanGent - returns values between -PI/2 and PI/2 - with no regards to quadrant.
        End If

        If (Var1 < 0.0 And Var2 < 0.0) Then         'Quadrant III
            ATAN2 = Aux - 3.1415927
        ElseIf (Var1 >= 0.0 And Var2 < 0.0) Then    'Quadrant II
            ATAN2 = Aux + 3.1415927
        Else                                        'Quadrant I and IV
            ATAN2 = Aux
        End If
    End Function

    Public Function Avg_S(ByRef Var1 As Single, ByRef Var2 As Single) As Single

        'Finds the average between two single values - used in cavitation calculations
        Avg_S = 0.5 * (Var1 + Var2)

    End Function
    ''' <summary>
    ''' Any nonzero number is True. Non-numeric text is False only when it is a piece of the word
    ''' FALSE, so "F", "al" and "false" are False, while "NO" is True. Empty or blank input is
    ''' False.
    ''' </summary>
    Public Function CBoolean(ByVal InString As String) As Boolean
        'Handles "TRUE" as a string, any number not equal to 0, and any string
        'with a length greater than 0 as being true.
        On Error Resume Next

        Err.Clear()
        InString = Trim(InString)

        If IsNumeric(InString) Then
            If (Val(InString) = 0.0#) Then
                CBoolean = False
            Else
                CBoolean = True
            End If
        ElseIf Len(InString) > 0 Then
            If InStr("FALSE", ToUpperAFT(InString)) > 0 Then
                CBoolean = False
            Else
                CBoolean = True
            End If
        Else
            CBoolean = False
        End If
    End Function


    ''' <summary>
    ''' Writes "-1" or "0", which CBoolean reads back as nonzero (True) or zero (False).
    ''' </summary>
    Public Function CBooleanWrite(ByVal MyData As Boolean) As String
        'This function matches the CBoolean function.  When a boolean
        'value is written to a file, TRUE converts to -1, and FALSE
        'converts to 0.
        If MyData Then
            CBooleanWrite = "-1"
        Else
            CBooleanWrite = "0"
        End If
    End Function
    ''' <summary>
    ''' Files store "." as the decimal. Every "." is replaced by DecimalSymbol, and nothing changes
    ''' when DecimalSymbol is already ".".
    ''' </summary>
    Public Function CDecimalRead(ByVal MyData As String) As String
        'This function is called when a value is read from the file,
        'and replaces the decimal symbol as necessary.
        CDecimalRead = MyData.Replace(".", DecimalSymbol)
    End Function
    ''' <summary>
    ''' Read from the current thread culture at each call, so a culture change takes effect
    ''' immediately.
    ''' </summary>
    Public Function GetDecimalSymbol() As String
        'Returns the decimal separator of the current culture.
        GetDecimalSymbol = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

    End Function
    Public Function GetThousandSepSymbol() As String
        'Returns the thousands separator of the current culture.
        GetThousandSepSymbol = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
    End Function
    ''' <summary>
    ''' Inverse of CDecimalRead: every occurrence of DecimalSymbol becomes "." before writing.
    ''' </summary>
    Public Function CDecimalWrite(ByVal MyData As String) As String
        'This function is called when a value is written to the file,
        'and replaces the decimal symbol as necessary.
        CDecimalWrite = MyData.Replace(DecimalSymbol, ".")
    End Function
    ''' <summary>
    ''' The order of steps matters: the decimal switch runs first, then the cut at the comma, and
    ''' StripThousandSep only sees what is left. A string that the culture-aware IsNumeric accepts
    ''' is converted directly. Anything else goes to Val, which keeps the leading number, so "12.5
    ''' psia" gives 12.5. Empty input gives 0, and any error, such as overflow, also gives 0.
    ''' </summary>
    Public Function CDouble(ByVal InString As String, Optional ByRef SwitchDecimal As Boolean = False, Optional ByRef IgnoreStringAfterComma As Boolean = False) As Double
        'Converts a string to a double.
        'Handles thousands separators, and comma delimiters
        On Error Resume Next

        Err.Clear()
        InString = Trim(InString)

        If SwitchDecimal Then InString = CDecimalRead(InString)

        If IgnoreStringAfterComma Then InString = GetStringBeforeComma(InString)
        InString = StripThousandSep(InString)


        If Len(InString) > 0 Then
            If IsNumeric(InString) Then
                CDouble = InString
            Else                'if numerical part, convert numberical then strip string past numerical part.
                CDouble = Val(InString)
            End If
        Else
            CDouble = 0.0#
        End If
        If (Err.Number > 0) Then
            CDouble = 0
        End If

    End Function

	''' <summary>
	''' Assigning a numeric string to an Integer rounds halves to even: "2.5" gives 2 and "3.5"
	''' gives 4. Values outside the Integer range overflow, and the Err check below turns that into
	''' 0.
	''' </summary>
	Public Function CInteger(ByVal InString As String, Optional ByRef IgnoreStringAfterComma As Boolean = False, Optional ByVal PresentError As Boolean = False) As Integer
		'Converts a string to an integer.
		'Handles thousands separators, and comma delimiters

		On Error Resume Next

        Err.Clear()
        InString = Trim(InString)
        If IgnoreStringAfterComma Then InString = GetStringBeforeComma(InString)
        InString = StripThousandSep(InString)

        If Len(InString) > 0 Then
            If IsNumeric(InString) Then
                CInteger = InString
            Else                'if numerical part, convert numberical then strip string past numerical part.
                CInteger = Val(InString)
            End If
        Else
            CInteger = 0
        End If
        If (Err.Number > 0) Then
            CInteger = 0
        End If

    End Function

    ''' <summary>
    ''' Same rules as CInteger, for the Long range.
    ''' </summary>
    Public Function CLong(ByVal InString As String, Optional ByRef IgnoreStringAfterComma As Boolean = False) As Long
        'Converts a string to a long.
        'Handles thousands separators, and comma delimiters

        On Error Resume Next

        Err.Clear()
        InString = Trim(InString)
        If IgnoreStringAfterComma Then InString = GetStringBeforeComma(InString)
        InString = StripThousandSep(InString)

        If Len(InString) > 0 Then
            If IsNumeric(InString) Then
                CLong = InString
            Else                'if numerical part, convert numberical then strip string past numerical part.
                CLong = Val(InString)
            End If
        Else
            CLong = 0
        End If
        If (Err.Number > 0) Then
            CLong = 0
        End If

    End Function

    Public Function CSingle(ByVal InString As String, Optional ByRef SwitchDecimal As Boolean = False, Optional ByRef IgnoreStringAfterComma As Boolean = False, Optional ByVal PresentError As Boolean = False) As Single
        'Converts a string to a single. Even though this is single precision, the
        'Visual Basic parsing routines go all the way to 64-bit doubles.
        'This function handles thousands separators, and comma delimiters.
        On Error Resume Next

        Err.Clear()
        InString = Trim(InString)
        If SwitchDecimal Then InString = CDecimalRead(InString)
        If IgnoreStringAfterComma Then InString = GetStringBeforeComma(InString)
        InString = StripThousandSep(InString)

        If Len(InString) > 0 Then
            If IsNumeric(InString) Then
                CSingle = InString
            Else                'if numerical part, convert numberical then strip string past numerical part.
                CSingle = Val(InString)
            End If
        Else
            CSingle = 0.0#
        End If
        If (Err.Number > 0) Then
            CSingle = 0.0!
        End If

    End Function
    ''' <summary>
    ''' Returns 0 for BaseValue of 0 or below. Integer overflow starts at 13! (6,227,020,800); 12! =
    ''' 479,001,600 still fits.
    ''' </summary>
    Public Function Factorial(ByRef BaseValue As Integer) As Integer

        Dim I As Integer

        If (BaseValue <= 0) Then
            Factorial = 0
            Exit Function
        End If
        Factorial = BaseValue
        For I = BaseValue - 1 To 2 Step -1
            Factorial = Factorial * I
        Next
    End Function
    ''' <summary>
    ''' Coefficients are ascending: LocalConstants(0) is the constant and LocalConstants(1) the
    ''' linear term, up to LocalConstants(CurveOrder). Root is written only on the paths that assign
    ''' it. On rootNone, RootImaginary and the both-flags RootError, the caller's Root is unchanged.
    ''' RootMultipleUnsatisfactory still leaves a value in Root on the orders 1 and 2 paths and the
    ''' Newton path, so callers must check the return code before using Root.
    ''' </summary>
    Public Function FindRoot(ByRef LocalConstants() As Single, ByRef CurveOrder As Integer, ByRef Root As Single, Optional ByRef XStart As Single = 0, Optional ByRef OnlyPositiveRoot As Boolean = False, Optional ByRef OnlyNegativeRoot As Boolean = False, Optional ByRef MultipleUseSmallestAbs As Boolean = True, Optional ByRef Epsilon As Single = 0.00001) As rootEnum
        Dim A As Single
        Dim B As Single
        Dim C As Single
        Dim BELow As Single
        Dim Root1 As Double
        Dim Root2 As Double
        Dim Yval As Single

        'Finds the solutions to the polynomial eq: y = C + Bx + Ax^2 + ...
        'NOTE: Only finds first two roots at present (will set root to the one with smaller absolute value)
        'Uses quadratic formula to solve the three roots if curve order = 2
        'Solves exactly if curve order = 1
        'Solves using Newton-Raphson method if curve order > 2
        'Sets OnlyPositiveRoot or OnlyNegativeRoot to True to check for roots of a given sign.
        'XStart change startpoint at which newton-raphson iteration begins

        If (OnlyPositiveRoot And OnlyNegativeRoot) Then
            FindRoot = rootEnum.RootError
            Exit Function
        End If
        Select Case CurveOrder
            Case 0
                FindRoot = rootEnum.rootNone
            Case 1
                If LocalConstants(1) = 0 Then
                    FindRoot = rootEnum.rootNone
                Else
                    ' Root is assigned before the sign test, so an unsatisfactory linear root is
                    ' still handed back in Root.
                    Root = -LocalConstants(0) / LocalConstants(1)

                    If (OnlyPositiveRoot And Root < 0) Then
                        'If can only use positive root and greater than zero, set return value and exit function
                        '*************************
                        FindRoot = rootEnum.RootMultipleUnsatisfactory
                        Exit Function
                    ElseIf (OnlyNegativeRoot And Root > 0) Then
                        'If can only use negative root and less than zero, set return value and exit function
                        '*************************
                        FindRoot = rootEnum.RootMultipleUnsatisfactory
                        Exit Function
                    Else
                        FindRoot = rootEnum.RootUnique
                    End If
                End If
            Case 2
                ' In this branch C holds the x^2 coefficient and A the constant, so BELow is the
                ' usual b^2 - 4ac discriminant.
                C = LocalConstants(2)
                B = LocalConstants(1)
                A = LocalConstants(0)
                BELow = B ^ 2 - 4.0# * C * A 'The below variable, before being acted on by the sqrt function
                If BELow < 0 Then
                    FindRoot = rootEnum.RootImaginary
                Else
                    If BELow = 0 Then
                        If C = 0 Then
                            Root = A
                            FindRoot = rootEnum.RootUnique
                            Exit Function
                        Else
                            'return single root of curve
                            '----------------------------------------------------------------
                            Root = CSng(-B / (2 * C))
                            If (OnlyPositiveRoot And Root < 0) Then
                                'If can only use positive root and greater than zero, set return value and exit function
                                '--------------------------------------------------------------------------
                                FindRoot = rootEnum.RootMultipleUnsatisfactory
                                Exit Function
                            ElseIf (OnlyNegativeRoot And Root > 0) Then
                                'If can only use negative root and less than zero, set return value and exit function
                                '--------------------------------------------------------------------------
                                FindRoot = rootEnum.RootMultipleUnsatisfactory
                                Exit Function
                            Else
                                'return single root of curve if it exists
                                '---------------------------------------------------------
                                FindRoot = rootEnum.RootUnique
                                Exit Function
                            End If
                        End If
                    Else
                        ' With no x^2 term the equation is linear, so it is solved exactly as in
                        ' CurveOrder 1.
                        If C = 0 Then
                            If LocalConstants(1) = 0 Then
                                FindRoot = rootEnum.rootNone
                            Else
                                Root = CSng(-LocalConstants(0) / LocalConstants(1))
                                If (OnlyPositiveRoot And Root < 0) Then
                                    'If can only use positive root and greater than zero, set return value and exit function
                                    '*************************	
                                    FindRoot = rootEnum.RootMultipleUnsatisfactory
                                    Exit Function
                                ElseIf (OnlyNegativeRoot And Root > 0) Then
                                    'If can only use negative root and less than zero, set return value and exit function
                                    '*************************
                                    FindRoot = rootEnum.RootMultipleUnsatisfactory
                                    Exit Function
                                Else
                                    FindRoot = rootEnum.RootUnique
                                End If
                            End If
                        Else
                            'ROOTS ARE NOT IDENTICAL, ARE THEY POSITIVE/NEGATIVE?*****

                            Root1 = (-B + Math.Sqrt((B ^ 2 - 4 * C * A))) / (2 * C)  '*****Root1 is using the Positive sqrt value. 
                            Root2 = (-B - Math.Sqrt((B ^ 2 - 4 * C * A))) / (2 * C) '*****Root2 is using the Negative sqrt value. 
                            'If NO satisfactory root (both positive & negative roots exist):*******************
                            If (OnlyNegativeRoot = OnlyPositiveRoot) Then
                                FindRoot = rootEnum.RootMultiple        'Could be either positive or negative roots. Both roots ARE satisfactory.
                                If MultipleUseSmallestAbs Then
                                    'Returns the root with the smallest absolute value to be used
                                    '--------------------------------------------------------------------
                                    If (Math.Abs(Root1) <= Math.Abs(Root2)) Then
                                        Root = CSng(Root1)
                                    Else
                                        Root = CSng(Root2)
                                    End If
                                Else
                                    'Returns the root with the largest absolute value to be used
                                    '-----------------------------------------------------------
                                    If (Math.Abs(Root1) >= Math.Abs(Root2)) Then
                                        Root = CSng(Root1)
                                    Else
                                        Root = CSng(Root2)
                                    End If
                                End If
                                'If there is a root but it is unsatisfactory because OnlyPositiveRoots is FALSE and OnlyNegativeRoots is TRUE then use:
                            ElseIf (OnlyPositiveRoot And Root1 < 0 And Root2 < 0) Then 'Only want positive roots, but both are negative
                                FindRoot = rootEnum.RootMultipleUnsatisfactory
                                Root = CSng(Maximum(Root1, Root2)) 'use maxroot to get the root closer to zero. Want the least negative root. Both roots are negative. 
                            ElseIf (OnlyNegativeRoot And Root1 > 0 And Root2 > 0) Then 'Only want negative roots, but both are positive
                                FindRoot = rootEnum.RootMultipleUnsatisfactory
                                Root = CSng(Maximum(Root1, Root2))
                            ElseIf (OnlyPositiveRoot And (Root1 >= 0 And Root2 >= 0)) Then 'Only want positive roots, both roots are positive
                                FindRoot = rootEnum.RootMultiple
                                If (MultipleUseSmallestAbs) Then
                                    Root = CSng(Minimum(Root1, Root2))
                                Else
                                    Root = CSng(Maximum(Root1, Root2))
                                End If

                            ElseIf (OnlyNegativeRoot And (Root1 <= 0 And Root2 <= 0)) Then 'Only want negative roots, both roots are negative
                                FindRoot = rootEnum.RootMultiple
                                If (MultipleUseSmallestAbs) Then
                                    Root = CSng(Maximum(Root1, Root2))
                                Else
                                    Root = CSng(Minimum(Root1, Root2))
                                End If
                                'If there is a root and it is satisfactory because UseOnlyPositiveRoots is TRUE, it will be root1 if root1 is positive and equal to or greater than zero
                            ElseIf (OnlyPositiveRoot And Root1 >= 0) Then
                                FindRoot = rootEnum.RootUnique
                                Root = CSng(Root1)
                                'If there is a root and it is satisfactory because UseOnlyPositiveRoots is TRUE, it will be root2 if root2 is positive and equal to or greater than zero
                            ElseIf (OnlyPositiveRoot And Root2 >= 0) Then
                                FindRoot = rootEnum.RootUnique
                                Root = CSng(Root2)
                                'If there is a root and it is satisfactory because UseOnlyNegativeRoots is TRUE, it will be root1 if root1 is negative and equal to or less than zero
                            ElseIf (OnlyNegativeRoot And Root1 <= 0) Then
                                FindRoot = rootEnum.RootUnique
                                Root = CSng(Root1)
                                'If there is a root and it is satisfactory because UseOnlyNegativeRoots is TRUE, it will be root2 if root2 is negative and equal to or less than zero
                            ElseIf (OnlyNegativeRoot And Root2 <= 0) Then
                                FindRoot = rootEnum.RootUnique
                                Root = CSng(Root2)
                                'If UseBothPositiveAndNegativeRoots or using ONLY positive roots:
                            ElseIf Root2 >= 0 Then
                                FindRoot = rootEnum.RootUnique
                                Root = CSng(Root2)
                            Else
                                WriteLog()
                                FindRoot = rootEnum.RootError
                            End If

                        End If
                    End If
                End If
            ' Damped Newton-Raphson: each step moves only RootEpsilon (0.05) of the full Newton
            ' step. Convergence is tested on that damped step, so Q < 1E-5 means the full Newton
            ' step was under about 2E-4 of XValue. The loop runs at least once because Q starts at
            ' 1, and at most 10001 times before P exceeds max.
            Case Else
                'Newton-Raphson method
                '------------------------------------------------
                Dim Epsilon1 As Single = Epsilon
                Dim NumLoops As Integer
                Dim RootEpsilon As Single
                Dim XValue As Single
                Dim XnPlus1 As Single
                Dim YPrime As Single
                Dim P, max As Integer
                Dim Q As Single
                NumLoops = 10000
                RootEpsilon = 0.05
                P = 0
                max = NumLoops

                Q = 1.0#
                XValue = XStart
                While Not ((Q < Epsilon1) Or (P > max))
                    P = P + 1

                    ' Despite the names, YPrime receives the polynomial value and Yval receives
                    ' the slope; the update below divides value by slope.
                    YPrime = GetPolyValue(XValue, LocalConstants, CurveOrder)
                    'Solves for the value of the curve at pos. XValue on
                    'the y-axis
                    '*************************************

                    Yval = GetPolyFirstDerivative(XValue, LocalConstants, CurveOrder)       'Slope of the curve at pos. XValue on the y-axis
                    'Finds the first derivative of the curve at the given x value
                    '************************************

                    XnPlus1 = XValue
                    ' A zero slope is replaced by 1E-11 so the division cannot fail. The next step
                    ' is then very large rather than an error.
                    If (Yval = 0.0#) Then
                        Yval = 1.0E-11
                    End If
                    XValue = XValue - RootEpsilon * YPrime / Yval

                    ' The change is measured relative to the new estimate; when the estimate lands
                    ' exactly on 0 the absolute change is used instead.
                    If XValue <> 0.0# Then
                        Q = Math.Abs((XValue - XnPlus1) / XValue)
                    Else
                        Q = Math.Abs(XValue - XnPlus1)
                    End If
                End While

                ' A converged Newton result is reported as RootMultiple, never RootUnique, because
                ' the method cannot tell whether other roots exist. On RootError, Root is left as
                ' the caller passed it.
                If (P > max) Then
                    FindRoot = rootEnum.RootError
                ElseIf (OnlyPositiveRoot And XValue < 0) Then
                    'If can only use positive root and greater than zero, set return value and exit function
                    '*************************
                    Root = XValue
                    FindRoot = rootEnum.RootMultipleUnsatisfactory
                ElseIf (OnlyNegativeRoot And XValue > 0) Then
                    'If can only use negative root and less than zero, set return value and exit function
                    '*************************
                    Root = XValue
                    FindRoot = rootEnum.RootMultipleUnsatisfactory
                Else
                    Root = XValue
                    FindRoot = rootEnum.RootMultiple
                End If
        End Select

    End Function
    Public Function GetPolySecondDerivative(ByRef XVal As Single, ByRef LocalConstant() As Single, ByRef CurveOrder As Integer) As Single


        'Get the sum of the series until the last order
        '*************************************
        Dim Sum As Double
        Dim N As Integer
        Sum = Sum
        For N = 2 To CurveOrder
            Sum = Sum + N * (N - 1) * LocalConstant(N) * XVal ^ (N - 2)
        Next N
        'Solves for the value of the curve at pos. XVal on the y-axis

        GetPolySecondDerivative = CSng(Sum)

    End Function
    Public Function GetPolySecondDerivativeD(ByRef XVal As Double, ByRef LocalConstant() As Double, ByRef CurveOrder As Integer) As Double


        'Get the sum of the series until the last order
        '*************************************
        Dim Sum As Double
        Dim N As Integer
        Sum = Sum
        For N = 2 To CurveOrder
            Sum = Sum + N * (N - 1) * LocalConstant(N) * XVal ^ (N - 2)
        Next N
        'Solves for the value of the curve at pos. XVal on the y-axis

        GetPolySecondDerivativeD = Sum

    End Function

    ''' <summary>
    ''' Sums N * a(N) * x^(N-1) in Double. The constant term drops out because the loop starts at 1.
    ''' For 1 + 2x + 3x^2 at x = 2 this gives 2 + 12 = 14, and CurveOrder 0 gives 0.
    ''' </summary>
    Public Function GetPolyFirstDerivative(ByRef XVal As Single, ByRef LocalConstant() As Single, ByRef CurveOrder As Integer) As Single
        'Find the first derivative of the curve at given X value
        '(equivalent of the YPrime value of only one XValue)


        'Get the sum of the series until the last order
        '*************************************
        Dim Sum As Double
        Dim N As Integer
        Sum = Sum
        For N = 1 To CurveOrder
            Sum = Sum + N * LocalConstant(N) * XVal ^ (N - 1)
        Next N
        'Solves for the derivative of the curve at pos. XVal
        '************************************
        GetPolyFirstDerivative = CSng(Sum)

    End Function
    Public Function GetPolyFirstDerivativeD(ByRef XVal As Double, ByRef LocalConstant() As Double, ByRef CurveOrder As Integer) As Double
        'Find the first derivative of the curve at given X value
        '(equivalent of the YPrime value of only one XValue)


        'Get the sum of the series until the last order
        '*************************************
        Dim Sum As Double
        Dim N As Integer
        Sum = Sum

        For N = 1 To CurveOrder
            Sum = Sum + N * LocalConstant(N) * XVal ^ (N - 1)
        Next N
        'Solves for the derivative of the curve at pos. XVal
        '************************************
        GetPolyFirstDerivativeD = Sum

    End Function

    ''' <summary>
    ''' Returns a positive root of the polynomial in PmpConst, 50 when all constants are zero or the
    ''' first is negative, and -1 when no positive root is found. The coefficients are ascending
    ''' from LBound(PmpConst).
    ''' </summary>
    Public Function FindPumpCurveZero(ByRef PmpConst() As Single, ByRef NumConstants As Integer) As Single
        'Finds the root where the canonical pump curve equals 0 
        'Often used to get the flow of the maximum head value (by passing
        'the first derivative of the canonical pump curve)


        Const MaxQValue As Single = 50.0#
        Dim Epsilon1 As Single = 0.001
        Dim FuncVal As Double
        Dim DerivVal As Double
        Dim QValue As Double = 0.0#
        Dim OldQValue As Double = 1
        Dim I As Integer
        Dim Iteration As Integer
        Dim FirstIndex As Integer
        Dim LastIndex As Integer
        Dim N As Integer
        Dim NonZeroExists As Boolean
        'With 3 order constants, solves using the quadratic formula.
        'Otherwise, uses the Newton-Raphson method to solve it.
        Iteration = 0
        ' N starts above MaxQValue so the outer restart loop is entered at least once.
        N = MaxQValue + 1
        FirstIndex = LBound(PmpConst)
        LastIndex = UBound(PmpConst)
        'Check that there are some nonzero pump constants in the array
        'No need to search if all constants are zero (assume sin curve)
        NonZeroExists = False


        For I = FirstIndex To LastIndex
            If (PmpConst(I) <> 0.0#) Then
                NonZeroExists = True
                Exit For
            End If
        Next

        If (NonZeroExists = False) Then
            FindPumpCurveZero = 50
            'If the first pump constant is not equal to 0, then it is not a
            'sinusoidal curve, and the algorithm will try to iterate while
            'diverging the flow and lead to overflow
        ElseIf (PmpConst(FirstIndex) < 0) Then
            FindPumpCurveZero = 50
        ElseIf (NumConstants = 3) AndAlso (Math.Abs(PmpConst(FirstIndex + 2)) > 0.0) Then
            Dim Discrim As Double 'Use local variable to hold the discriminent value
            Dim Root1 As Double 'Use local variables of double instead of single because 
            Dim Root2 As Double 'it overflows when we take the square below*************

            Discrim = PmpConst(FirstIndex + 1) * PmpConst(FirstIndex + 1) - 4.0! * PmpConst(FirstIndex + 2) * PmpConst(FirstIndex)
            ' A zero or negative discriminant returns -1, so a double root is not reported by this
            ' branch.
            If Discrim > 0.0# Then

                Root1 = (-PmpConst(FirstIndex + 1) - Math.Sqrt(Discrim)) / (2 * PmpConst(FirstIndex + 2))
                Root2 = (-PmpConst(FirstIndex + 1) + Math.Sqrt(Discrim)) / (2 * PmpConst(FirstIndex + 2))

                ' Of two positive roots the smaller is returned. Constants (6, -5, 1) describe x^2
                ' - 5x + 6, whose roots are 2 and 3, so 2 is returned.
                If (Root1 > 0.0# And Root2 > 0.0#) Then
                    'Choose the root that is closer to 0
                    If (Root1 < Root2) Then
                        FindPumpCurveZero = CSng(Root1)
                    Else
                        FindPumpCurveZero = CSng(Root2)
                    End If
                ElseIf (Root1 > 0.0#) Then
                    FindPumpCurveZero = CSng(Root1)
                ElseIf (Root2 > 0.0#) Then
                    FindPumpCurveZero = CSng(Root2)
                Else
                    FindPumpCurveZero = -1
                End If
            Else
                FindPumpCurveZero = -1
            End If

        Else
            ' Undamped Newton with restarts. Each inner run takes at most 51 steps. An inner run
            ' that fails or ends at a flow of 0 or below restarts from Iteration^2 (1, 4, 9, ...).
            ' The starts reach 1E6 before 1000 restarts give up with -1.
            Do While (Iteration <= 1000 And N > MaxQValue)
                Iteration = Iteration + 1
                N = 0
                Dim XMAXAT0 As Single
                ' XMAXAT0 is reset to 1 on every restart, so the tolerance is an absolute 0.001
                ' unless the FlowType rule below rescales it.
                XMAXAT0 = 1.0#
                Do Until (Math.Abs(QValue - OldQValue) / XMAXAT0 < Epsilon1 Or N > MaxQValue)
                    N = N + 1
                    FuncVal = 0.0#
                    DerivVal = 0.0#
                    For I = FirstIndex To LastIndex
                        FuncVal = FuncVal + PmpConst(I) * QValue ^ I

                        If (I > FirstIndex) Then
                            DerivVal = DerivVal + (I - FirstIndex) * PmpConst(I) * QValue ^ (I - FirstIndex - 1)
                        End If
                    Next I
                    OldQValue = QValue
                    ' A zero derivative is replaced by 1E-11 so the division cannot fail. The
                    ' resulting large jump is caught by the restart test.
                    If DerivVal = 0.0# Then DerivVal = 1.0E-11
                    QValue = QValue - FuncVal / DerivVal

                    'FlowType was designed for pumps, but it should work for any component that has
                    'multiple roots.  When the flow isn't from 0 to flowmax, but everywhere from 4% of flow
                    'max to flowmax, then just go with the first root you find as long as its positive.
                    'note: flowtype = 1 is pump or control valve, which is the only types of components that
                    'use this call.
                    If (SolutionData.FlowType = 1) Then


                        ' With FlowType 1, the convergence test becomes relative to the latest
                        ' nonzero estimate, i.e. 0.1 percent of QValue instead of 0.001 absolute.
                        If QValue <> 0.0# Then XMAXAT0 = QValue
                    End If

                Loop

                If (N > MaxQValue Or QValue <= 0.0#) Then
                    'This means it has went negative or very very high
                    'So have to restart and go higher this time

                    QValue = Math.Pow(CDbl(Iteration), 2.0#)
                    ' Forces another outer pass from the new start point.
                    N = MaxQValue + 1
                End If
            Loop

            If (Iteration > 1000) Then
                'Not converging on a root
                FindPumpCurveZero = -1
            Else
                FindPumpCurveZero = CSng(QValue)
            End If
        End If

    End Function

    ''' <summary>
    ''' Infinity and NaN are skipped, and only entries above the GetSpecialOutputFlags(0, True)
    ''' value count. Zero never becomes MinValue. If nothing qualifies, MaxValue stays 0 and
    ''' MinValue stays 1E+30, so callers must treat those as no data.
    ''' </summary>
    Public Sub Find_MaxMin_AbsoluteValues_In_Array(ByRef InArray() As Double, ByRef ArraySize As Object, ByRef MaxValue As Object, ByRef MinValue As Object)
        Dim I As Integer
        Dim SpecialOutput As Double 'A value, usually 1E+29, that represents a non valid number.
        'This number is placed in the array instead of "Infinity",
        'because Infinity cannot be written to the results file.
        On Error Resume Next

        SpecialOutput = GetSpecialOutputFlags(0, True)
        MaxValue = 0.0
        MinValue = 1.0E+30
        For I = 1 To CInt(ArraySize)
            If (Double.IsInfinity(InArray(I)) = True) Or (Double.IsNaN(InArray(I)) = True) Then
            Else
                If InArray(I) > SpecialOutput Then
                    If (Math.Abs(InArray(I)) > MaxValue) Then MaxValue = Math.Abs(InArray(I))
                    If (Math.Abs(InArray(I)) < MinValue And Math.Abs(InArray(I)) > 0) Then MinValue = Math.Abs(InArray(I))
                End If
            End If
        Next I
    End Sub
    Public Sub Find_MaxMin_AbsoluteValues_In_Array(ByRef InArray() As Single, ByRef ArraySize As Object, ByRef MaxValue As Object, ByRef MinValue As Object)
        Dim I As Integer
        Dim SpecialOutput As Single 'A value, usually 1E+29, that represents a non valid number.
        'This number is placed in the array instead of "Infinity",
        'because Infinity cannot be written to the results file.
        On Error Resume Next

        SpecialOutput = CSng(GetSpecialOutputFlags(0, True))
        MaxValue = 0.0
        MinValue = 1.0E+30
        For I = 1 To CInt(ArraySize)
            If (Double.IsInfinity(InArray(I)) = True) Or (Single.IsNaN(InArray(I)) = True) Then
            Else
                If InArray(I) > SpecialOutput Then
                    If (Math.Abs(InArray(I)) > MaxValue) Then MaxValue = Math.Abs(InArray(I))
                    If (Math.Abs(InArray(I)) < MinValue And Math.Abs(InArray(I)) > 0.0) Then MinValue = Math.Abs(InArray(I))
                End If
            End If
        Next I
    End Sub


    ''' <summary>
    ''' Signed version. If nothing qualifies, MaxValue stays -1E+30 and MinValue stays 1E+30.
    ''' </summary>
    Public Sub Find_MaxMin_Values_In_Array(ByRef InArray() As Double, ByRef ArraySize As Object, ByRef MaxValue As Object, ByRef MinValue As Object)
        Dim I As Integer
        Dim SpecialOutput As Double 'A value, usually 1E+29, that represents a non valid number.
        'This number is placed in the array instead of "Infinity",
        'because Infinity cannot be written to the results file.
        On Error Resume Next

        SpecialOutput = GetSpecialOutputFlags(0, True)
        MaxValue = -1.0E+30
        MinValue = 1.0E+30
        For I = 1 To CInt(ArraySize)
            If (Double.IsInfinity(InArray(I)) = True) Or (Double.IsNaN(InArray(I)) = True) Then
            Else
                If InArray(I) > SpecialOutput Then
                    If (InArray(I) > MaxValue) Then MaxValue = InArray(I)
                    If (InArray(I) < MinValue) Then MinValue = InArray(I)
                End If
            End If
        Next I
    End Sub
    Public Sub Find_MaxMin_Values_In_Array(ByRef InArray() As Single, ByRef ArraySize As Object, ByRef MaxValue As Object, ByRef MinValue As Object)
        Dim I As Integer
        Dim SpecialOutput As Single 'A value, usually 1E+29, that represents a non valid number.
        'This number is placed in the array instead of "Infinity",
        'because Infinity cannot be written to the results file.
        On Error Resume Next

        SpecialOutput = CSng(GetSpecialOutputFlags(0, True))
        MaxValue = -1.0E+30
        MinValue = 1.0E+30
        For I = 1 To CInt(ArraySize)
            If (Double.IsInfinity(InArray(I)) = True) Or (Single.IsNaN(InArray(I)) = True) Then
            Else
                If InArray(I) > SpecialOutput Then
                    If (InArray(I) > MaxValue) Then MaxValue = InArray(I)
                    If (InArray(I) < MinValue) Then MinValue = InArray(I)
                End If
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Searches outward from XStart in the direction of SearchDirection's sign for a root lying
    ''' beyond XStart. It does this by restarting FindRoot's damped Newton from a series of start
    ''' points. Each FindRoot call overwrites Root, so on return Root holds the result of the last
    ''' call made.
    ''' </summary>
    Public Function FindAnotherRoot(ByRef LocalConstants() As Single, ByRef CurveOrder As Integer, ByRef Root As Single, ByRef XStart As Single, ByRef SearchDirection As Integer) As rootEnum
        'Only return another root if the root is between the start and end of the given curve. 
        'If no other root exists in the curve, return rootNone

        Dim TryAgain As Boolean
        Dim StartSolveAgainAtRoot As Single
        Const CashValue As Single = 1.0E-05
        Dim OverflowPower As Single = 1.0E+10
        Dim StartX As Single
        Dim XValue As Single
        Dim MaxSearchVal As Single = 1.05

        Dim I As Integer
        Dim Loops As Integer
        Dim ReturnValue As rootEnum
        Dim SecondRoot As Single

        ' The threshold sits just beyond XStart by the relative margin CashValue. For XStart = 100
        ' and SearchDirection = 1 it is 100.001. When XStart is 0, both the threshold and the
        ' first start point are SearchDirection * 1E-5.
        If (XStart <> 0.0) Then
            StartSolveAgainAtRoot = SearchDirection * XStart * (1 + CashValue)
            StartX = XStart
        Else
            StartSolveAgainAtRoot = SearchDirection * CashValue
            StartX = StartSolveAgainAtRoot
        End If
        TryAgain = False
        XValue = StartX
        ' Phase 1 multiplies the start point by 1.05 each pass until a root past the threshold is
        ' found or |XValue| exceeds 1E10. From 1E-5 that is about ln(1E15)/ln(1.05), roughly 708
        ' starts. From 100 it is about 378 starts. Each start may take up to 10001 Newton steps.
        While Not (TryAgain Or Math.Abs(XValue) > OverflowPower)
            XValue = XValue * MaxSearchVal
            ReturnValue = FindRoot(LocalConstants, CurveOrder, Root, XValue, False, False, True, 0.00001!)
            If (SearchDirection > 0) Then
                ' Only FindRoot results of 5 or above on rootEnum count as a hit here.
                If (ReturnValue >= 5 And Root > StartSolveAgainAtRoot) Then
                    TryAgain = True
                End If
            Else
                If (ReturnValue >= 5 And Root < StartSolveAgainAtRoot) Then
                    TryAgain = True
                End If

            End If

        End While

        ' Phase 2 sweeps 1000 evenly spaced start points from StartX toward the root found in
        ' phase 1. It stops at the first start that converges to a root strictly between the
        ' threshold and SecondRoot, which gives a nearer root when one exists. Either way the
        ' result is RootMultiple.
        If (TryAgain) Then
            SecondRoot = Root
            Loops = 1000
            For I = 1 To Loops
                XValue = StartX + I / Loops * (SecondRoot - StartX)
                ReturnValue = FindRoot(LocalConstants, CurveOrder, Root, XValue, False, False, True, 0.00001!)
                If (SearchDirection > 0) Then
                    If (ReturnValue >= 5 And Root > StartSolveAgainAtRoot And Root < SecondRoot / (1 + CashValue)) Then
                        TryAgain = True
                        Exit For
                    End If
                Else
                    If (ReturnValue >= 5 And Root < StartSolveAgainAtRoot And Root > SecondRoot / (1 + CashValue)) Then
                        TryAgain = True
                        Exit For
                    End If
                End If

            Next I
            FindAnotherRoot = rootEnum.RootMultiple
        Else
            FindAnotherRoot = rootEnum.rootNone
        End If
    End Function

    Public Sub SwapLongs(ByRef Item1 As Integer, ByRef Item2 As Integer)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As Integer

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub
    ''' <summary>
    ''' x^0 is 1 even at x = 0, so the constant term is always kept. For 1 + 2x + 3x^2 at x = 2 the
    ''' value is 1 + 4 + 12 = 17.
    ''' </summary>
    Public Function GetPolyValue(ByRef XVal As Single, ByRef LocalConstant() As Single, ByRef CurveOrder As Integer) As Single

        'Value = 0 for exponent inside loop because otherwise the constant will disapear because we are raising a number to the 0th power

        Dim Sum As Double
        Dim N As Integer

        Sum = Sum

        For N = 0 To CurveOrder
            Sum = Sum + LocalConstant(N) * XVal ^ N
        Next N
        'Solves for the value of the curve at pos. XVal on the y-axis
        '*************************************

        GetPolyValue = CSng(Sum) 'Needs to be cast to single to match the return value
    End Function

    Public Function GetPolyValueD(ByRef XVal As Double, ByRef LocalConstant() As Double, ByRef CurveOrder As Integer) As Double

        'Value = 0 for exponent inside loop because otherwise the constant will disapear because we are raising a number to the 0th power

        Dim Sum As Double
        Dim N As Integer

        Sum = Sum

        For N = 0 To CurveOrder
            Sum = Sum + LocalConstant(N) * XVal ^ N
        Next N
        'Solves for the value of the curve at pos. XVal on the y-axis
        '*************************************

        GetPolyValueD = Sum
    End Function

    ''' <summary>
    ''' BitPos is 1-based. For DecCode 5 (binary 101), bit 1 is 1 and bit 2 is 0.
    ''' </summary>
    Public Function GetBit(ByRef BitPos As Integer, ByRef DecCode As Integer) As Integer
        GetBit = CInt(Int(DecCode / 2 ^ (BitPos - 1)) - 2 * Int(DecCode / 2 ^ (BitPos)))
    End Function

    ''' <summary>
    ''' Extrapolates outside X1..X2. X = 2 between (1,10) and (3,30) gives 20. Equal X values return
    ''' Y1.
    ''' </summary>
    Public Function Interpolate_Y(ByVal X As Single, ByVal X1 As Single, ByVal X2 As Single, ByVal Y1 As Single, ByVal Y2 As Single) As Single


        If (X2 <> X1) Then
            Interpolate_Y = Y1 + (X - X1) * (Y2 - Y1) / (X2 - X1)
        Else
            Interpolate_Y = Y1 'Temporary measure
        End If
    End Function

    ''' <summary>
    ''' Y1 and Y3 are the values at X1 and X2 on the Z1 line; Y2 and Y4 are the same points on the
    ''' Z2 line. X is interpolated first, then Z.
    ''' </summary>
    Public Function InterpolateY_2D(ByVal X As Single, ByVal Z As Single, ByVal X1 As Single, ByVal X2 As Single, ByVal Z1 As Single, ByVal Z2 As Single, ByVal Y1 As Single, ByVal Y2 As Single, ByVal Y3 As Single, ByVal Y4 As Single) As Single
        'Cavitation code is the only thing that uses this code.
        Dim X_1_Interp As Single = Interpolate_Y(X, X1, X2, Y1, Y3)
        Dim X_2_Interp As Single = Interpolate_Y(X, X1, X2, Y2, Y4)
        InterpolateY_2D = Interpolate_Y(Z, Z1, Z2, X_1_Interp, X_2_Interp)
    End Function

    ''' <summary>
    ''' The divisor 2.302585 is ln 10. Math.Log returns -Infinity for 0 and NaN for negatives, so no
    ''' error is raised for those inputs.
    ''' </summary>
    Public Function log10(ByRef X As Single) As Single
        'computes log base 10
        log10 = CSng(Math.Log(X) / 2.302585)

    End Function
    ''' <summary>
    ''' Comparison is late-bound on Object, and a tie returns Item1.
    ''' </summary>
    Public Function Maximum(ByVal Item1 As Object, ByVal Item2 As Object) As Object
        'Find the maximum of two inputs
        '*************************************
        If Item2 > Item1 Then
            Maximum = Item2
        Else 'Item2 <= Item1
            Maximum = Item1
        End If
    End Function
    Public Function MaxDouble(ByVal Item1 As Double, ByVal Item2 As Double) As Double
        'Find the maximum of two inputs
        '*************************************
        If Item2 > Item1 Then
            MaxDouble = Item2
        Else 'Item2 <= Item1
            MaxDouble = Item1
        End If
    End Function

    ''' <summary>
    ''' An argument at or below the GetSpecialOutputFlags(0, False) value is ignored. If Item1 is at
    ''' or below it, Item2 is returned without checking Item2.
    ''' </summary>
    Public Function Minimum(ByVal Item1 As Object, ByVal Item2 As Object) As Object
        'Find the minimum of two input values

        'Values at or below the special output flag are ignored.
        '********************************************
        If Item1 <= GetSpecialOutputFlags(0, False) Then
            Minimum = Item2
            Exit Function
        ElseIf Item2 <= GetSpecialOutputFlags(0, False) Then
            Minimum = Item1
            Exit Function
        End If

        If Item2 < Item1 Then
            Minimum = Item2
        Else 'Item2 >= Item1
            Minimum = Item1
        End If
    End Function
    Public Function MinDouble(ByVal Item1 As Double, ByVal Item2 As Double) As Double
        'Find the minimum of two input values
        '*************************************

        If Item2 < Item1 Then
            MinDouble = Item2
        Else 'Item2 >= Item1
            MinDouble = Item1
        End If
    End Function

    ''' <summary>
    ''' Clears the bit at BitPos and then adds Value there, so Value must be 0 or 1. DecCode 5 with
    ''' BitPos 2 and Value 1 becomes 7.
    ''' </summary>
    Public Sub PutBit(ByRef Value As Integer, ByRef BitPos As Integer, ByRef DecCode As Integer)
        Dim bit As Integer
        bit = GetBit(BitPos, DecCode)
        DecCode = CInt(DecCode - bit * 2 ^ (BitPos - 1))
        DecCode = CInt(DecCode + Value * 2 ^ (BitPos - 1))
    End Sub

    ''' <summary>
    ''' Passes through to NearInteger with the same rounding rules; the result is an Integer.
    ''' </summary>
    Public Function NearLong(ByVal Var1 As Object, Optional ByRef Round As Boolean = True) As Integer

        'NearLong calls the function to take a single, double, integer,
        'or string and return the double as a whole number (integer)
        NearLong = NearInteger(Var1, Round)

    End Function

    Public Function Interpolate_Y_Variant(ByVal X As Object, ByVal X1 As Object, ByVal X2 As Object, ByVal Y1 As Object, ByVal Y2 As Object) As Object
        'Performs a simple linear interpolation on 2 input points to find
        'the linear relationship, and then calculates the value of Y at X.
        'This routine is used in Cavitation_Analysis and Choked_Flow so
        'that interpolation is easily called.

        If X2 <> X1 Then
            Interpolate_Y_Variant = Y1 + (X - X1) * (Y2 - Y1) / (X2 - X1)
        Else
            Interpolate_Y_Variant = Y1
        End If
    End Function
    ''' <summary>
    ''' The search is 1-based and ties keep the first index. An empty set returns 0 with MaxMinItem
    ''' 0. An unknown flag returns ItemsInSet(1) with MaxMinItem 1.
    ''' </summary>
    Public Function MaxMinSet(ByRef NumItemsInSet As Object, ByRef ItemsInSet As Object, ByRef maxMinFlag As GlobalMod.MaxMinEnum, Optional ByRef MaxMinItem As Object = Nothing) As Object
        'Finds the maximum or minimum value in a set of data.
        'NumItemsInSet as the name suggests is the number of items in the set.
        'ItemsInSet is an array that holds the data in the set.
        'maxMinFlag is used to specify whether  to find the maximum or minimum value.
        'MaxMinItem holds the index to the item that has the set maximum or minimum
        'Define variables used in function definition
        '*********************************************
        Dim I As Integer
        Dim SetMaxMin As Object

        MaxMinItem = 0

        'Check for empty set
        '*******************************************
        If NumItemsInSet = 0 Then
            ' set value to zero
            '*******************************************
            MaxMinSet = 0
            Exit Function
        End If

        'Get the max or min value in the set
        '*******************************************
        SetMaxMin = ItemsInSet(1)
        MaxMinItem = 1
        Select Case maxMinFlag
            Case MaxMinEnum.MinFlag
                'Find the minimum value in the set 
                '----------------------------------------------------------
                For I = 2 To NumItemsInSet
                    If (ItemsInSet(I) < SetMaxMin) Then
                        SetMaxMin = ItemsInSet(I)
                        MaxMinItem = I
                    End If
                Next I

            Case MaxMinEnum.MaxFlag
                'Find the maximum value in the set
                '----------------------------------------------------------
                For I = 2 To NumItemsInSet
                    If (ItemsInSet(I) > SetMaxMin) Then
                        SetMaxMin = ItemsInSet(I)
                        MaxMinItem = I
                    End If
                Next I
        End Select

        'Set the value to be returned to the max or min value in the set
        '********************************************
        MaxMinSet = SetMaxMin

    End Function
    ''' <summary>
    ''' NumVals of 0 or less exits without touching any output. With CheckLimit the first entry
    ''' strictly beyond LimitValue is returned, not the extreme. If nothing beats the plus or minus
    ''' 9E+29 start value, ReturnIndex stays -1 and ReturnVal is that start value. TimeUse 1 and 2
    ''' both fill ReturnTimeString; any other value leaves it untouched.
    ''' </summary>
    Public Sub FindMaxMinLimitInArrayD(ByRef ArrayVals() As Double, ByVal NumVals As Integer, ByVal StartIndex As Integer, ByVal MaxMinFlag As MaxMinEnum, ByRef ReturnVal As Double, ByRef ReturnIndex As Integer, ByVal TimeUse As Integer, ByRef ReturnTimeString As String, Optional ByRef CheckLimit As Boolean = False, Optional ByRef LimitValue As Double = 0.0#)
        'Finds the minimum or maximum value in an array, with the option of
        '-only searching after a certain number.
        '-only searching for the first value above a minimum cutoff for a maximum,
        'or below a maximum cutoff for a minimum.
        Dim I As Integer
        Dim WorkingValue As Double
        Dim FoundLimit As Boolean

        If (NumVals <= 0) Then
            Exit Sub
        End If
        WorkingValue = ArrayVals(1)
        ReturnIndex = -1
        FoundLimit = False
        Select Case MaxMinFlag
            Case MaxMinEnum.MaxFlag
                WorkingValue = -9.0E+29
            Case MaxMinEnum.MinFlag
                WorkingValue = 9.0E+29
        End Select


        For I = StartIndex To NumVals
            If (CheckLimit) Then
                'Return the first value above (for a maximum) or below
                '(for a minimum) the limit value.
                Select Case MaxMinFlag
                    Case MaxMinEnum.MaxFlag
                        If (ArrayVals(I) > LimitValue) Then
                            WorkingValue = ArrayVals(I)
                            ReturnIndex = I
                            FoundLimit = True
                            Exit For
                        End If
                    Case MaxMinEnum.MinFlag
                        If (ArrayVals(I) < LimitValue) Then
                            WorkingValue = ArrayVals(I)
                            ReturnIndex = I
                            FoundLimit = True
                            Exit For
                        End If
                End Select

            Else
                Select Case MaxMinFlag
                    Case MaxMinEnum.MaxFlag
                        If (ArrayVals(I) > WorkingValue) Then
                            WorkingValue = ArrayVals(I)
                            ReturnIndex = I
                        End If
                    Case MaxMinEnum.MinFlag
                        If (ArrayVals(I) < WorkingValue) Then
                            WorkingValue = ArrayVals(I)
                            ReturnIndex = I
                        End If
                End Select

            End If
        Next I
        ReturnVal = WorkingValue
        If (ReturnIndex >= 0) Then
            Select Case TimeUse
                Case 1
                    ReturnTimeString = FORMOutput.CurrentTimeText(ReturnIndex, False)
                Case 2
                    ReturnTimeString = FORMOutput.CurrentTimeText(ReturnIndex, False)
            End Select
        End If
    End Sub


    Public Function Remainder(ByRef Param1 As Object, ByRef Param2 As Object) As Double
        'Returns param1 % param2
        '************************
        'Declare Variables
        '************************
        Dim RawAnswer As Double
        Dim IntAnswer As Integer

        'Find the remainder
        '************************
        RawAnswer = Param1 / Param2
        IntAnswer = CInt(Math.Floor(RawAnswer))
        Remainder = (RawAnswer - IntAnswer) * Param2
    End Function
    ''' <summary>
    ''' Only OneDPolynomialCurve fills the basis values XValues(J) = x^(J-1). The other curve types
    ''' leave XValues at zero. NMatrix and Nvalues are 1-based and sized NumberOfConstants + 1.
    ''' </summary>
    Public Sub MultiCurveFit(ByRef XData() As Single, ByRef YData() As Single, ByRef ArraySize As Integer, ByRef curvetype As Integer, ByRef NumberOfConstants As Integer, ByRef Constants_Renamed() As Single)
        On Error Resume Next

        Dim Index As Integer
        Dim J As Integer
        Dim XValues(NumberOfConstants) As Double
        Dim Nvalues(NumberOfConstants) As Double
        Dim NMatrix(NumberOfConstants, NumberOfConstants) As Double
        Dim X, N As Integer

        For Index = 1 To ArraySize
            For J = 1 To NumberOfConstants
                Select Case curvetype
                    Case curveEnum.LogFQCurve
                        'LogFlow is not handled here it is handled in the solve system code
                    Case curveEnum.LogFvsXCurve
                    Case curveEnum.LogQvsFCurve
                    Case curveEnum.OneDPolynomialCurve
                        XValues(J) = XData(Index) ^ (J - 1)
                    Case Else
                End Select
            Next J
            For X = 1 To NumberOfConstants
                ' Only the upper triangle is accumulated; the loop after Next Index mirrors it
                ' into the lower half because the normal matrix is symmetric.
                For N = X To NumberOfConstants
                    NMatrix(X, N) = NMatrix(X, N) + XValues(X) * XValues(N)
                Next N
                Nvalues(X) = Nvalues(X) + XValues(X) * YData(Index)
            Next X
        Next Index
        For X = 2 To NumberOfConstants
            For N = 1 To X - 1
                NMatrix(X, N) = NMatrix(N, X)
            Next N
        Next X
        GaussElimStandard(NMatrix, Nvalues, NumberOfConstants)
        For X = 1 To NumberOfConstants
            Constants_Renamed(X - 1) = Nvalues(X)
        Next X


    End Sub
    ''' <summary>
    ''' Measures from the local clock's current date. The result is positive when the check date is
    ''' later and negative when it is earlier.
    ''' </summary>
    Public Function NumDaysTo(ByRef CheckYear As Integer, ByRef CheckMonth As Integer, ByRef CheckDay As Integer) As Integer
        'Creates a relative generic date value to be used in a function
        'which returns the number of days between the current year, month, and day,
        'and the check year, month, and day, assuming that the year, month, and day
        'represent a certain date.
        'Uses error checking
        '********************************************************************

        'Declare Variables
        '******************************************************************
        Dim I As Integer
        Dim CurYear As Integer
        Dim CurMonth As Integer
        Dim CurDay As Integer
        Dim NumYears As Integer
        Dim LeapYear As Integer
        Dim YearDirection As Integer
        Dim MonthDirection As Integer
        On Error Resume Next

        'Get the current date

        CurYear = Now.Year
        CurMonth = Now.Month
        CurDay = Now.Day
        NumDaysTo = 0
        NumYears = 0
        LeapYear = 0
        'Find out if we are looking back or forward in time for year and
        'month
        '******************************************************************
        If (CurYear <= CheckYear) Then
            YearDirection = 1
        Else
            YearDirection = -1
        End If
        If (CurMonth <= CheckMonth) Then
            MonthDirection = 1
        Else
            MonthDirection = -1
        End If
        'Get the number of years between the dates
        '******************************************************************
        For I = CurYear To CheckYear Step YearDirection
            If (I <> CurYear) Then NumYears = NumYears + 1
            If (I Mod 4) = 0 Then
                'This is a leap year; Check if current or check year(s)
                If ((I = CurYear) And (I = CheckYear)) Then
                    If (CurMonth <= 2 And CheckMonth > 2 And
                        MonthDirection = 1) Then LeapYear = 1
                    If (CurMonth > 2 And CheckMonth <= 2 And
                        MonthDirection = -1) Then LeapYear = -1
                Else
                    'Get the current & check month
                    If ((I = CurYear) And (YearDirection = 1)) Then
                        If (CurMonth = 1) Or (CurMonth = 2) Then LeapYear = LeapYear + 1
                    ElseIf ((I = CurYear) And (YearDirection = -1)) Then
                        If (Not CurMonth = 1) And (Not CurMonth = 2) Then LeapYear = LeapYear + 1
                    End If
                    If ((I = CheckYear) And (YearDirection = 1)) Then
                        If (Not CheckMonth = 1) And (Not CheckMonth = 2) Then LeapYear = LeapYear + 1
                    ElseIf ((I = CheckYear) And (YearDirection = -1)) Then
                        If (CheckMonth = 1) Or (CheckMonth = 2) Then LeapYear = LeapYear + 1
                    End If
                End If

                If (Not (I = CurYear) And Not (I = CheckYear)) Then

                    LeapYear = LeapYear + 1
                End If
            End If
        Next I
        NumDaysTo = ((365 * NumYears + LeapYear) * YearDirection)

        'Get the number of days between the months
        '*******************************************************************
        For I = CurMonth To CheckMonth Step MonthDirection
            If ((Not (I = CheckMonth) And MonthDirection = 1) Or
                 (Not (I = CurMonth) And MonthDirection = -1)) Then
                Select Case I
                    Case 1, 3, 5, 7, 8, 10, 12
                        NumDaysTo = NumDaysTo + 31 * MonthDirection
                    Case 4, 6, 9, 11
                        NumDaysTo = NumDaysTo + 30 * MonthDirection
                    Case 2
                        NumDaysTo = NumDaysTo + 28 * MonthDirection
                End Select
            End If
        Next I

        'Get the number of days between the day vals
        '*********************************************************************
        NumDaysTo = NumDaysTo + (CheckDay - CurDay)
    End Function
    ''' <summary>
    ''' Tens is the power of ten of the leading digit and Tens2 is 10^(NumSigFigs - 1). For 0.0347
    ''' with 2 figures, Tens is 0.01 and NewNumb is 34.7. Rounding up gives 0.035, down gives 0.034,
    ''' and nearest gives 0.035. Values above 1 also work: 1234 to 2 figures rounds to 1200.
    ''' </summary>
    Public Function RoundNumber(ByVal Number As Object, ByVal UpFlag As Integer, Optional ByRef NumSigFigs As Integer = 1) As Object
        'Rounds Number depending on whether it is to go up or down.
        'UpFlag = 1 for going up and -1 for going down, otherwise to nearest
        'NumSigFigs holds the number of desired significant figures 1,2,3, etc
        '(Note that this function only supports rounding to the right of the 
        'decimal place, and not to the left [i.e. tens, hundreds, thousands]
        '********************************************************
        Dim NegFlag As Boolean
        Dim Tens As Double
        Dim Tens2 As Double
        Dim NewNumb As Double


        'Check for being infinity or other improper values
        '********************************************************
        If Not IsNumeric(Number) Then
            'If the Number has a text string in it, then
            'return zero
            RoundNumber = 0
            Exit Function
        ElseIf Number = 0 Then
            RoundNumber = 0
            Exit Function
        ElseIf Double.IsInfinity(Number) Then
            RoundNumber = 0
            Exit Function
        ElseIf Double.IsNaN(Number) Then
            RoundNumber = 0
            Exit Function
        ElseIf Number <= 0 Then
            'If it is a negative number, change to a positive
            '*******************************************************
            NegFlag = True
            Number = Math.Abs(Number)
        End If


        'Round up number
        '*******************************************************
        Tens = 10.0# ^ Int(Math.Log(Number) / Math.Log(10.0#))
        Tens2 = 10.0# ^ (NumSigFigs - 1)
        NewNumb = (Number / Tens) * Tens2
        '
        If (UpFlag = 1) Then
            'Round up
            '***************************************************
            If (Fix(NewNumb) - NewNumb) = 0 Then
                NewNumb = Fix(NewNumb) * Tens
            Else
                NewNumb = Fix(NewNumb + 1) * Tens
            End If
        ElseIf (UpFlag = -1) Then
            'Round down
            '***************************************************
            NewNumb = (Fix(NewNumb)) * Tens
        Else
            'Round to nearest
            '****************************************************
            If ((Fix(NewNumb * 10) - Fix(NewNumb) * 10) < 5) Then
                NewNumb = (Fix(NewNumb)) * Tens
            Else
                NewNumb = (Fix(NewNumb + 1)) * Tens
            End If
        End If

        'If value is negative, set to negative value
        '***********************************************************
        If NegFlag = True Then
            RoundNumber = -NewNumb / (Tens2)
        Else
            RoundNumber = (NewNumb) / (Tens2)
        End If
    End Function
    Public Sub RemDupsInLongArray(ByRef LongArray() As Integer, ByRef NumLongArray As Integer)
        Dim Item As Integer
        Dim J As Integer
        Dim I As Integer
        Dim Z As Integer

        ' Remove duplicates in a long data type array from "entered" objects
        For I = NumLongArray To 1 Step -1
            Item = LongArray(I)
            For J = 1 To I - 1
                If (Item = LongArray(J)) Then
                    'Remove duplicate values *****************************************
                    For Z = I + 1 To NumLongArray
                        LongArray(Z - 1) = LongArray(Z)
                    Next Z
                    NumLongArray = NumLongArray - 1
                    ReDim Preserve LongArray(NumLongArray)
                    Exit For
                End If
            Next J
        Next I
    End Sub

    Public Sub SwapBoolean(ByRef Item1 As Boolean, ByRef Item2 As Boolean)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As Boolean

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub

    Public Sub SwapDouble(ByRef Item1 As Double, ByRef Item2 As Double)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As Double

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub

    Public Sub SwapIntegers(ByRef Item1 As Integer, ByRef Item2 As Integer)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As Integer

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub
    Public Sub SwapSingle(ByRef Item1 As Single, ByRef Item2 As Single)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As Single

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub
    Public Sub SwapSingle(ByRef Item1 As PointF, ByRef Item2 As PointF)
        'Place data in item 1 & 2 into temp variable
        '*******************************************
        Dim TempItem As PointF

        TempItem = Item1
        Item1 = Item2
        Item2 = TempItem
    End Sub

	''' <summary>
	''' Least squares through the normal equations. NMatrix(N, X) sums x^(N+X-2), and Nvalues(N)
	''' sums y*x^(N-1). Both are filled from 1-based data and solved in Double. Constants_Renamed(0)
	''' receives the constant term and must have room up to index CurveOrder.
	''' </summary>
	Public Sub PolyCurveFit(ByRef XData() As Single, ByRef YData() As Single,
							ByRef ArraySize As Integer, ByRef CurveOrder As Integer,
							ByRef Constants_Renamed() As Single)

		'Finds the constants for polynomial curve fitting
		'Takes in the X & Y data values, the size of arrays in which the
		'X & Y values are stored, the Curve Order (AKA Degree), and the
		'array in which the Constants are to be stored.
		'Done using a least squares curve fit.
		'*************************************************************************
		'Define Variables
		'*************************************************************************
		On Error Resume Next

        Dim Index As Integer
        Dim J As Integer
        'Declare Local Constant
        '*************************************************************************
        Dim NMatrix(CurveOrder + 1, CurveOrder + 1) As Double
        Dim Nvalues(CurveOrder + 1) As Double
        Dim X, N As Integer

        'Initialize Variables
        '*************************************************************************
        If ((CurveOrder + 1) >= ArraySize) Then
            'Not enough data points for number of constants
            'Reduce number of constants
            CurveOrder = ArraySize - 1
        End If

        '*************************************************************************
        'Fill in N matrix and n values
        '*************************************************************************
        For Index = 1 To ArraySize
            For N = 1 To CurveOrder + 1
                For X = 1 To CurveOrder + 1
                    NMatrix(N, X) = NMatrix(N, X) + (CDbl(XData(Index))) ^ (N + X - 2)

                Next X
                Nvalues(N) = Nvalues(N) + YData(Index) * (CDbl(XData(Index))) ^ (N - 1)
            Next N

        Next Index
        '*************************************************************************
        'Solve matrix & then set Values
        '*************************************************************************

        GaussElimStandard(NMatrix, Nvalues, CurveOrder + 1)            'Gauss elimination, small matrix

        For N = 1 To CurveOrder + 1
            Constants_Renamed(N - 1) = CSng(Nvalues(N))
        Next N

    End Sub
    Public Function GetStraightLineEqn(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, ByRef A As Single, ByRef B As Single) As Boolean
        'Calculation of straight line equation coeff's from 2 points on
        'the straight line.
        'A and B are the coeff's that are found so that Y = AX + B

        If (X1 = X2) Then
            A = 0.0#
            B = 0.0#
            GetStraightLineEqn = False
            Exit Function
        End If
        A = (Y1 - Y2) / (X1 - X2)
        B = Interpolate_Y(0.0#, X1, X2, Y1, Y2)
        GetStraightLineEqn = True
    End Function
	Public Function IsPipeInRectangle_DEAD(ByRef MinRectX As Single, ByRef MaxRectX As Single, ByRef MinRectY As Single, ByRef MaxRectY As Single,
                                      ByRef PipeIndex As Integer, Optional ByRef IgnorePipesThatTerminateInRectangle As Boolean = False, Optional ByRef nSegment As Integer = 1, Optional ByRef VertexInsideRect As Integer = 0) As Boolean

	End Function
	Public Function IsLineInRectangle_DEAD(ByRef X1 As Single, ByRef X2 As Single, ByRef Y1 As Single, ByRef Y2 As Single,
                                      ByRef MinRectX As Single, ByRef MaxRectX As Single, ByRef MinRectY As Single, ByRef MaxRectY As Single, Optional ByRef IgnoreLinesThatTerminateInRectangle As Boolean = False) As Boolean

	End Function

    ''' <summary>
    ''' With Round True the value goes through CInteger, whose string-to-Integer conversion rounds
    ''' halves to even: 14.5044 gives 15, 2.5 gives 2. Results are clamped to plus or minus
    ''' Int32.MaxValue, so Int32.MinValue is never returned. Any conversion error returns 0.
    ''' </summary>
    Public Function NearInteger(ByRef Var1 As Object, Optional ByRef Round As Boolean = True) As Integer

        'Converts Var1 to the closest integer to that value

        'Var1 = variant (number, string, double, or integer) return via =
        'Round = boolean - if True, round off all fractions (i.e. 14.5044 returns as 15)
        'If False, return the closest integer (14.5044 returns as 15)
        '********************************************************************

        'Declare Variables
        '*******************************************************************
        On Error Resume Next

        Dim CloseInteger As Double
        'Initialize variables
        'Clear any errors that has been already thrown
        Err.Clear()
        NearInteger = 0
        'Check if we round when changing to an integer
        '*******************************************************************
        If Round = True Then
            Select Case Var1
                Case 0 'Var1 = zero
                    NearInteger = 0
                Case Is > System.Int32.MaxValue  'Var > 2147483647 Then
                    NearInteger = System.Int32.MaxValue 'Int 32 has a max of 2,147,483,647
                Case Is < -(System.Int32.MaxValue)  'Var < -2147483647 Then
                    NearInteger = -(System.Int32.MaxValue) 'Int 32 has a max of 2,147,483,647
                Case Else
                    NearInteger = CInteger(Var1) ' sets the variant to be a number since it was either a number or a block of variables and numbers
            End Select

        Else    'Round = False
            '***************************************************************
            If Var1 = 0 Then
                CloseInteger = 0
            ElseIf Var1 > 0 Then
                'If > 0 then change to a lower integer
                'less than 0.5 because of double rep (i.e. 1.9999999999)
                CloseInteger = (Var1 - 0.499999)
            Else
                'If less than 0, change to a higher integer
                CloseInteger = (Var1 + 0.499999)   ' "
            End If

            Select Case CloseInteger
                Case 0
                    NearInteger = 0
                Case Is > System.Int32.MaxValue 'Int 32 has a max of 2,147,483,647
                    NearInteger = System.Int32.MaxValue
                Case Is < -(System.Int32.MaxValue) 'Int 32 has a max of 2,147,483,647
                    NearInteger = -(System.Int32.MaxValue)
                Case Else
                    NearInteger = CInteger(CloseInteger) ' sets the variant to be a number since it was either a number or a block of variables and numbers
            End Select

        End If

        If Err.Number > 0 Then
            'This returns 0 if the value is not a number or string
            NearInteger = 0
        End If

    End Function
    ''' <summary>
    ''' The values must share Math.Sign, and each must lie within a factor of Criteria of the other.
    ''' With the default this means about 1E-5 relative: 100 and 100.0005 are near. Two zeros are
    ''' near.
    ''' </summary>
    Public Function NearRealNumbers(ByRef Var1 As Object, ByRef Var2 As Object, Optional ByRef Criteria As Double = 0.99999) As Boolean
        'This function receives two variables, both of with can be singles, doubles or integers.
        'There is one variable that is optional and has a default value of .99999.
        'It checks to make sure that the variables have the same sign,
        'and are within the criteria of each other.
        Dim Val1 As Double
        Dim Val2 As Double
        Val1 = Var1
        Val2 = Var2
        NearRealNumbers = False
        If (Math.Sign(Val1) <> Math.Sign(Val2)) Then
            'If they aren't the same sign they aren't neighbors.
        Else
            'Because we have already determined that the signs of the numbers are the same
            'we can simply check absolute values
            Val1 = Math.Abs(Val1)
            Val2 = Math.Abs(Val2)
            If (Val1 >= Criteria * Val2 And Val1 <= Val2 / Criteria) Then
                'If they are within the criteria of each other then the point is a neighbor
                NearRealNumbers = True
            End If
        End If

    End Function
    Public Sub Incr(ByRef Num1 As Integer)
        'Increment a counter variable
        '*******************************************
        Num1 = Num1 + 1
    End Sub
    Public Sub Decr(ByRef Num1 As Integer)
        'Decrement a counter variable
        '*******************************************
        Num1 = Num1 - 1
    End Sub
	Public Function IsPointInRectangle_DEAD(ByRef X1 As Single, ByRef Y1 As Single, ByRef MinRectX As Single, ByRef MaxRectX As Single, ByRef MinRectY As Single, ByRef MaxRectY As Single, Optional ByRef IncludeEdges As Boolean = False) As Boolean

    End Function
    ''' <summary>
    ''' Values from 10 to 99 move up to the next listed value strictly above them, so 12 gives 14
    ''' and 10 gives 12. Only that result is then raised to MustBeGreaterThan. Values below 10 or at
    ''' 100 and above come back unchanged and ignore MustBeGreaterThan.
    ''' </summary>
    Public Function FindNearIntegerSpecial(ByRef TargetVal As Integer, Optional ByRef MustBeGreaterThan As Single = 0) As Integer
        'This function is used in deciding how many arrows a pipe will have for directional flow.
        Dim SampleNumArrows As Single
        Dim ReturnVal As Single
        If (TargetVal < 10 Or TargetVal >= 100) Then
            FindNearIntegerSpecial = TargetVal
            Exit Function
        Else
            'TargetVal is between 10 and 100.  Round to the nearest integer we pick.
            'Those integers are 12, 14, 15, 16, 18, 20, 25, 30, 35, 40, 50, 60, 70, 75, 80, 90, or 100
            SampleNumArrows = TargetVal
            Select Case (TargetVal)
                Case Is < 12
                    ReturnVal = 12
                Case Is < 14
                    ReturnVal = 14
                Case Is < 15
                    ReturnVal = 15
                Case Is < 16
                    ReturnVal = 16
                Case Is < 18
                    ReturnVal = 18
                Case Is < 20
                    ReturnVal = 20
                Case Is < 25
                    ReturnVal = 25
                Case Is < 30
                    ReturnVal = 30
                Case Is < 35
                    ReturnVal = 35
                Case Is < 40
                    ReturnVal = 40
                Case Is < 50
                    ReturnVal = 50
                Case Is < 60
                    ReturnVal = 60
                Case Is < 70
                    ReturnVal = 70
                Case Is < 75
                    ReturnVal = 75
                Case Is < 80
                    ReturnVal = 80
                Case Is < 90
                    ReturnVal = 90
                Case Else
                    ReturnVal = 100
            End Select
            If (ReturnVal < MustBeGreaterThan) Then
                ReturnVal = MustBeGreaterThan
            End If
            FindNearIntegerSpecial = CInteger(ReturnVal)
        End If

    End Function

    ''' <summary>
    ''' The change is measured relative to Var1, so the test is not symmetric. Var1 = 100 and Var2 =
    ''' 100.5 with eps 0.01 give 0.005, which means not changed. When Var1 is 0, any nonzero Var2
    ''' counts as changed.
    ''' </summary>
    Public Function ChangedAlotDouble(ByRef Var1 As Double, ByRef Var2 As Double, ByVal eps As Double) As Boolean
        'Compares two double variables to see if they are relatively equal.  The
        'tolerance is set via the eps variable
        If (Var1 <> 0.0#) Then
            If (Math.Abs((Var1 - Var2) / Var1) < eps) Then
                ChangedAlotDouble = False
            Else
                ChangedAlotDouble = True
            End If
        ElseIf (Var2 <> 0.0#) Then
            ChangedAlotDouble = True
        Else
            ChangedAlotDouble = False
        End If

    End Function

    ''' <summary>
    ''' Always uses five coefficients, so LocalConstants must reach index 4. Solves p(x) = YValue by
    ''' undamped Newton starting at x = 0, for at most 501 steps. The last estimate is returned
    ''' whether or not it converged, and WriteLog runs on every call.
    ''' </summary>
    Public Function FindPolynomialRoot(ByRef LocalConstants() As Single, ByRef YValue As Object) As Double
        'Finds the value when a function is set equal to some value.
        'The argument YValue should be positive.  This value is set the zero
        'and we find the root starting from there.
        Const Epsilon1 As Single = 0.00001
        Dim Epsilon As Single
        Dim Xvals As Double
        Dim Yvals As Double
        Dim YPrime As Double
        Dim FirstX As Double
        Dim KTR As Integer
        Dim I As Integer
        FirstX = 0.0#
        Epsilon = 1.0#
        KTR = 0
        Do Until (Epsilon < Epsilon1 Or KTR > 500)
            KTR = KTR + 1
            Xvals = FirstX
            'find the value of the Y-axis where the curve intercerpts that pt.
            Yvals = -YValue
            YPrime = 0.0#

            For I = 0 To 4
                Yvals = Yvals + (LocalConstants(I) * (FirstX ^ I))
                If (I > 0) Then
                    'Find the first derivative of the curve at given X value
                    '(equivalent of the YPrime value of only one XValue)
                    '************************************
                    YPrime = YPrime + I * LocalConstants(I) * (FirstX ^ (I - 1))
                End If
            Next I

            FirstX = FirstX - Yvals / YPrime
            ' Taking the absolute value keeps every estimate at zero or above, so only
            ' non-negative roots can be reached.
            FirstX = Math.Abs(FirstX)
            If (FirstX <> 0.0) Then
                Epsilon = Math.Abs((FirstX - Xvals) / FirstX)
            Else
                Epsilon = Math.Abs(FirstX - Xvals)
            End If
        Loop

        WriteLog()
        FindPolynomialRoot = FirstX

    End Function

    ''' <summary>
    ''' Val parses only the leading number and always uses "." as the decimal, whatever the culture.
    ''' When IExp is 1, or the value is at least 10^SigFigs, or it is below 0.1, scientific notation
    ''' with SigFigs digits is used. Otherwise the decimals are chosen so the total number of digits
    ''' equals SigFigs. For example, 123.456 with 4 figures gets format "000.0" and becomes 123.5.
    ''' </summary>
    Public Function FormatNum(ByVal Number As String, ByRef SigFigs As Integer, ByRef IExp As Integer) As String
        'Formats the number with the given number of significant figures.
        'To force a number to be exponential, set IExp to 1.
        'To unforce the number to be exponential, set IExp to 0.
        '****************************************************************
        'Define Variables
        '****************************************************************
        Dim NegativeFlag As Integer
        Dim PFormatS As String
        Dim DigitsLeftOfDecPt As Integer
        Dim DecimalPlace As Integer
        Dim Sci As Integer
        Dim EPlace As Integer
        Dim ExpPlace As Integer
        Dim RoundFlag As Integer
        Dim NewNumber As Double
        Dim PD As Integer
        Dim NumAfterDecimal As Integer

        ' Rounding can add a digit. At 3 figures, 99.96 first formats as 100.0, which is longer
        ' than allowed, so the loop parses that result again and formats it with fewer decimals.
        Do
            NewNumber = Val(Trim(Number))
            'Check for a negative number and set flag
            '****************************************************************
            If NewNumber < 0 Then
                NegativeFlag = 1
                'make it positive
                NewNumber = Math.Abs(NewNumber)
            Else
                NegativeFlag = 0
            End If
            RoundFlag = 0

            'Check for forcing an exponential or rounding a decimal
            '****************************************************************
            If (IExp = 1) Then
                DigitsLeftOfDecPt = 1
                DecimalPlace = SigFigs - 1
                Sci = 1
                'if number is too big, have to put in scientific notation
            ElseIf ((NewNumber >= 10.0# ^ SigFigs) _
                   Or (NewNumber < 0.1)) _
                Then

                DigitsLeftOfDecPt = 1
                DecimalPlace = SigFigs - 1
                Sci = 1
            Else
                'Loop through possible decimal locations
                For PD = 1 To SigFigs
                    'Check to see if pushing the decimal point
                    'by PD makes the new number < 10... if so build format,
                    'mark how many digits are before the decimal point, and
                    'mark how many places after the decimal ...
                    If NewNumber >= CDouble(ToSTR(10.0# ^ (SigFigs - PD))) Then
                        DigitsLeftOfDecPt = SigFigs - PD + 1
                        DecimalPlace = PD - 1
                        GoTo GotSigFigs

                    End If
                Next PD
                'if we get to here, that means that the number is small < 0.9995
                'Special routine for small numbers
                DigitsLeftOfDecPt = 1
                DecimalPlace = SigFigs
                RoundFlag = 1
GotSigFigs:
                Sci = 0
            End If

            'Build the format; add the exponent if scientific
            '****************************************************************
            PFormatS = New String("0"c, DigitsLeftOfDecPt) & "." & New String("0"c, DecimalPlace)
            If Sci = 1 Then
                PFormatS = PFormatS & "E+0"
            End If
            'Format and round!
            '****************************************************************
            Number = Format(NewNumber, PFormatS)

            'If the formatted string has more characters than the significant
            'figures allow, format the rounded number again.
            If (Sci = 0) Then
                NumAfterDecimal = Len(Number)
                EPlace = InStr(Number, ".")
                If EPlace <= SigFigs + NegativeFlag + 1 Then
                    RoundFlag = RoundFlag + 1
                End If
                If (NumAfterDecimal > SigFigs + NegativeFlag + RoundFlag) Then Continue Do
            Else
                ExpPlace = InStr(Number, "E")
                EPlace = InStr(Number, ".")
                If EPlace <= SigFigs + 1 Then
                    RoundFlag = RoundFlag + 1
                End If
                NumAfterDecimal = ExpPlace - 1
                If (NumAfterDecimal > SigFigs + NegativeFlag + RoundFlag) Then Continue Do
            End If
            Exit Do
        Loop

        'Return the Result
        '****************************************************************
        FormatNum = Number

    End Function
	''' <summary>
	''' Same rules and return codes as FindRoot, in Double. The Newton tolerance is fixed at 1E-5
	''' instead of being a parameter.
	''' </summary>
	Public Function FindRootD(ByRef LocalConstants() As Double, ByRef CurveOrder As Integer, ByRef Root As Double, Optional ByRef XStart As Double = 0, Optional ByRef OnlyPositiveRoot As Boolean = False, Optional ByRef OnlyNegativeRoot As Boolean = False, Optional ByRef MultipleUseSmallestAbs As Boolean = True) As rootEnum
        Dim A As Double
        Dim B As Double
        Dim C As Double
        Dim BELow As Double
        Dim Root1 As Double
        Dim Root2 As Double
        Dim Yval As Double

        'Finds the solutions to the polynomial eq: y = C + Bx + Ax^2 + ...
        'NOTE: Only finds first two roots at present (will set root to the one with smaller absolute value)
        'Uses quadratic formula to solve the three roots if curve order = 2
        'Solves exactly if curve order = 1
        'Solves using Newton-Raphson method if curve order > 2
        'Sets OnlyPositiveRoot or OnlyNegativeRoot to True to check for roots of a given sign.
        'XStart change startpoint at which newton-raphson iteration begins

        If (OnlyPositiveRoot And OnlyNegativeRoot) Then
            FindRootD = rootEnum.RootError
            Exit Function
        End If
        Select Case CurveOrder
            Case 0
                FindRootD = rootEnum.rootNone
            Case 1
                If LocalConstants(1) = 0 Then
                    FindRootD = rootEnum.rootNone
                Else
                    Root = (-LocalConstants(0) / LocalConstants(1))
                    If (OnlyPositiveRoot And Root < 0) Then
                        'If can only use positive root and greater than zero, set return value and exit function
                        '*************************
                        FindRootD = rootEnum.RootMultipleUnsatisfactory
                        Exit Function
                    ElseIf (OnlyNegativeRoot And Root > 0) Then
                        'If can only use negative root and less than zero, set return value and exit function
                        '*************************
                        FindRootD = rootEnum.RootMultipleUnsatisfactory
                        Exit Function
                    Else
                        FindRootD = rootEnum.RootUnique
                    End If
                End If
            Case 2
                C = LocalConstants(2)
                B = LocalConstants(1)
                A = LocalConstants(0)
                BELow = B ^ 2 - 4.0# * C * A 'The below variable, before being acted on by the sqrt function
                If BELow < 0 Then
                    FindRootD = rootEnum.RootImaginary
                Else
                    If BELow = 0 Then
                        'return single root of curve
                        '----------------------------------------------------------------
                        Root = (-B / (2 * C))
                        If (OnlyPositiveRoot And Root < 0) Then
                            'If can only use positive root and greater than zero, set return value and exit function
                            '--------------------------------------------------------------------------
                            FindRootD = rootEnum.RootMultipleUnsatisfactory
                            Exit Function
                        ElseIf (OnlyNegativeRoot And Root > 0) Then
                            'If can only use negative root and less than zero, set return value and exit function
                            '--------------------------------------------------------------------------
                            FindRootD = rootEnum.RootMultipleUnsatisfactory
                            Exit Function
                        Else
                            'return single root of curve if it exists
                            '---------------------------------------------------------
                            FindRootD = rootEnum.RootUnique
                            Exit Function
                        End If
                    Else
                        'ROOTS ARE NOT IDENTICAL, ARE THEY POSITIVE/NEGATIVE?*****
                        Root1 = (-B + Math.Sqrt((B ^ 2 - 4 * C * A))) / (2 * C) '*****Root1 is using the Positive sqrt value. 
                        Root2 = (-B - Math.Sqrt((B ^ 2 - 4 * C * A))) / (2 * C) '*****Root2 is using the Negative sqrt value. 
                        'If NO satisfactory root (both positive & negative roots exist):*******************
                        If (OnlyNegativeRoot = OnlyPositiveRoot) Then
                            FindRootD = rootEnum.RootMultiple        'Could be either positive or negative roots. Both roots ARE satisfactory.
                            If MultipleUseSmallestAbs Then
                                'Returns the root with the smallest absolute value to be used
                                '--------------------------------------------------------------------
                                If (Math.Abs(Root1) <= Math.Abs(Root2)) Then
                                    Root = Root1
                                Else
                                    Root = Root2
                                End If
                            Else
                                'Returns the root with the largest absolute value to be used
                                '-----------------------------------------------------------
                                If (Math.Abs(Root1) >= Math.Abs(Root2)) Then
                                    Root = Root1
                                Else
                                    Root = Root2
                                End If
                            End If
                            'If there is a root but it is unsatisfactory because OnlyPositiveRoots is FALSE and OnlyNegativeRoots is TRUE then use:
                        ElseIf (OnlyPositiveRoot And Root1 < 0 And Root2 < 0) Then 'Only want positive roots, but both are negative
                            FindRootD = rootEnum.RootMultipleUnsatisfactory
                            Root = Maximum(Root1, Root2) 'use maxroot to get the root closer to zero. Want the least negative root. Both roots are negative. 
                        ElseIf (OnlyNegativeRoot And Root1 > 0 And Root2 > 0) Then 'Only want negative roots, but both are positive
                            FindRootD = rootEnum.RootMultipleUnsatisfactory
                            Root = Maximum(Root1, Root2)
                        ElseIf (OnlyPositiveRoot And (Root1 >= 0 And Root2 >= 0)) Then 'Only want positive roots, both roots are positive
                            FindRootD = rootEnum.RootMultiple
                            If (MultipleUseSmallestAbs) Then
                                Root = Minimum(Root1, Root2)
                            Else
                                Root = Maximum(Root1, Root2)
                            End If

                        ElseIf (OnlyNegativeRoot And (Root1 <= 0 And Root2 <= 0)) Then 'Only want negative roots, both roots are negative
                            FindRootD = rootEnum.RootMultiple
                            If (MultipleUseSmallestAbs) Then
                                Root = Maximum(Root1, Root2)
                            Else
                                Root = Minimum(Root1, Root2)
                            End If
                            'If there is a root and it is satisfactory because UseOnlyPositiveRoots is TRUE, it will be root1 if root1 is positive and equal to or greater than zero
                        ElseIf (OnlyPositiveRoot And Root1 >= 0) Then
                            FindRootD = rootEnum.RootUnique
                            Root = Root1
                            'If there is a root and it is satisfactory because UseOnlyPositiveRoots is TRUE, it will be root2 if root2 is positive and equal to or greater than zero
                        ElseIf (OnlyPositiveRoot And Root2 >= 0) Then
                            FindRootD = rootEnum.RootUnique
                            Root = Root2
                            'If there is a root and it is satisfactory because UseOnlyNegativeRoots is TRUE, it will be root1 if root1 is negative and equal to or less than zero
                        ElseIf (OnlyNegativeRoot And Root1 <= 0) Then
                            FindRootD = rootEnum.RootUnique
                            Root = Root1
                            'If there is a root and it is satisfactory because UseOnlyNegativeRoots is TRUE, it will be root2 if root2 is negative and equal to or less than zero
                        ElseIf (OnlyNegativeRoot And Root2 <= 0) Then
                            FindRootD = rootEnum.RootUnique
                            Root = Root2
                            'If UseBothPositiveAndNegativeRoots or using ONLY positive roots:
                        ElseIf Root2 >= 0 Then
                            FindRootD = rootEnum.RootUnique
                            Root = Root2
                        Else
                            WriteLog()
                            FindRootD = rootEnum.RootError
                        End If

                    End If
                End If
            Case Else
                'Newton-Raphson method
                '------------------------------------------------
                Dim Epsilon As Single = 0.00001
                Dim NumLoops As Integer
                Dim RootEpsilon As Single
                Dim XValue As Double
                Dim XnPlus1 As Double
                Dim YPrime As Double
                Dim P, max As Integer
                Dim Q As Single
                NumLoops = 10000
                RootEpsilon = 0.05
                P = 0
                max = NumLoops

                Q = 1.0#
                XValue = XStart
                While Not ((Q < Epsilon) Or (P > max))
                    P = P + 1


                    YPrime = GetPolyValueD(XValue, LocalConstants, CurveOrder)
                    'Solves for the value of the curve at pos. XValue on
                    'the y-axis
                    '*************************************

                    Yval = GetPolyFirstDerivativeD(XValue, LocalConstants, CurveOrder)       'Slope of the curve at pos. XValue on the y-axis
                    'Finds the first derivative of the curve at the given x value
                    '************************************
                    XnPlus1 = XValue
                    If (Yval = 0.0#) Then
                        Yval = 1.0E-11
                    End If
                    XValue = XValue - RootEpsilon * YPrime / Yval
                    If XValue <> 0.0# Then
                        Q = Math.Abs((XValue - XnPlus1) / XValue)
                    Else
                        Q = Math.Abs(XValue - XnPlus1)
                    End If
                End While

                If (P > max) Then
                    FindRootD = rootEnum.RootError
                ElseIf (OnlyPositiveRoot And XValue < 0) Then
                    'If can only use positive root and greater than zero, set return value and exit function
                    '*************************
                    Root = XValue
                    FindRootD = rootEnum.RootMultipleUnsatisfactory
                ElseIf (OnlyNegativeRoot And XValue > 0) Then
                    'If can only use negative root and less than zero, set return value and exit function
                    '*************************
                    Root = XValue
                    FindRootD = rootEnum.RootMultipleUnsatisfactory
                Else
                    Root = XValue
                    FindRootD = rootEnum.RootMultiple
                End If
        End Select

    End Function

    ''' <summary>
    ''' LeftDigits and ZeroInTens are decade exponents, floor(log10 |x|), not digit counts.
    ''' OutputData.Digits is used when MinDigits is negative. If anything throws, the error is
    ''' logged and the function returns Nothing.
    ''' </summary>
    Public Function FormattedNumber(ByVal Number As Double, ByVal MaxNumber As Double, ByVal MinNumber As Double, Optional ByVal MinDigits As Integer = -1) As String
        'Determine the number of digits to the left of the decimal & significant figures
        'to be displayed after the decimal point
        'All numbers are formatted in "engineering form" (i.e. 1.0E-3, 5.234E5, 17.35, or 9999.3)
        'so a MaxNumber of 10.8524 would have 2 digits to the left of the decimal (10.8524).
        'Additionally, a number greater than 1 but less than 10 will have one digit to the left.
        'However, if 0<Number<1, it will have -1 for its MaxNumber.  For example 0.65894 would
        'have a MaxNumber -1.

        'E.g. MaxNumber = 5.682, 33.488, or 1234.5

        Dim FormatS As String
        Dim LeftDigits As Integer
        Dim ZeroInTens As Integer
        Dim MaxDigits As Integer
        Dim ZeroOrMinus As Integer
        Dim I As Integer

        Try
            If (MinDigits < 0) Then MinDigits = OutputData.Digits

            If (OutputData.Exponential = 1) Then
                ZeroOrMinus = -1
            Else
                ZeroOrMinus = 0
            End If

            If (OutputData.DecAlign = 1) Then
                'Decimals aligned.
                '***************************************************************************
                MaxDigits = MinDigits
                If (Number <> 0) Then
                    ' The factor 1.00001 lifts exact powers of ten so rounding in the logarithm
                    ' cannot drop them a decade; 1000 gives log10(1000.01), about 3.0000043, so
                    ' LeftDigits is 3. The constant 2.302585 is ln 10.
                    LeftDigits = CInt(Int(Math.Log(Math.Abs(Number) * 1.00001) / 2.302585))
                Else
                    LeftDigits = 0
                End If
            Else
                'Sig Figs aligned
                '***************************************************************************
                If (MaxNumber <> 0) Then
                    LeftDigits = CInt(Int(Math.Log(Math.Abs(MaxNumber) * 1.00001) / 2.302585))
                Else
                    LeftDigits = 1
                End If


                If (MinNumber <> 0) Then
                    ZeroInTens = CInt(Int(Math.Log(Math.Abs(MinNumber) * 1.00001) / 2.302585))
                Else
                    ZeroInTens = LeftDigits
                End If

                If (MaxNumber = 0) And (MinNumber = 0) Then
                    ZeroInTens = LeftDigits - 1
                End If

                ' The digit count grows with the span between the largest and smallest values.
                ' With MaxNumber 1234.5, MinNumber 5.682 and 4 digits, LeftDigits is 3, ZeroInTens
                ' is 0 and MaxDigits is 7.
                MaxDigits = MinDigits + LeftDigits - ZeroInTens  'normally exactly Digits (4)

                If (OutputData.DecAlign >= 2) Then
                    If ((LeftDigits - ZeroInTens) > OutputData.Limit) Then
                        If (OutputData.DecAlign = 2) Then
                            'Sig figs preferred, but sneak into decimal alignment...
                            '*************************************************************************
                            MaxDigits = MinDigits
                            If (Number <> 0) Then
                                LeftDigits = CInt(Int(Math.Log(Math.Abs(Number) * 1.00001) / 2.302585))
                            Else
                                LeftDigits = 0
                            End If
                        Else
                            'Decimals preferred, but sneaking into scientific notation.
                            '*************************************************************************
                            MaxDigits = MinDigits
                            ZeroOrMinus = -1
                        End If
                    End If
                End If
            End If

            ' ZeroOrMinus is -1 or 0, which the Or treats as True or False. Magnitudes below 0.01,
            ' where LeftDigits is -3 or lower, also go to scientific form.
            If ((LeftDigits <= -3) Or ZeroOrMinus) Then
                FormatS = "0."
                For I = 1 To MinDigits - 1
                    FormatS = FormatS & "0"
                Next I
                FormatS = FormatS & "E+00"
            ElseIf ((LeftDigits - ZeroInTens) >= 8) Then
                '*************************************************************************
                FormatS = "0."
                For I = 1 To MinDigits - 1
                    FormatS = FormatS & "0"
                Next I
                FormatS = FormatS & "E+00"
            ElseIf (LeftDigits < 0) Then
                '*************************************************************************
                FormatS = "0."
                For I = 1 To MaxDigits - LeftDigits - 1
                    FormatS = FormatS & "0"
                Next I
            ElseIf (LeftDigits >= 9) Then
                '*************************************************************************
                FormatS = "0."
                For I = 1 To MinDigits - 1
                    FormatS = FormatS & "0"
                Next I
                FormatS = FormatS & "E+00"
            Else
                '**************************************************************************
                FormatS = ""
                ' A "," is placed every three placeholders from the right. Format turns it into
                ' the current culture's group separator; LeftDigits 3 gives "#,##0".
                For I = 1 To LeftDigits
                    FormatS = FormatS & "#"
                    If (((LeftDigits - I + 1) Mod 3) = 0) And (I <> LeftDigits) Then FormatS = FormatS & ","
                Next I
                FormatS = FormatS & "0"
                If (MaxDigits > LeftDigits) Then
                    FormatS = FormatS & "."
                    For I = 1 To MaxDigits - LeftDigits - 1
                        FormatS = FormatS & "0"
                    Next I
                End If

            End If

            ' When no decimals remain the trailing point is dropped, so 1234.5 with MaxDigits 4
            ' uses "#,##0" and shows 1,235.
            If (Right(FormatS, 1) = ".") Then
                FormatS = Left(FormatS, Len(FormatS) - 1)
            End If
            FormattedNumber = Format(Number, FormatS)
        Catch ex As Exception
            WriteLog()
        End Try
    End Function
    ''' <summary>
    ''' Equal X values return Y1 and are logged.
    ''' </summary>
    Public Function Interpolate_Y_Double(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal Y1 As Double, ByVal Y2 As Double) As Double
        'Performs a simple linear interpolation on 2 input points to find
        'the linear relationship, and then calculates the value of Y at X.
        'This routine is used in Cavitation_Analysis and Choked_Flow so
        'that interpolation is easily called.

        If (X2 - X1) <> 0 Then
            Interpolate_Y_Double = Y1 + (X - X1) * (Y2 - Y1) / (X2 - X1)
        Else
            Interpolate_Y_Double = Y1
            WriteLog()
        End If
    End Function
    ''' <summary>
    ''' Same least-squares fit as PolyCurveFit, in Double throughout. The caller's CurveOrder is
    ''' reduced the same way when there are too few points.
    ''' </summary>
    Public Sub PolynomialCurveFitD(ByRef XData() As Double, ByRef YData() As Double, ByRef ArraySize As Integer, ByRef CurveOrder As Integer, ByRef Constants_Renamed() As Double)

        'Finds the constants for polynomial curve fitting
        'Takes in the X & Y data values, the size of arrays in which the
        'X & Y values are stored, the Curve Order (AKA Degree), and the
        'array in which the Constants are to be stored.
        'Done using a least squares curve fit.
        'Finds the constants associated with each term in the curve as long as the curve
        'is an 1D polynomial (no logF, or 2D).
        'Values of X and Y are TRUE values (absolute or logarithmic)
        '*************************************************************************

        'Define Variables
        '*************************************************************************
        On Error Resume Next

        Dim Index As Integer
        Dim J As Integer
        'Declare Local Constant
        '*************************************************************************
        Dim NMatrix(CurveOrder + 1, CurveOrder + 1) As Double
        Dim Nvalues(CurveOrder + 1) As Double
        Dim X, N As Integer

        'Initialize Variables
        '*************************************************************************
        For X = 0 To CurveOrder + 1
            For N = 0 To CurveOrder + 1
                NMatrix(X, N) = 0.0#
            Next N
            Nvalues(X) = 0.0#
        Next X
        If ((CurveOrder + 1) >= ArraySize) Then
            'Not enough data points for number of constants
            'Reduce number of constants
            CurveOrder = ArraySize - 1
        End If

        '*************************************************************************
        'Fill in N matrix and n values
        '*************************************************************************
        For Index = 1 To ArraySize
            For N = 1 To CurveOrder + 1
                For X = 1 To CurveOrder + 1
                    NMatrix(N, X) = NMatrix(N, X) + (CDbl(XData(Index))) ^ (N + X - 2)
                Next X
                Nvalues(N) = Nvalues(N) + YData(Index) * (CDbl(XData(Index))) ^ (N - 1)
            Next N
        Next Index
        '*************************************************************************
        'Solve matrix & then set Values
        '*************************************************************************

        GaussElimStandard(NMatrix, Nvalues, CurveOrder + 1)         'Gauss elimination, small matrix

        For N = 1 To CurveOrder + 1
            Constants_Renamed(N - 1) = CDbl(Nvalues(N))
        Next N


    End Sub
    ''' <summary>
    ''' Comparison is late-bound. Zero returns 1 unless TreatZeroAsPositive is False.
    ''' </summary>
    Public Function Sign(ByRef DataValue As Object, Optional ByRef TreatZeroAsPositive As Boolean = True) As Integer
        'Returns sign (< 0,0, > 0) of data value
        '***************************************

        'Get the sign
        '***************************************
        Select Case DataValue
            Case Is > 0
                Sign = 1
            Case Is = 0

                'Check if treating 0 as a positive value
                '***************************************
                If TreatZeroAsPositive = True Then
                    Sign = 1
                Else
                    Sign = 0
                End If
            Case Else
                Sign = -1
        End Select
    End Function
    ''' <summary>
    ''' Digits is clamped to 0..10. Digits 0 uses a flexible mantissa of up to 8 decimals; otherwise
    ''' the mantissa shows Digits significant digits, so 12345 with 3 gives 1.23e+04.
    ''' </summary>
    Public Function ScientificNotation(ByVal NumString As Object, ByVal Digits As Integer) As String
        'Changes a number into an exponential format specified by the number of digits
        '*******************************************************************************

        'Declare variables
        '*******************************************************************************
        Dim FormatExp As String
        Dim I As Integer
        'Allow users to enter a value 0 to 10
        If (Digits < 0) Then
            Digits = 0
        ElseIf (Digits > 10) Then
            Digits = 10
        End If

        'create exponential string based on number of digits
        '*******************************************************************************
        If (Digits = 0) Then
            'One digit
            ScientificNotation = Format(NumString, "0.0#######e+00")
        Else
            'multiple digit
            FormatExp = "0."
            For I = 1 To Digits - 1
                FormatExp = FormatExp & "0"
            Next I
            FormatExp = FormatExp & "e+00"
            ScientificNotation = Format(NumString, FormatExp)
        End If

    End Function
	''' <summary>
	''' Solves Y1 + M1(x - X1) = y3 + M2(x - x3) for x, then evaluates the first line there. Lines
	''' through (0,0)-(2,2) and (0,2)-(2,0) meet at (1,1). The slopes are held as Single.
	''' </summary>
	Public Sub InterpolateTwoLineIntersection(ByVal X1, ByVal x2, ByVal x3, ByVal x4, ByVal Y1, ByVal y2, ByVal y3, ByVal y4, ByRef x, ByRef Y)
		'Finds the intersection of the two lines ((x1,y1),(x2,y2)) and ((x3,y3),(x4,y4))
		'called from CalcCoordsFromTwoPoints & GetCoordinateFromTwoRegions
		Dim M1 As Single
		Dim M2 As Single

		M1 = (y2 - Y1) / (x2 - X1)
		M2 = (y4 - y3) / (x4 - x3)

		x = (y3 - Y1 + X1 * M1 - x3 * M2) / (M1 - M2)
		Y = Interpolate_Y(x, X1, x2, Y1, y2)

	End Sub
    ''' <summary>
    ''' Returns the first 1-based index whose entry is at or past ValueToFind in the sort order,
    ''' i.e. the insertion point. A value beyond every entry also returns NumItems, the same as one
    ''' landing on the last entry. NumItems 0 returns 0.
    ''' </summary>
    Public Function FindIndexJustAfterSingle(ByVal ValueToFind As Single, ByVal ArrayToLookIn() As Single, ByVal NumItems As Integer, Optional ByVal ArrayIsDecending As Boolean = False) As Integer
        'Pass the value to find (ValueToFind As Single),
        'The array in which to find the value (ArrayToLookIn() As Single)
        'And the number of items to search (NumItems As Integer).
        'If decending = false you are saying the array is listed from lowest to highest.
        'If ArrayIsDecending = True then the array is listed from highest to lowest, otherwise the array is assumed to be sorted in ascending order (lowest to highest)
        Dim I As Integer
        Dim return_index As Integer = NumItems
        If (ArrayIsDecending = False) Then
            For I = 1 To NumItems
                'If it is less than it then it belongs just before this location in the sorted array.
                If (ValueToFind <= ArrayToLookIn(I)) Then
                    return_index = I
                    Exit For
                End If
            Next
        Else
            For I = 1 To NumItems
                'If it is greater than it then it belongs just before this location in the sorted array.
                If (ValueToFind >= ArrayToLookIn(I)) Then
                    return_index = I
                    Exit For
                End If
            Next
        End If
        Return return_index
    End Function
    ''' <summary>
    ''' Same rules as FindIndexJustAfterSingle, with the Integer entries widened for comparison with
    ''' the Single value.
    ''' </summary>
    Public Function FindIndexJustAfterInteger(ByVal ValueToFind As Single, ByVal ArrayToLookIn() As Integer, ByVal NumItems As Integer, Optional ByVal ArrayIsDecending As Boolean = False) As Integer
        'Pass the value to find (ValueToFind As Single),
        'The array in which to find the value (ArrayToLookIn() As Integer)
        'And the number of items to search (NumItems As Integer).
        'If decending = false you are saying the array is listed from lowest to highest.
        'If ArrayIsDecending = True then the array is listed from highest to lowest, otherwise the array is assumed to be sorted in ascending order (lowest to highest)
        Dim I As Integer
        Dim return_index As Integer = NumItems
        If (ArrayIsDecending = False) Then
            For I = 1 To NumItems
                'If it is less than it then it belongs just before this location in the sorted array.
                If (ValueToFind <= ArrayToLookIn(I)) Then
                    return_index = I
                    Exit For
                End If
            Next
        Else
            For I = 1 To NumItems
                'If it is greater than it then it belongs just before this location in the sorted array.
                If (ValueToFind >= ArrayToLookIn(I)) Then
                    return_index = I
                    Exit For
                End If
            Next
        End If
        Return return_index
    End Function
End Module
