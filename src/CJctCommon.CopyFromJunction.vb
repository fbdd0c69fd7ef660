Option Compare Text
Option Strict Off
Option Explicit On

Imports CBBase


Partial Friend Class CJctCommon





    ''' <summary>Copy the supplied object into this object</summary>
    Public Sub CopyMeFrom(ByRef OtherJct As CJctCommon, ByRef CopyLevel As Integer)
        Dim PipeCount, I As Integer
        Dim Direction As Integer
        Dim PipeNumber As Integer
        Dim AddFlag As Boolean
        'CopyLevel = 0-all but keep other number
        '1-all except type
        '2-Like Move G.
        '3-Only move graphics
        '4- Like Ltiggate Make Like
        '5- Like Move J only moves
        '6 - move type only if the same
        '7-Undefined
        '8-Move Label only
        '9- cost only
        'A-type data 
        'B-Pipes and connections

        If EXE_Mode Then On Error Resume Next
        'Error Handler


        LoadFlag = True

        ' Levels 6, 8 and 9 return early and skip the general copy. Level 6 passes CopyLevel on,
        ' and level 8 does not.
        Select Case CopyLevel

            Case 6
                mvarInternalType.CopyJctTypeFrom(OtherJct, CopyLevel)
                LoadFlag = False
                Exit Sub

            Case 8
                mvarInternalType.CopyJctTypeFrom(OtherJct) 'this is one involving contaminant data so we only want
                'to change the junction concentration values (AnID = 0)
                LoadFlag = False
                Exit Sub

            Case 9
                JctType = OtherJct.JctType
                Number = OtherJct.Number
                Name = OtherJct.Name
                CopyCostDataFrom(OtherJct)
                LoadFlag = False
                Exit Sub
        End Select

        'copy data variables depending on the copy level

        With OtherJct

            ' Only levels 0 and 1 move pipes. This junction's own pipes are cleared while it still
            ' has its own type, before the other junction's pipes are added, so the two sets never mix.
            If CopyLevel < 2 Then RemoveAllPipes()

            ' Level 4 keeps its own type, Defined and SpecialCondition.
            If CopyLevel <> 4 Then JctType = .JctType 'CopyLevel does not imply change in type

            JctDataAppNum = .JctDataAppNum
            JctDataVersion = .JctDataVersion

            ' Levels 0 to 2 take the other junction's Number. Level 3 and above keep their own.
            If CopyLevel < 3 Then
                Number = .Number
            End If
            Name = .name

            'The next block handles any connected pipes
            If CopyLevel < 2 Then
                ' Only levels 0 and 1 move pipes. Level 0 passes -1 and level 1 passes 0.
                If CopyLevel = 0 Then
                    Direction = -1 'this is a copy, not a move so the other element must be updated
                Else
                    Direction = 0
                End If


                ' Type 7 always walks slots 1 to 3 and ignores NumberOfPipes, so an empty slot
                ' passes a zero PipeNumber to AddPipe.
                If .JctType = 7 Then
                    PipeCount = 3 'custom junctions have a fixed number of pipes
                Else
                    'other junction types have a flexible n umber of pipes
                    PipeCount = .NumberOfPipes
                End If

                For I = 1 To PipeCount
                    'Move the pipes from the other junction to this junction
                    'if the pipes connect to other junctions then they have
                    'there pipe connetion pointer updated
                    '
                    PipeNumber = .PipeNumber(I)
                    ' Reset before each AddPipe call so the value from the previous pipe does not
                    ' carry over.
                    AddFlag = False
                    AddPipe(PipeNumber, Direction, AddFlag)
                Next I

            End If

            If CopyLevel < 5 Then
                CenterX = .CenterX
                CenterY = .CenterY
            End If

            ImageSize = .ImageSize 'this is not a data item only a graphical one
            IconRotation = .IconRotation
            IconIndex = .IconIndex
            WSLabelColor = .WSLabelColor

            If CopyLevel <> 4 Then Defined = .Defined

            Locked = .Locked
            SecondElevationUsed = .SecondElevationUsed

            Elevation = .Elevation
            ElevationOut = .ElevationOut
            ElevationUnits = .ElevationUnits

            ' This runs after the elevations are copied, or the copy would overwrite the reset. It
            ' checks this junction's SpecificJunctionType, not the other's.
            If CopyLevel = 4 Then
                If SpecificJunctionType.JctHasPipeValues = True Then
                    SecondElevationUsed = 0
                    ElevationOut = 0
                End If
            End If
            XActual = .XActual
            YActual = .YActual
            ZActual = .ZActual
            ActualXYZUnits = .ActualXYZUnits

            DesignFactor = .DesignFactor
            InitialPressureType = .InitialPressureType
            InitialPressure = .InitialPressure
            InitialPressureUnits = .InitialPressureUnits
            InitialTemperature = .InitialTemperature
            InitialTemperatureUnits = .InitialTemperatureUnits

            NumInitialConcentrations = .NumInitialConcentrations
            CustomName = .CustomName


            RawDataFileName = .RawDataFileName

            If CopyLevel <> 4 Then SpecialCondition = .SpecialCondition


            ShowNameNum = .ShowNameNum

            If CopyLevel < 4 Then
                ModelStatus = .ModelStatus
                JctClosedBy = .JctClosedBy
            End If


            If CopyLevel < 5 Then
                WorkspaceID = .WorkspaceID
                LabelX = .LabelX
                LabelY = .LabelY
                CenterX = .CenterX
                CenterY = .CenterY
                VRLabelX = .VRLabelX
                VRLabelY = .VRLabelY
                ShowOnWorkspace = .ShowOnWorkspace
                ShowInModelData = .ShowInModelData
                ShowInOutput = .ShowInOutput
                ShowOnVR = .ShowOnVR
            End If

            Notes = .Notes

            If CopyLevel < 5 Then
                WSLabelDefaultLocation = .WSLabelDefaultLocation
                WSLabelFontname = .WSLabelFontname
                WSLabelFontSize = .WSLabelFontSize
                WSLabelFontBold = .WSLabelFontBold
                WSLabelFontItalic = .WSLabelFontItalic
                WSLabelColor = .WSLabelColor
            End If

            CopyCostDataFrom(OtherJct)

            ' Every level that reaches this point loses its alerts, and only levels below 4 get
            ' the other junction's alerts back. At level 4 and above the junction ends with no
            ' alerts.
            ClearAllDesignAlerts()

            If CopyLevel < 4 Then
                For I = 1 To .NumDesignAlerts
                    AddDesignAlert(.DesignAlertSetID(I), .DesignAlertVersion(I), CType(.DesignAlertObjType(I), COMPDATA.objtypesEnum))
                Next I
            End If
            If CopyLevel < 5 Then ImageIndex = .ImageIndex


            'just for Toggling
            If CopyLevel = 4 Then

                CopyPressureDropData(OtherJct)

                ' Restricted area and the optimize flag are copied only when both junctions
                ' support them.
                If SpecificJunctionType.JctHasRestrictedArea And .SpecificJunctionType.JctHasRestrictedArea Then
                    SpecificJunctionType.RestrictedArea = .SpecificJunctionType.RestrictedArea
                    SpecificJunctionType.RestrictedAreaUnits = .SpecificJunctionType.RestrictedAreaUnits
                End If

                If JctOptimizationLevel >= 0 And .JctOptimizationLevel >= 0 Then
                    SpecificJunctionType.OptimizeFlag = .SpecificJunctionType.OptimizeFlag
                End If

            End If

        End With 'OtherJunction



        ' This is set from the current scenario path, not copied from the other junction.
        ScenarioName = ScenarioMgr.CurrentPathName

        ' At level 0 both junctions change, so both labels are refreshed.
        If CopyLevel = 0 Then
            UpdateJctLabel(True)
            OtherJct.UpdateJctLabel(True)
        End If

        ' LoadFlag is cleared before the final type copy, the same order the early-exit cases use.
        LoadFlag = False
        mvarInternalType.CopyJctTypeFrom(OtherJct)


        Selected = OtherJct.Selected

    End Sub
    Public Sub RemoveAllPipes()

        Dim I, ErrCode As Integer
        If EXE_Mode Then On Error Resume Next

        ' Types 7 and 27 always use the three fixed slots, and a zero in a slot means it is empty,
        ' so only nonzero slots are removed.
        If JctType = 7 Or JctType = 27 Then
            For I = 1 To 3
                If mvarPipeNumber(I) <> 0 Then
                    ErrCode = RemovePipe(mvarPipeNumber(I))
                End If
            Next I
        Else
            ' RemovePipe must lower mvarNumberOfPipes on each call, or this loop never ends. Pipes
            ' are removed from the last slot back to the first.
            While mvarNumberOfPipes > 0
                ErrCode = RemovePipe(mvarPipeNumber(mvarNumberOfPipes))
            End While
        End If

        ' ReDim without Preserve drops every entry and leaves zeros in slots 0 to mvarMaxNumPipes.
        ' The lists are 1-based, so slot 0 is not used.
        ReDim mvarPipeNumber(mvarMaxNumPipes)
        ReDim mvarPipeIndex(mvarMaxNumPipes)
        mvarNumberOfPipes = 0
    End Sub
#Region "Properties"




#End Region

#Region "Internal Methods and Properties"



#End Region

End Class
