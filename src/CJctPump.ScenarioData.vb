Option Compare Text

Partial Friend Class CJctPump

    ''' <summary>
    ''' Returns the merged pump record. IPos and ParentPos are left just past this pump's data in
    ''' their strings, so reading can continue after it.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, _
                                          ByRef IPos As Integer, _
                                          ByRef ScenarioString As String, _
                                          ByRef NumScenarioPipes As Integer, _
                                          ByRef ParentPos As Integer, _
                                          ByRef ParentString As String, _
                                          ByRef NumParentPipes As Integer, _
                                          ByRef SepType As Integer, _
                                          ByRef JctTypeDataSource As datasourceEnum, _
                             Optional ByRef ScenarioName As String = EMPTY_STRING, _
                             Optional ByRef ScenarioAppNum As Integer = -1, _
                             Optional ByRef ScenarioDataVer As Integer = 0, _
                             Optional ByRef ParentAppNum As Integer = 0, _
                             Optional ByRef ParentDataVer As Integer = 0) As String

        'DESCRIPTION: Build pump scenario data from a string, taking into account
        'the scenario data in another scenario.  A string is built which contains the
        'ORIGINAL piping and scenario data string along with replacement or additional
        'piping and scenario data form the PARENT pipe.  The function checks to
        'see if the scenario data for the scenario is different than the
        'parent.  If it is, the data is added to the strings.  If not, it is
        'not.

        'ADDITIONAL COMMENTS: The arguments for this function describe the type of action,
        'the position in the strings being checked, the strings being checked, etc.
        'ActionType indicates whether the function is checking scenarios where the
        '"original" scenario data is to be overwritten or where the data
        'is to be merged with the parent data.  When the parent pipe data is to
        'be ignored then only the original data will be built.

        'The SepType is a value which indicates the type of delimiter string used
        'to separate different data types.  JctTypeDataSource is used to
        'indicate whether ALL the input data came from a scenario (as opposed
        'to the parent jct type data).

        'CALLED BY: FullJctTypeScenarioString

        'PASSED VARIABLES:

        'ActionType[in] indicates the type of action that is to take place.
        'IPos[in/out, ByRef] is the position in the original piping data to read.
        'ScenarioString[in/out, ByRef] is the string with the original piping
        '   data.
        'NumScenarioPipes[in, ByRef] is an integer with the number of original
        '   piping elements to read.
        'ParentPos[in/out, ByRef] is the position in the Parent piping
        '   data to read.
        'ParentString[in/out, ByRef] is the string with the Parent piping
        '   project data.
        'NumParentPipes[in, ByRef] is the number of "parent" piping elements
        '   being read.
        'SepType[in, ByRef] is the type of separation string to use.
        'JctTypeDataSource[in/out, ByRef] indicates whether the data being compared
        '   came from a scenario (versus coming from the original Project
        '   data).
        'ScenarioName[in, opt, ByRef] is a string with the scenario name.
        'ScenarioAppNum[in, opt, ByRef] is an integer which indicates the scenario
        '   application version number.
        'ScenarioDataVer[in, opt, ByRef] is the integer version of the original
        '   scenario data.
        'ParentAppNum[in, opt, ByRef] is the integer value of the parent
        '   application version number (i.e. the application when the project
        '   was originally opened for when the scenario was added.
        'ParentDataVer[in, opt, ByRef] is the integer value of the parent
        '   data version number.

        Dim TempStr, ParentTempStr As String
        Dim TempNum1, TempNum2 As Integer
        Dim IsParentPump As Boolean
        Dim StrLen As Integer
        Dim CurrentDataSource As datasourceEnum
        Dim ConfigDataSource As datasourceEnum
        Dim LocalDataVer, I As Integer
        Dim ScenarioConfig As CPumpConfiguration
        Dim PumpTypeConfigString As String = ""
        Dim NumScenarioConfigs As Integer
        Dim NumParentConfigs As Integer
        Dim NumConstraints As Integer
        Dim ParentConfigPoint As Integer
        Dim NumStartScenarioConfigs As Integer
        Dim POS1 As Integer

        ' In EXE_Mode any runtime error resumes at the next statement. A failed read or parse
        ' therefore does not stop the merge, and the partly built string is still returned.
        If EXE_Mode Then
            On Error Resume Next
        End If

        IsParentPump = False

        ' ScenarioAppNum is -1 when omitted. In that case both strings are parsed with this
        ' junction type's own version number.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        ' Slots must be read from both strings in the same order and number in which they were
        ' written. Every GetStringData on one string is paired with one on the other, so IPos and
        ' ParentPos always sit on the same slot.
        For I = 1 To 13
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            Select Case I
                Case 13

                    'Save the position in the string where number of pipes
                    'datum was entered.
                    StrLen = Len(PumpTypeConfigString) + 1
                    ' LocalDataVer is 1 only for slot 13 and only when ActionType is not 3. Every
                    ' other slot in this loop passes 0.
                    If ActionType = 3 Then
                        LocalDataVer = 0
                    Else
                        LocalDataVer = 1
                    End If
                    ' A nonzero TempNum1 from the scenario read takes the config count from the
                    ' parent text instead of the scenario text.
                    If TempNum1 Then
                        NumScenarioConfigs = CInteger(ParentTempStr, False)
                    Else
                        NumScenarioConfigs = CInteger(TempStr, False)
                    End If
                    NumParentConfigs = CInteger(ParentTempStr, False)

                Case 1
                    ' Together these two tests set IsParentPump when the scenario flag is -1 and
                    ' the parent value is "0" or a positive number.
                    If TempNum1 = -1 And ParentTempStr = "0" Then
                        IsParentPump = True
                    ElseIf TempNum1 = -1 And CInteger(ParentTempStr, False) > 0 Then
                        IsParentPump = True
                    End If

                Case 12
                    NumConstraints = CInteger(ParentTempStr, False)

                Case Else
                    LocalDataVer = 0
            End Select

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, LocalDataVer)

            ' SetDataOrigin is called only for ActionType 4, and only for a slot whose value came
            ' from the scenario.
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        'Create a temporary pump configuration.
        ScenarioConfig = New CPumpConfiguration
        ' The scenario count is compared by magnitude. A negative count of the same size as the
        ' parent count still takes the merge branch below.
        If Math.Abs(NumScenarioConfigs) <> NumParentConfigs Then

            'Create the number of pipes the scenario dictates.  If there are
            'more pipes than the parent scenario.  Build the scenario data only
            'and continue more.

            If IsParentPump Then
                'This is the condition where the data only needs to be appended
                If ((NumScenarioConfigs = 0 And NumParentConfigs > 0) Or _
                    (NumScenarioConfigs < 0 And NumParentConfigs = 0) Or _
                    (NumScenarioConfigs < 0)) Then
                    GoTo Skip
                Else
                    IsParentPump = False
                End If
            End If
Skip:
            If IsParentPump Then
                ' The text after POS1 is replaced with the parent's constraint count and config
                ' count, so the header matches the parent config blocks appended below. Nothing
                ' changes when POS1 is not positive or the parent has no configs.
                POS1 = FindNthCharacterOccurrence(PumpTypeConfigString, ",", -2)
                If POS1 > 0 And NumParentConfigs > 0 Then

                    PumpTypeConfigString = Left(PumpTypeConfigString, POS1) & _
                                                ToSTR(NumConstraints) & "," & _
                                                ToSTR(NumParentConfigs)

                End If
            End If

            ' Both config lists are always parsed in full so that IPos and ParentPos move past
            ' them. Only the side chosen by IsParentPump is appended. ScenarioConfig is reused, so
            ' each ParseData overwrites the previous config.
            For I = 1 To Math.Abs(NumScenarioConfigs)

                'BuildData creates the pump data but it destructively
                'deletes the scenario data.
                ScenarioConfig.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, TempNum1)
                'Append the pump scenario data if we are not removing the parent pump.
                If Not IsParentPump Then
                    PumpTypeConfigString = PumpTypeConfigString & ScenarioConfig.BuildData(ScenarioDataVer)
                End If

            Next I

            For I = 1 To NumParentConfigs

                'BuildData creates the pump data but it destructively
                'deletes the scenario data.
                ScenarioConfig.ParseData(ParentString, ParentPos, SepType, ParentDataVer, TempNum1)

                'Append the parent pump data if parent pumps should be retained.
                If IsParentPump Then
                    PumpTypeConfigString = PumpTypeConfigString & ScenarioConfig.BuildData(ParentDataVer)
                End If

            Next I

            ' A count mismatch always marks the junction type data as coming from the scenario.
            JctTypeDataSource = datasourceEnum.datasourceScenario

        Else

            'This is the condition where the number of pumps in NumScenarioPumps
            'is equal to the number of pumps in the Parent pump string.  We will
            'need to retain the old and new pipe scenario data in this case.

            'If the number of current pipes is equal to the number of parent
            'pumps we need to save BOTH the scenario and parent pump data.

            'Initialize the datasource integer to PARENT and function will
            'change it depending on if a scenario was read during the
            'BuildConfigScenarioData loop below.
            ConfigDataSource = datasourceEnum.datasourceParent
            ' Both read positions are saved before the per-config merge, because the scenario-wins
            ' branch below has to read the config blocks again from these points.
            NumStartScenarioConfigs = IPos
            ParentConfigPoint = ParentPos

            'Scan each pump in the pump string and build the config scenario data.
            For I = 1 To NumParentConfigs
                'Position in original array
                PumpTypeConfigString = PumpTypeConfigString & ScenarioConfig.BuildConfigScenarioData _
                                        (ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                        SepType, ConfigDataSource, ScenarioName, ScenarioAppNum, _
                                        ScenarioDataVer, ParentAppNum, ParentDataVer)
                ' For ActionType 2 or 3, once any config comes from the scenario, the scenario's
                ' whole config list replaces the parent's. Merging the remaining configs would be
                ' discarded anyway.
                If ConfigDataSource = datasourceEnum.datasourceScenario And _
                    (ActionType = 2 Or _
                     ActionType = 3) Then
                    Exit For
                End If

            Next I
            If ConfigDataSource = datasourceEnum.datasourceScenario And _
                    (ActionType = 2 Or _
                     ActionType = 3) Then

                JctTypeDataSource = datasourceEnum.datasourceScenario
                ' Cut the output back to the point saved at slot 13 and write the scenario's
                ' config count there. This replaces the count and any config text the merge loop
                ' above had already appended.
                PumpTypeConfigString = Left(PumpTypeConfigString, StrLen) & ToSTR(NumScenarioConfigs)
                'Append each of the scenario pipes in the pipe type.
                IPos = NumStartScenarioConfigs
                For I = 1 To NumScenarioConfigs
                    ScenarioConfig.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, TempNum1)
                    PumpTypeConfigString = PumpTypeConfigString & ScenarioConfig.BuildData(ScenarioDataVer)
                Next I
                ' Rewind, then skip every parent config block, so that ParentPos ends just past
                ' them whether or not the merge loop exited early. The slots that follow are read
                ' from that point.
                ParentPos = ParentConfigPoint
                'Read all the parent pump data and ignore it.
                For I = 1 To NumParentConfigs
                    ScenarioConfig.ParseData(ParentString, ParentPos, SepType, ParentDataVer, TempNum1)
                Next I
            End If
        End If

        ScenarioConfig = Nothing

        'Get the PumpControlType variable.

        For I = 15 To 18
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            If I = 18 Then
                ' Slot 18 is a counter handled by SetCounterFieldInfo with both config counts. It
                ' must stay the last slot read before the variable-length block compared right
                ' after this loop.
                SetCounterFieldInfo(ActionType, 3, NumScenarioConfigs, IPos, ScenarioString, _
                        NumParentConfigs, ParentPos, ParentString, SepType, TempStr, ParentTempStr, _
                        TempNum1, LocalDataVer, 0)
            Else
                ' Resetting here matters, because LocalDataVer can still be 1 from slot 13 when
                ' this loop starts.
                LocalDataVer = 0
            End If
            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, LocalDataVer)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I


        ' This reads the variable-length block that directly follows slot 18 in both strings, so
        ' no other read may come between.
        CompareVariableDataString(ActionType, 1, 1719, 3, PumpTypeConfigString, _
                                         NumScenarioConfigs, IPos, ScenarioString, NumParentConfigs, _
                                         ParentPos, ParentString, SepType, JctTypeDataSource, _
                                         ScenarioName, LocalDataVer, False, -999)

        For I = 20 To 40
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I


        ' When ActionType is 3, slots 41 to 45 are not read from either string. Data for that
        ' action must therefore have been written without them, or every later slot shifts.
        If ActionType <> 3 Then

            For I = 41 To 44
                'Obtain the appropriate number of strings from the ScenarioString
                'and Parent String
                GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

                If I = 44 Then
                    SetCounterFieldInfo(ActionType, 1, NumScenarioConfigs, IPos, ScenarioString, _
                             NumParentConfigs, ParentPos, ParentString, SepType, TempStr, ParentTempStr, _
                             TempNum1, LocalDataVer, 0)
                Else
                    LocalDataVer = 0
                End If
                'The CompareDataString routine compares the current data and checks
                'to see if the ScenarioString must be modified or not.  If it is, the
                'routine modifies the string accordingly.
                CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                   CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, LocalDataVer)
                If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(I, ScenarioName)
                End If
            Next I


            CompareVariableDataString(ActionType, 1, 1745, 1, PumpTypeConfigString, _
                                             NumScenarioConfigs, IPos, ScenarioString, NumParentConfigs, _
                                             ParentPos, ParentString, SepType, JctTypeDataSource, _
                                             ScenarioName, LocalDataVer, False, -999)
        End If
        For I = 46 To 50
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        ' Under ActionType 3, slots 51 to 60 are likewise not read from either string.
        If ActionType <> 3 Then

            For I = 51 To 51
                'Obtain the appropriate number of strings from the ScenarioString
                'and Parent String
                GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

                'The CompareDataString routine compares the current data and checks
                'to see if the ScenarioString must be modified or not.  If it is, the
                'routine modifies the string accordingly.
                CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                   CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

                If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(I, ScenarioName)
                End If
            Next I


            ' Slots 52 to 60 exist only in data version 1 or lower. Each string is read only if
            ' its own version has them. Otherwise a placeholder with flag 1 stands in without
            ' moving that position. The slots are written to the output only when both versions
            ' are 1 or lower, so a mixed pair drops them.
            If ScenarioDataVer <= 1 Or ParentDataVer <= 1 Then
                For I = 52 To 60
                    If ScenarioDataVer <= 1 Then
                        GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                    Else
                        TempNum1 = 1
                        TempStr = EMPTY_STRING
                    End If
                    If ParentDataVer <= 1 Then
                        GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)
                    Else
                        TempNum2 = 1
                        ParentTempStr = EMPTY_STRING
                    End If
                    'This next condition will occur while updating project files.  There is no
                    'datasource information when the versions are equal to 1.
                    If ScenarioDataVer <= 1 And ParentDataVer <= 1 Then
                        'The CompareDataString routine compares the current data and checks
                        'to see if the ScenarioString must be modified or not.  If it is, the
                        'routine modifies the string accordingly.
                        CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                           CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
                        If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                            SetDataOrigin(I, ScenarioName)
                        End If
                    End If
                Next I
            End If
        End If
        For I = 61 To 61
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I


        ' Slots 62 to 89 are also skipped for ActionType 3. Each of the following blocks carries
        ' the same guard, and all of them must change together.
        If ActionType <> 3 Then


            'Append the information stored in the PumpListName variable. max length = 64
            'Get the Pump List Name (varchar) Max length = MAX_NAME_LENGTH = 64
            I = 62
            TempStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                           SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            'Append the current scenario data to the pump string.
            PumpTypeConfigString = PumpTypeConfigString & TempStr

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If


            'Append the information stored in the Pump Associated Arc
            'max length = 64
            I = 63
            TempStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                           SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            'Append the current scenario data to the pump string.
            PumpTypeConfigString = PumpTypeConfigString & TempStr

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If


        End If

        If ActionType <> 3 Then
            For I = 64 To 65
                'Obtain the appropriate number of strings from the ScenarioString
                'and Parent String
                GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

                'The CompareDataString routine compares the current data and checks
                'to see if the ScenarioString must be modified or not.  If it is, the
                'routine modifies the string accordingly.
                CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                   CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

                If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(I, ScenarioName)
                End If
            Next I
        End If

        If ActionType <> 3 Then
            For I = 66 To 86
                'Obtain the appropriate number of strings from the ScenarioString
                'and Parent String
                GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

                'The CompareDataString routine compares the current data and checks
                'to see if the ScenarioString must be modified or not.  If it is, the
                'routine modifies the string accordingly.
                CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                   CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

                If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(I, ScenarioName)
                End If
            Next I
        End If

        If ActionType <> 3 Then
            'Get the Emergency Shutdown (Varchar) max length = MAX_NAME_LENGTH = 64
            I = 87
            TempStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                           SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            'Append the current scenario data to the pump string.
            PumpTypeConfigString = PumpTypeConfigString & TempStr

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If

        End If


        If ActionType <> 3 Then
            'Get the Transient Trip (varchar) max length = MAX_NAME_LENGTH = 64
            I = 88
            TempStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                           SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            'Append the current scenario data to the pump string.
            PumpTypeConfigString = PumpTypeConfigString & TempStr

            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If

        End If

        'Now check the new run state greater data.
        If ActionType <> 3 Then

            For I = 89 To 89
                'Obtain the appropriate number of strings from the ScenarioString
                'and Parent String
                GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
                GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

                'The CompareDataString routine compares the current data and checks
                'to see if the ScenarioString must be modified or not.  If it is, the
                'routine modifies the string accordingly.
                CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                   CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)

                If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(I, ScenarioName)
                End If
            Next I
        End If

        For I = 90 To 115
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            If I = 90 Then
                'Added this check when the scenario data was converted from version 2.2 to 2.3
                If ActionType = 3 Then
                    ' For ActionType 3, a parent slot 90 without units takes the scenario's value,
                    ' so the comparison is made against a filled entry rather than a blank one.
                    If Not UnitsExist(ParentTempStr) Then
                        'This is the condition where the parent file entry is blank and
                        'should not be blank.
                        ParentTempStr = TempStr
                    End If
                End If
            End If

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        'Get the Emergency Shutdown (Varchar) max length = MAX_NAME_LENGTH = 64
        I = 116
        TempStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, _
                                       SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
        'Append the current scenario data to the pump string.
        PumpTypeConfigString = PumpTypeConfigString & TempStr

        If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
            SetDataOrigin(I, ScenarioName)
        End If

        For I = 117 To 125
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
                CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I


        'Now obtain data from the Run State Smaller array for the details

        For I = 126 To 136
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        For I = 137 To 138
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        For I = 139 To 147
            'Obtain the appropriate number of strings from the ScenarioString
            'and Parent String
            GetStringData(ScenarioString, IPos, SepType, TempStr, TempNum1, True)
            GetStringData(ParentString, ParentPos, SepType, ParentTempStr, TempNum2, True)

            'The CompareDataString routine compares the current data and checks
            'to see if the ScenarioString must be modified or not.  If it is, the
            'routine modifies the string accordingly.
            CompareDataString(ActionType, PumpTypeConfigString, TempStr, ParentTempStr, _
               CurrentDataSource, JctTypeDataSource, TempNum1, TempNum2, 0)
            If ActionType = 4 And CurrentDataSource = datasourceEnum.datasourceScenario Then
                SetDataOrigin(I, ScenarioName)
            End If
        Next I

        'Return the data from this string and exit
        BuildJctTypeScenarioData = PumpTypeConfigString
        Exit Function

    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        'DESCRIPTION: This method sets the value of the versions array in the
        'scenario object that is holding the data.  It's purpose is to provide the
        'data to the details window.

        'PASSED VARIABLES:

        'SlotNumber[in, ByRef], a numeric constant, is the slot number in the
        '   variable data that is being examined.
        'ScenarioName[in, ByRef] is a string with the scenario name.

        'RETURNED VARIABLES: None

        'CALLED BY: BuildJunctionScenarioData in JunctScenario.bas

        If EXE_Mode Then
            On Error Resume Next
        End If
        'Not currently used in version II.
        Exit Sub

    End Sub
    ''' <summary>
    ''' Sets the three control flags from mvarControlType, then refreshes the density-dependent
    ''' values. While LoadFlag is set, nothing changes, including the density update.
    ''' </summary>
    Private Sub UpdateControlSettings()
        'DESCRIPTION: This update occurs when the pump control type is changed
        'or the junction is control destructively.

        'ADDITIONAL COMMENTS: If the pump control type is changed but the
        'LoadFlag is true the new pump control type is not checked.

        'CALLED BY: ControlType property let function

        'PASSED VARIABLES: None.

        'RETURNED VARIABLES: None

        'Update settings for the new control type
        If LoadFlag = True Then
            'Don't update the pump control options header until after
            'loading up the variable arrays.
            Exit Sub
        End If

        With Me
            ' A control type that matches no case leaves all three flags and IsPumpControlling
            ' unchanged.
            Select Case mvarControlType
                Case PumpControlType.ctrlNone

                    mvarIsControlFlowPump = False
                    mvarIsControlDischargePressurePump = False
                    mvarIsControlSuctionPressurePump = False
                    .IsPumpControlling = False

                ' Combined types follow their first-named quantity. Discharge pressure and flow
                ' sets only the discharge pressure flag.
                Case PumpControlType.ctrlDischargePress, PumpControlType.ctrlDischargePressAndFlow

                    mvarIsControlFlowPump = False
                    mvarIsControlDischargePressurePump = True
                    mvarIsControlSuctionPressurePump = False
                    ' IsPumpControlling is set only when ControlIfExceeded is 0. Otherwise its
                    ' previous value is kept rather than cleared. The suction case below behaves
                    ' the same way.
                    If .ControlIfExceeded = 0 Then
                        .IsPumpControlling = True
                    End If

                Case PumpControlType.ctrlFlow, PumpControlType.ctrlFlowAndDischargePress

                    mvarIsControlFlowPump = True
                    mvarIsControlDischargePressurePump = False
                    mvarIsControlSuctionPressurePump = False
                    ' Flow control always marks the pump as controlling, regardless of
                    ' ControlIfExceeded.
                    .IsPumpControlling = True

                Case PumpControlType.ctrlSuctionPress, PumpControlType.ctrlSuctionPressAndFlow

                    mvarIsControlFlowPump = False
                    mvarIsControlDischargePressurePump = False
                    mvarIsControlSuctionPressurePump = True
                    If .ControlIfExceeded = 0 Then
                        .IsPumpControlling = True
                    End If

            End Select

            .UpdateDensityDependentValues()
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the chosen config has either more than one valid raw efficiency point or
    ''' polynomial constants accepted by PolyDataExists. A CheckConfigNum below 1 uses
    ''' CurrentConfig. A config number of 0 or less gives False.
    ''' </summary>
    Public Function EfficiencyDataExists(Optional ByVal CheckConfigNum As Integer = 0) As Boolean
        'DESCRIPTION:   Determine if a valid polynomial or valid raw data exists for calculating
        '               the pump efficiency.

        'PASSED VARIABLES:
        'CheckConfigNum

        'RETURNED VARIABLES:
        'Boolean value:
        '0 - invalid polynomial coefficients and invalid or no raw data exists.
        '1 - either a valid polynomial or valid raw data exists.

        'CALLS:  PolyDataExists

        Dim EffCurveFitConst(4) As Single
        Dim NumEffCurveFitConsts, I As Integer
        Dim RawDataFileName As String
        Dim RawDataKey As Integer
        Dim CurrentConfigNum As Integer
        Dim RawDataExists, CoeffExists As Boolean

        'Determine which configuration to check.
        If CheckConfigNum < 1 Then
            CurrentConfigNum = CurrentConfig
        Else
            CurrentConfigNum = CheckConfigNum
        End If

        'Determine if the raw data exists if selected...
        RawDataExists = False
        If CurrentConfigNum > 0 Then
            If PumpConfig(CurrentConfigNum).CurveFitType = 2 Then
                RawDataExists = True
                RawDataFileName = PumpConfig(CurrentConfigNum).RawDataFileName
                RawDataKey = RawDataManager.GetDataSetIndex(RawDataFileName)
            End If
        End If

        'Determine if the coeffeients exist....
        CoeffExists = False

        If CurrentConfigNum > 0 Then
            With PumpConfig(CurrentConfigNum)
                'Get the efficiency constants.
                If .EffCurveFitType = 2 Then
                    RawDataKey = RawDataManager.GetDataSetIndex(.RawDataFileName)
                    If Not RawDataManager.Item(RawDataKey) Is Nothing Then
                        ' Raw efficiency data needs at least two valid points at index 3 of the
                        ' data set.
                        If RawDataManager(RawDataKey).NumValidYDataPoints(3) > 1 Then
                            CoeffExists = True
                        End If
                    End If
                Else
                    NumEffCurveFitConsts = .NumEffCurveFitConsts
                    ' EffCurveFitConst holds indices 0 to 4, so at most five constants can be
                    ' copied. A larger count raises an index error.
                    For I = 0 To NumEffCurveFitConsts - 1
                        EffCurveFitConst(I) = .EffCurveFitConstant(I)
                    Next I
                    CoeffExists = PolyDataExists(NumEffCurveFitConsts, EffCurveFitConst)
                End If
            End With
        End If

        EfficiencyDataExists = CoeffExists

        Exit Function

    End Function

    ''' <summary>
    ''' Registers JctNumber as a user of the named data set under the current scenario. An empty key
    ''' does nothing. If the reference cannot be added (status 0), the caller's key is replaced with
    ''' "None" through the ByRef argument.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)
        'DESCRIPTION:   This procedure is called any time the rawdata file name
        '               description is being set.

        'PASSED VARIABLES:
        'RawDataKey is the pump curve name as a string
        'JctNumber is the junction number.

        'RETURNED VARIABLES: None.

        'CALLS:     CRawDataManager.AddRawDataReference

        'ADDITIONAL COMMENTS:  Generic function used by the input screen and
        'when changing the network connectivity.  The arguments determine
        'the type of processing.

        Dim TempStatus As Integer

        If EXE_Mode Then
            On Error Resume Next
        End If

        If EmptyString(RawDataKey) Then Exit Sub

        'Add a junction reference to the new dataset.
        With RawDataManager
            TempStatus = .AddRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber, 1)
            If TempStatus = 0 Then
                RawDataKey = "None"
            End If
        End With
        Exit Sub

    End Sub

    ''' <summary>
    ''' Moves each config's data-set reference from OldNumber to NewNumber under the current
    ''' scenario. The old reference is removed before the new one is added. Configs without a file
    ''' name are skipped.
    ''' </summary>
    Public Sub UpdateRawDataLink(ByRef OldNumber As Integer, ByRef NewNumber As Integer)
        'This method changes the old junction number for the pump to the new
        'number and also updates the raw data manager object.

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim J, T As Integer

        For J = 1 To mvarNumConfigs

            With mvarPumpConfig(J)

                If Not EmptyString(.RawDataFileName) Then
                    'Update the old link then add the new link.
                    RawDataManager.RemoveRawDataReference(.RawDataFileName, OldNumber, ScenarioMgr.CurrentNumber)
                    T = RawDataManager.AddRawDataReference(.RawDataFileName, NewNumber, ScenarioMgr.CurrentNumber, 1)
                End If

            End With
        Next J

        Exit Sub

    End Sub

    ''' <summary>
    ''' Index is 1-based. Values outside 1 to mvarNumConstraints are ignored without error, and
    ''' names are not checked for duplicates.
    ''' </summary>
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        'DESCRIPTION:
        'This procedure will rename any constraint.
        'Use index as a constraint array position.

        'ADDITIONAL COMMENTS:   Don't modify the name of a constraint which is
        '                       being used by another program function.

        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If

        Exit Sub
    End Sub

    Public Sub CopyOptimizationData(ByRef OtherPump As CJctPump)
        'DESCRIPTION: Copy optimization information for the pump

        'REQUIRED INPUT VARIABLES:
        'OtherPump - pump object with optimization data.

        Dim I, NumConstraints As Integer
        Dim CheckConstraint As String

        'mvarOptimizeFlag
        'PumpListName
        'LinkData
        'Constraints.

        If EXE_Mode Then
            On Error Resume Next
        End If

        With OtherPump
            mvarOptimizeFlag = .OptimizeFlag
            PumpListName = .PumpListName

            LinkData = .LinkData

            'Constraints
            ClearConstraints()
            NumConstraints = .NumConstraints
            For I = 1 To NumConstraints
                CheckConstraint = .ConstraintName(I)
                AddConstraint(CheckConstraint)
            Next I
        End With
        Exit Sub

    End Sub
End Class
