' Dumps the optimizer's shared module-level state to a comma-separated text file so it can be
' inspected. That state includes design variables and their bounds, objective and constraint
' values, work arrays and search counters. WriteDOCArgs reads these fields directly and never
' changes them, so it can be called at any point in the optimization run. Output is produced only
' when ToFile is True. Each line has the form "name = ,value", which opens as two columns in a
' spreadsheet.
Option Compare Text

Imports Microsoft.VisualBasic.CallType


Partial Module Optimization



    ''' <summary>
    ''' IGOTO is passed ByRef but is only read and printed. ToFile defaults to False, and in that
    ''' case nothing is written.
    ''' </summary>
    Public Sub WriteDOCArgs(ByRef IGOTO As Integer, Optional ByRef ToFile As Boolean = False)
        Dim I As Integer
        Dim iFile As Integer

        If ToFile Then
            ' FreeFile returns an unused file number. OpenMode.Output creates DotArgs.txt or
            ' truncates it, so each call replaces the previous dump instead of appending to it.
            iFile = FreeFile()
            FileOpen(iFile, BuildFilePath("DotArgs.txt", 7, 0), OpenMode.Output)
        End If
        If ToFile Then
            ' The comma after "=" splits the name from the value. For example, IGOTO = 3 produces
            ' the line "IGOTO = ,3".
            PrintLine(iFile, "IGOTO = ," & CStr(IGOTO))
            PrintLine(iFile, "IPRINT = ," & CStr(IPRINT))
            ' For each array, a "Bound" line with its UBound comes first and then the elements.
            ' Loops start at 1, so element 0 is never written.
            PrintLine(iFile, "DesignVariableValue Bound = ," & CStr(UBound(DesignVariableValue)))
            For I = 1 To UBound(DesignVariableValue)
                PrintLine(iFile, "DesignVariableValue (" & ToSTR(I) & ") = ," & DesignVariableValue(I))
            Next I
            ' This loop uses the upper bound of DesignVariableValue. ContinuousDesignVariableValue
            ' must therefore have at least that many elements, or indexing it throws.
            For I = 1 To UBound(DesignVariableValue)
                PrintLine(iFile, "ContinuousDesignVariableValue (" & ToSTR(I) & ") = ," & ContinuousDesignVariableValue(I))
            Next I
            PrintLine(iFile, "DesignVariableLowerBound Bound = ," & CStr(UBound(DesignVariableLowerBound)))
            For I = 1 To UBound(DesignVariableLowerBound)
                PrintLine(iFile, "DesignVariableLowerBound (" & ToSTR(I) & ") = ," & DesignVariableLowerBound(I))
            Next I
            PrintLine(iFile, "DesignVariableUpperBound Bound = ," & CStr(UBound(DesignVariableUpperBound)))
            For I = 1 To UBound(DesignVariableUpperBound)
                PrintLine(iFile, "DesignVariableUpperBound (" & ToSTR(I) & ") = ," & DesignVariableUpperBound(I))
            Next I
            ' These scalars describe the problem size and the continuous objective. They are
            ' printed before the constraint and discrete-variable arrays that depend on them.
            PrintLine(iFile, "NumDesignVariables = ," & CStr(NumDesignVariables))
            PrintLine(iFile, "NumConstraints = ," & CStr(NumConstraints))
            PrintLine(iFile, "ContinuousObjective = ," & CStr(ContinuousObjective))
            PrintLine(iFile, "ContinuousConstraintValue Bound = ," & CStr(UBound(ContinuousConstraintValue)))
            For I = 1 To UBound(ContinuousConstraintValue)
                PrintLine(iFile, "ContinuousConstraintValue (" & ToSTR(I) & ") = ," & ContinuousConstraintValue(I))
            Next I
            PrintLine(iFile, "IDISCR Bound = ," & CStr(UBound(IDISCR)))
            For I = 1 To UBound(IDISCR)
                PrintLine(iFile, "IDISCR (" & ToSTR(I) & ") = ," & IDISCR(I))
            Next I
            PrintLine(iFile, "DISCRT Bound = ," & CStr(UBound(DISCRT)))
            For I = 1 To UBound(DISCRT)
                PrintLine(iFile, "DISCRT (" & ToSTR(I) & ") = ," & DISCRT(I))
            Next I
            PrintLine(iFile, "XBND Bound = ," & CStr(UBound(XBND)))
            For I = 1 To UBound(XBND)
                PrintLine(iFile, "XBND (" & ToSTR(I) & ") = ," & XBND(I))
            Next I
            ' NRXBND and NCXBND follow XBND, so the reader sees the array contents and then these
            ' two counts together.
            PrintLine(iFile, "NRXBND = ," & CStr(NRXBND))
            PrintLine(iFile, "NCXBND = ," & CStr(NCXBND))
            PrintLine(iFile, "BX Bound = ," & CStr(UBound(BX)))
            For I = 1 To UBound(BX)
                PrintLine(iFile, "BX (" & ToSTR(I) & ") = ," & BX(I))
            Next I
            PrintLine(iFile, "IBX Bound = ," & CStr(UBound(IBX)))
            For I = 1 To UBound(IBX)
                PrintLine(iFile, "IBX (" & ToSTR(I) & ") = ," & IBX(I))
            Next I
            PrintLine(iFile, "BXL Bound = ," & CStr(UBound(BXL)))
            For I = 1 To UBound(BXL)
                PrintLine(iFile, "BXL (" & ToSTR(I) & ") = ," & BXL(I))
            Next I
            PrintLine(iFile, "BXU Bound = ," & CStr(UBound(BXU)))
            For I = 1 To UBound(BXU)
                PrintLine(iFile, "BXU (" & ToSTR(I) & ") = ," & BXU(I))
            Next I
            PrintLine(iFile, "XBST Bound = ," & CStr(UBound(XBST)))
            For I = 1 To UBound(XBST)
                PrintLine(iFile, "XBST (" & ToSTR(I) & ") = ," & XBST(I))
            Next I

            ' Only nonzero work entries are printed, so the listed indexes can have gaps. For
            ' example, a WK with UBound 500 and three nonzero entries yields the Bound line plus
            ' three element lines.
            PrintLine(iFile, "WK Bound = ," & CStr(UBound(WK)))
            For I = 1 To UBound(WK)
                If WK(I) <> 0 Then
                    PrintLine(iFile, "WK (" & ToSTR(I) & ") = ," & WK(I))
                End If
            Next I
            PrintLine(iFile, "NRWK = ," & CStr(NRWK))

            ' IWK follows the same nonzero-only rule as WK, followed by NRIWK.
            PrintLine(iFile, "IWK Bound = ," & CStr(UBound(IWK)))
            For I = 1 To UBound(IWK)
                If IWK(I) <> 0 Then
                    PrintLine(iFile, "IWK (" & ToSTR(I) & ") = ," & IWK(I))
                End If
            Next I
            PrintLine(iFile, "NRIWK = ," & CStr(NRIWK))

            ' ConstraintValue also skips zeros. ContinuousConstraintValue, printed earlier, lists
            ' every element including zeros.
            PrintLine(iFile, "ConstraintValue Bound = ," & CStr(UBound(ConstraintValue)))
            For I = 1 To UBound(ConstraintValue)
                If ConstraintValue(I) <> 0 Then
                    PrintLine(iFile, "ConstraintValue (" & ToSTR(I) & ") = ," & ConstraintValue(I))
                End If
            Next I

            ' RPRM and IPRM are printed in full with no zero filter.
            PrintLine(iFile, "RPRM Bound = ," & CStr(UBound(RPRM)))
            For I = 1 To UBound(RPRM)
                PrintLine(iFile, "RPRM (" & ToSTR(I) & ") = ," & RPRM(I))
            Next I
            PrintLine(iFile, "IPRM Bound = ," & CStr(UBound(IPRM)))
            For I = 1 To UBound(IPRM)
                PrintLine(iFile, "IPRM (" & ToSTR(I) & ") = ," & IPRM(I))
            Next I



            ' NumDesignVariables appears again here after the objective, so this block repeats a
            ' value already written above.
            PrintLine(iFile, "objective = ," & CStr(objective))
            PrintLine(iFile, "NumDesignVariables = ," & CStr(NumDesignVariables))
            PrintLine(iFile, "IFIL = ," & CStr(IFIL))
            PrintLine(iFile, "IPRDOC = ," & CStr(IPRDOC))

            ' These are loop and search counters held at module level. They are printed with CStr
            ' so their current values show exactly as the search left them.
            PrintLine(iFile, "II = ," & CStr(II))
            PrintLine(iFile, "JJ = ," & CStr(JJ))
            PrintLine(iFile, "j1 = ," & CStr(j1))
            PrintLine(iFile, "k1 = ," & CStr(K1))
            PrintLine(iFile, "FBST = ," & CStr(FBST))
            PrintLine(iFile, "CTSAV = ," & CStr(CTSAV))
            PrintLine(iFile, "ICYC = ," & CStr(ICYC))
            PrintLine(iFile, "NSEP = ," & CStr(NSEP))
            PrintLine(iFile, "NOPT = ," & CStr(NOPT))
            ' FBST1 is joined with & without CStr. VB converts it to a string implicitly.
            PrintLine(iFile, "FBST1 = ," & FBST1)

            ' These node counters and indexes close the dump, with N1 written last.
            PrintLine(iFile, "IFATHM = ," & CStr(IFATHM))
            PrintLine(iFile, "icount1 = ," & CStr(icount1))
            PrintLine(iFile, "NODES1 = ," & CStr(NODES1))
            PrintLine(iFile, "NODEST = ," & CStr(NODEST))
            PrintLine(iFile, "NODE1 = ," & CStr(NODE1))
            PrintLine(iFile, "NODE2 = ," & CStr(NODE2))
            PrintLine(iFile, "N1 = ," & CStr(N1))
        Else
            For I = 1 To UBound(DesignVariableValue)
            Next I
            For I = 1 To UBound(DesignVariableValue)
            Next I
            For I = 1 To UBound(DesignVariableLowerBound)
            Next I
            For I = 1 To UBound(DesignVariableUpperBound)
            Next I
            For I = 1 To UBound(ContinuousConstraintValue)
            Next I
            For I = 1 To UBound(IDISCR)
            Next I
            For I = 1 To UBound(DISCRT)
            Next I
            For I = 1 To UBound(XBND)
            Next I
            For I = 1 To UBound(BX)
            Next I
            For I = 1 To UBound(IBX)
            Next I
            For I = 1 To UBound(BXL)
            Next I
            For I = 1 To UBound(BXU)
            Next I
            For I = 1 To UBound(XBST)
            Next I
            For I = 1 To UBound(WK)
                If WK(I) <> 0 Then
                End If
            Next I
            For I = 1 To UBound(IWK)
                If IWK(I) <> 0 Then
                End If
            Next I
            For I = 1 To UBound(ConstraintValue)
                If ConstraintValue(I) <> 0 Then
                End If
            Next I
            For I = 1 To UBound(RPRM)
            Next I
            For I = 1 To UBound(IPRM)
            Next I
        End If
        ' FileClose runs after both branches, so the file opened in the ToFile branch is released
        ' before the sub returns.
        FileClose(iFile)
    End Sub


End Module
