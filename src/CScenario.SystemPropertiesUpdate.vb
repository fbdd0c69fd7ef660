Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility

Imports System.IO.FileAccess

Partial Friend Class CScenario

	'This is a small class for maintaining data in the scenario module

	'related to the scenario

	'the junction information for all the junctions in the scenario

	'the system properties
	'These are the parent system properties -- the properties that are not
	'overriden by the scenario
	'These are the actual scenario system properties -- made up of the properties
	'that are overriden by the scenario and, for the ones that are unchanged,
	'the parent properties
	'This holds the name creating by the data
	'This holds the lines of data that write everything

	'the archived information from past program runs for the scenario

	'The data above, is used to store the transient messages returned from the executable

    ''' <summary>
    ''' Rebuilds the parallel name/value arrays that WriteScenarioFluids prints. A property gets an
    ''' entry only when it differs from the parent's value or units, or always when FullFlag is set.
    ''' Index is local and starts at 0, so each call refills the arrays from slot 1 and slot 0 is
    ''' never used. Entries are printed in the order they are added here.
    ''' </summary>
    Public Sub UpdateCurrentScenarioSysProps(Optional ByRef ForceFullBuild As Boolean = False)

        On Error GoTo ErrorHandler
        ' In EXE_Mode this replaces the GoTo above, so a failing statement is skipped and the
        ' build carries on with the next property instead of stopping.
        If EXE_Mode Then On Error Resume Next

        Dim j As Integer
        Dim Index As Integer
        Dim TempString As String
        Dim ParentString As String


        'this section of code builds the unique system properties for the scenario -- if the scenario has no unique system that are different from the parent, the properties will not be built

        '1) the fluids
        '2) Fraction Type
        '3) the ambient pressure
        '4) the sub-zero density
        '5) Ambient Pressure Table
        '6) Fraction Units Type
        '7) Temperature
        '8) The remainder of the system properties

        Dim FullFlag As Boolean

        FullFlag = False

        ' The first scenario, a forced build and a disconnected scenario all get every property
        ' written, so none of them depends on a parent's values being applied first.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            FullFlag = True
        ElseIf (ForceFullBuild) Then
            FullFlag = True
        ElseIf (DisconnectedFlag) Then
            FullFlag = True
        End If

        'Note that as of January 2011, the issue of DisconnectedFlag was changed in COMPDATA.UpdateScenarioSysProps
        'In a perfect world, we would only have to do this once for any scenario and its correct for the life of the project.
        'However, the assumption in past was that a scenario always maintains parent properties, so this part is always performed
        'and it needs to run for the disconnected scenarios.  As of Jan 2011, there may be an oppurtunity to speed execution
        'by setting this flag = true and using that to run only ones were the properties are different from the parent.

        'check the number of fluids
        Dim DiffFlag As Boolean 'set true if a difference is found betweeen the current scenario and the parent
        DiffFlag = False

        'Modified on 7/7/05 to support the Engineering Unit Incorporation Project

        'check the number of fluids
        If ScenarioSysProps.NumberOfProjectFluids <> mvarParentSysProps.NumberOfProjectFluids Then
            DiffFlag = True
        Else
            ' Fluids are compared one by one only when the counts match. The loop stops at the
            ' first name or type mismatch, because one difference is enough to rewrite the whole
            ' fluid block.
            For j = 1 To ScenarioSysProps.NumberOfProjectFluids
                'Modified on 7/7/05 to support the Engineering Unit Incorporation Project
                If ScenarioSysProps.ProjectFluid(j).FluidName <> mvarParentSysProps.ProjectFluid(j).FluidName Then
                    DiffFlag = True
                ElseIf ScenarioSysProps.ProjectFluid(j).FluidType <> mvarParentSysProps.ProjectFluid(j).FluidType Then
                    DiffFlag = True
                End If
                If DiffFlag = True Then Exit For
            Next j
        End If

        Dim TempNum As Integer


        ' Any fluid difference writes the count line plus every fluid, not just the changed ones.
        If DiffFlag = True Or FullFlag Then
            'build the forming string
            TempNum = Index + 1
            ' Index is still 0 here, so TempNum is 1. With 2 fluids, slot 1 is "Number of Fluids",
            ' slots 2 and 3 are "Fluid 1" and "Fluid 2", and Index ends at 3.
            Index = Index + ScenarioSysProps.NumberOfProjectFluids + 1
            ' ReDim Preserve keeps entries already written in this call. It also trims or grows
            ' the arrays left by an earlier call, and mvarNumSysPropLines limits output to the
            ' slots filled now.
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)

            mvarSysPropDataName(TempNum) = "Number of Fluids"
            mvarSysPropDataLine(TempNum) = ToSTR(ScenarioSysProps.NumberOfProjectFluids)
            For j = 1 To ScenarioSysProps.NumberOfProjectFluids
                mvarSysPropDataName(TempNum + j) = "Fluid " & ToSTR(j)
                mvarSysPropDataLine(TempNum + j) = ScenarioSysProps.ProjectFluid(j).BuildData(False, False)
            Next j
        End If

        'the interpolation type
        If ScenarioSysProps.InterpolationAccuracy <> mvarParentSysProps.InterpolationAccuracy Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Interpolation Type"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.InterpolationAccuracy)
        End If

        'handle the ambient pressure and units
        If (ScenarioSysProps.AmbientPressure <> mvarParentSysProps.AmbientPressure) Or (ScenarioSysProps.AmbientPressureUnits <> mvarParentSysProps.AmbientPressureUnits) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Ambient Pressure"
            ' Values pass through ToSTR and then CDecimalWrite, and the units follow after a
            ' comma. A change in either the value or its units triggers the line.
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.AmbientPressure)) & "," & ScenarioSysProps.AmbientPressureUnits

        End If


        'the ambient variation
        If ScenarioSysProps.AmbientPressureVariation <> mvarParentSysProps.AmbientPressureVariation Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Ambient Pressure Variation"
            ' CInt is applied before writing, so this line always holds a whole number.
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(CInt(ScenarioSysProps.AmbientPressureVariation)))
        End If

        'the Sub-zero density --> only write it out if it is different
        If (ScenarioSysProps.AmbientPressSubZeroDensity <> mvarParentSysProps.AmbientPressSubZeroDensity) Or (ScenarioSysProps.AmbientPressSubZeroDensityUnits <> mvarParentSysProps.AmbientPressSubZeroDensityUnits) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Sub-zero Density"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.AmbientPressSubZeroDensity)) & "," & ScenarioSysProps.AmbientPressSubZeroDensityUnits
        End If


        'the ambient pressure table in the AmbientPressureTable system property
        If ScenarioSysProps.AmbientPressureTable.BuildDataSetData(True) <> _
                                mvarParentSysProps.AmbientPressureTable.BuildDataSetData(True) _
                                Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Ambient Pressure Table"
            'Modified for the not thread safe tag on 5/30/05
            mvarSysPropDataLine(Index) = ScenarioSysProps.AmbientPressureTable.BuildDataSetData(True)
        End If

        If ScenarioSysProps.FractionUnitsType <> mvarParentSysProps.FractionUnitsType Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Fraction Units Type"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.FractionUnitsType)
        End If

        'handle the temperature and units
        If (ScenarioSysProps.Temperature <> mvarParentSysProps.Temperature) Or (ScenarioSysProps.TemperatureUnits <> mvarParentSysProps.TemperatureUnits) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Temperature"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.Temperature)) & "," & ScenarioSysProps.TemperatureUnits
        End If

        'the pressure and units --> only write it out if the fluid is vapor
        If ScenarioSysProps.NumberOfProjectFluids > 0 Then
            ' The pressure line depends only on the first fluid's type being 2, 3 or 4. The count
            ' check above guards the ProjectFluid(1) access. Even with FullFlag set, other types
            ' never get a pressure line.
            If ScenarioSysProps.ProjectFluid(1).FluidType = 2 Or _
            ScenarioSysProps.ProjectFluid(1).FluidType = 3 Or _
            ScenarioSysProps.ProjectFluid(1).FluidType = 4 Then
                If (ScenarioSysProps.Pressure <> mvarParentSysProps.Pressure) Or _
                    ScenarioSysProps.PressureUnits <> mvarParentSysProps.PressureUnits Or _
                    FullFlag Then
                    Index = Index + 1
                    ReDim Preserve mvarSysPropDataName(Index)
                    ReDim Preserve mvarSysPropDataLine(Index)
                    mvarSysPropDataName(Index) = "Pressure"
                    mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.Pressure)) & "," & ScenarioSysProps.PressureUnits
                End If
            End If
        End If


        'the density and units
        If (ScenarioSysProps.Density <> mvarParentSysProps.Density) Or (ScenarioSysProps.DensityUnits <> mvarParentSysProps.DensityUnits) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Density"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.Density)) & "," & ScenarioSysProps.DensityUnits
        End If

        'the viscosity and units
        If (ScenarioSysProps.Viscosity <> mvarParentSysProps.Viscosity) Or (ScenarioSysProps.ViscosityUnits <> mvarParentSysProps.ViscosityUnits) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Viscosity"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.Viscosity)) & "," & ScenarioSysProps.ViscosityUnits
        End If

        'the vapor pressure and units
        If (ScenarioSysProps.VaporPressure <> mvarParentSysProps.VaporPressure) Or _
            ScenarioSysProps.VaporPressureUnits <> mvarParentSysProps.VaporPressureUnits Or _
            FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Vapor Pressure"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.VaporPressure)) & "," & ScenarioSysProps.VaporPressureUnits
        End If

        'the gravity
        If (ScenarioSysProps.Gravity <> mvarParentSysProps.Gravity) Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Gravity"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.Gravity))
        End If

        'note: the ambient temperature has been removed


        'the properties variable -- note: if set false, this give a constant viscosity/density -- since constant
        'viscosity has been removed, limit the resulting to the constant density

        'properties variable
        If ScenarioSysProps.VariableProperties <> mvarParentSysProps.VariableProperties Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Properties"

            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.VariableProperties)
        End If


        'constant density
        If ScenarioSysProps.ConstantDensity <> mvarParentSysProps.ConstantDensity Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Constant Density"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.ConstantDensity)
        End If

        'the viscosity model
        'Modified on 3/26/04
        'There was a problem when multiple scenarios were used and you think 
        'the paramter sets didn't change, in this case, the data was not output but should be output
        'to ensure that the correct paramters get written to the input file.  Typically this didn't cause
        'problems but it appears to have caused a problem because when the polynomials were specified
        '(or text tables were specified the parameters did not propogate to the input file for the
        'alternate scenarios (since only the first in the set was being written)
        'TESTED using 12_Scenario_XTS_1.msd with units set on velocity to ft/s and only scenario 8 was set
        'to in/s --> generating the input and turning off the polynomials -- this overwrote the velocity
        'unregion coefficients (polynomials)
        '
        TempString = ScenarioSysProps.ViscosityData.BuildData

        'changed so that if the parameter sets are different write the data
        ParentString = mvarParentSysProps.ViscosityData.BuildData

        If TempString <> ParentString Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "Viscosity Model"
            mvarSysPropDataLine(Index) = TempString
        End If

        'the slurry type
        If SlurryMode() <> slurrymodeEnum.slurrymodeNone Then
            'Modified on 10/24/06
            'This logic is a bit off --> should be doing a check (which fails) and writing the data OR FULLFLAG --> this is safe
            'If its a full flag it writes the data
            If ScenarioSysProps.SlurryType <> mvarParentSysProps.SlurryType Or FullFlag Then
                Index = Index + 1
                ReDim Preserve mvarSysPropDataName(Index)
                ReDim Preserve mvarSysPropDataLine(Index)
                mvarSysPropDataName(Index) = "Slurry Type"
                mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.SlurryType))
            End If

            'the slurry calculation method
            'Modified on 10/24/06
            'This logic is a bit off --> should be doing a check (which fails) and writing the data OR FULLFLAG --> this is safe
            'If its a full flag it writes the data
            If ScenarioSysProps.SlurryCalcMethod <> mvarParentSysProps.SlurryCalcMethod Or FullFlag Then
                Index = Index + 1
                ReDim Preserve mvarSysPropDataName(Index)
                ReDim Preserve mvarSysPropDataLine(Index)
                mvarSysPropDataName(Index) = "Slurry Calc Method"
                mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.SlurryCalcMethod))
            End If
        End If

        'the retrans lam
        If ScenarioSysProps.ReTransLam <> mvarParentSysProps.ReTransLam Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "ReTransLam"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.ReTransLam))
        End If
        'the retrans turb
        If ScenarioSysProps.ReTransTurb <> mvarParentSysProps.ReTransTurb Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "ReTransTurb"
            mvarSysPropDataLine(Index) = CommonNumbers.CDecimalWrite(ToSTR(ScenarioSysProps.ReTransTurb))
        End If

        'the KCorrectForNonnewtonian
        'This wasn't set for the scenarios correctly --> because this code
        'was added after the scenario was (but the code as is should have written the data
        'anyway --> because in the orginal code only the paraents were compared
        If ScenarioSysProps.KCorrectForNonnewtonian <> mvarParentSysProps.KCorrectForNonnewtonian Or FullFlag Then '4/10/08
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "NonnewtonianCorrect"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.KCorrectForNonnewtonian)
        End If

        'the KCorrectForNonnewtonianMethod
        If ScenarioSysProps.KCorrectForNonnewtonianMethod <> mvarParentSysProps.KCorrectForNonnewtonianMethod Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "NonnewtonianCorrectMethod"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.KCorrectForNonnewtonianMethod)
        End If

        'the KCorrectForNonnewtonianJctsUsed
        If ScenarioSysProps.KCorrectForNonnewtonianJctsUsed <> mvarParentSysProps.KCorrectForNonnewtonianJctsUsed Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "NonnewtonianCorrectJctsUsed"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.KCorrectForNonnewtonianJctsUsed)
        End If

        'the UseATKFInTurbulent
        If ScenarioSysProps.UseATKFInTurbulent <> mvarParentSysProps.UseATKFInTurbulent Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "UseATKFInTurbulent"
            ' This flag goes through CBooleanWrite, while the nonnewtonian flags above use ToSTR.
            ' Keep each format as it is, since the written text differs between the two.
            mvarSysPropDataLine(Index) = CommonNumbers.CBooleanWrite(ScenarioSysProps.UseATKFInTurbulent)
        End If

        'the AltLossFactorMethod
        If ScenarioSysProps.AltLossFactorMethod <> mvarParentSysProps.AltLossFactorMethod Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "AltLossFactorMethod"
            'Modifed on 10/29/03 --> data must be written as an integer (not boolean)
            mvarSysPropDataLine(Index) = ToSTR(CInt(ScenarioSysProps.AltLossFactorMethod))
        End If

        ' added in Nov 2009  -- Jan 2011
        If ScenarioSysProps.ChempakPhase <> mvarParentSysProps.ChempakPhase Or FullFlag Then
            Index = Index + 1
            ReDim Preserve mvarSysPropDataName(Index)
            ReDim Preserve mvarSysPropDataLine(Index)
            mvarSysPropDataName(Index) = "ChempakPhase"
            mvarSysPropDataLine(Index) = ToSTR(ScenarioSysProps.ChempakPhase)
        End If

        'Enter here the next line that will be added to the .MSF file
        'Modified on 9/5/03 (added line)
        '9/5/03 update
        'If you add an entry, you need to ensure that you modify any places which set these properties

        'May 4, 2009  -> added above

        mvarNumSysPropLines = Index
        ' Leaves before the handler so a normal run does not report an error. The count is updated
        ' only on this path.
        Exit Sub

    ErrorHandler:
        HandleError(True, "UpdateCurrentScenarioSysProps", Err.Number, Err.Description, "A major unexpected error occured.  Some properties were not properly set.")
    End Sub


    ''' <summary>
    ''' Writes the fluid section that UpdateCurrentScenarioSysProps built. That method must have run
    ''' for this scenario first, or the count and arrays are stale.
    ''' </summary>
    Public Sub WriteScenarioFluids(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
        On Error GoTo ErrorHandler
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim MessageString As String

        'if there are no system properties, don't write anything
        If mvarNumSysPropLines = 0 Then Exit Sub

        'form the header
        If ScenarioNum = 1 Then
            ' The first scenario's header carries no number or name. Later ones show both, for
            ' example "[FLUID DATA -- SCENARIO #3 -- <Name>]".
            MessageString = "[FLUID DATA]"
        Else
            MessageString = "[FLUID DATA -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If

        'write the line that starts the header
        PrintLine(FileNum, "")
        'Modified to reduced the RW lock time
        PrintLine(FileNum, MessageString)

        'write the total number of lines
        For i = 1 To mvarNumSysPropLines
            ' Each line is "<name>= <value>", with a space after the equals sign, read from slot 1
            ' up to the count.
            PrintLine(FileNum, mvarSysPropDataName(i) & "= " & mvarSysPropDataLine(i))
        Next i
        Exit Sub

ErrorHandler:
        HandleError(False, "WriteScenarioFluids", Err.Number, Err.Description, "See the message.")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The count line is written even when it is zero. mvarScenarioJctData must hold at least
    ''' NumScenarioJcts entries from index 1.
    ''' </summary>
    Public Sub WriteScenarioJctData(ByRef FileNum As Integer)
        On Error GoTo ErrorHandler
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        'write the number of junctions
        PrintLine(FileNum, "NumberOfJunctions= " & ToSTR(NumScenarioJcts))
        ' Junction lines are written exactly as stored, with no formatting added here.
        For i = 1 To NumScenarioJcts
            PrintLine(FileNum, mvarScenarioJctData(i))
        Next i

        Exit Sub
ErrorHandler:
        HandleError(False, "WriteScenarioJctData", Err.Number, Err.Description, "This error could result in inparameter writes.")
        Exit Sub
    End Sub


    Public Sub WriteScenarioArchiveMessage(ByRef FileNum As Integer)

        On Error GoTo ErrorHandler
        If EXE_Mode Then On Error Resume Next

        ' Only the last archive set's messages are written. Outside a transient XTS run, or with
        ' no archive sets, the count line is still written as zero so the line is always present.
        If mvarNumArchiveSets >= 1 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then '4/14/14 CHECK FOR TRANSIENT RUN
            PrintLine(FileNum, "NumberOfMessages= " & ToSTR(mvarTransientMessageArchiveNumber(mvarNumArchiveSets)))
            Dim i As Integer
            ' The loop bound is taken from the same last set, so the tag and message arrays must
            ' be sized for that many entries.
            For i = 1 To mvarTransientMessageArchiveNumber(mvarNumArchiveSets)
                PrintLine(FileNum, ToSTR(mvarTransientMessageArchiveJctTag(mvarNumArchiveSets, i)) & "," & mvarTransientMessageArchive(mvarNumArchiveSets, i))
            Next i
        Else
            PrintLine(FileNum, "NumberOfMessages= 0")
        End If
        Exit Sub

ErrorHandler:
        HandleError(False, "WriteScenarioArchiveMessage", Err.Number, Err.Description, "See message.")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Each archive set always writes GeneralData and SpecialValve lines. The extrapolation and
    ''' GenOptData lines appear only under their own conditions, so the number of lines per set
    ''' depends on the analysis type and on sizing use.
    ''' </summary>
    Public Sub WriteScenarioArchiveInfo(ByRef FileNum As Integer)
        On Error GoTo ErrorHandler
        If EXE_Mode Then On Error Resume Next

        'write the number of archive sets
        PrintLine(FileNum, "NumberOfArchiveSets= " & ToSTR(mvarNumArchiveSets))

        Dim i As Integer
        ' Sets are numbered from 1, and the number is part of each key, for example "GeneralData
        ' 2= ...".
        For i = 1 To mvarNumArchiveSets
            PrintLine(FileNum, "GeneralData " & ToSTR(i) & "= " & mvarGeneralDataArchive(i))
            PrintLine(FileNum, "SpecialValve " & ToSTR(i) & "= " & mvarSpecialValveChange(i))
            ' The extrapolation line is written only for transient XTS runs, which matches the
            ' check in WriteScenarioArchiveMessage.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then '4/14/14
                PrintLine(FileNum, "TransientJctExtrapolation " & ToSTR(i) & "= " & mvarTransientJctExtrapolation(i))
            End If
            If IsAutomatedSizingUsedAny() Then '4/14/14
                PrintLine(FileNum, "GenOptData " & ToSTR(i) & "= " & mvarGenOptDataArchive(i))
            End If
        Next

        Exit Sub
ErrorHandler:
        HandleError(False, "WriteScenarioArchiveInfo", Err.Number, Err.Description, "This could result in scenario parameters not being written out.")
    End Sub

End Class
