Option Compare Text

Friend Class COutputParam
    Public ID As Integer
    Public ObjType As Integer
    Public AppDefault As Integer
    Public CanBeSorted As Boolean
    Public InputType As Boolean
    Public TextOnlyOutput As Boolean
    Public OutputGroup As Integer
    Public JctType As Integer
    Public ArchiveTransient As OUTPUT.archivelevelEnum
    Public SpecialOptions As Integer
    Public OutputCtrlName As String
    Public VRText As String
    Public Description As String
    Public OutputCtrlNameENGLISH As String
    Public HeaderTextENGLISH As String
    Public VRTextENGLISH As String
    Public DescriptionTextENGLISH As String
    Public UsesUnits As Boolean
    'SHOULD BE INDEX INTO A UNITS TYPE, 0 FOR NONE
    Public UnitType As Integer
    ' 0 For normal output
    ' 1 For red color coded results (overload)
    Public DisplayStatus As Integer
    'current selected status
    Public Selected As Boolean

    'Should not access this field directly - this field is NOT stored 
    'in the database, instead the header is built on request with either
    'the appropriate units (English, SI, SI2), or no units, all depending
    'on the user's selection.

    Private mvarHeaderText As String
    ''' <summary>
    ''' Builds the header on request from the stored text. With units, header "Flow" and units
    ''' "kg/s" give "Flow", a line break, then "(kg/s)"; otherwise the bare stored text comes
    ''' back.
    ''' </summary>
    Public Function HeaderText(ByRef LocalUnits As String) As String
        ' In EXE_Mode a failing step is skipped and whatever was assigned so far is returned.
        If EXE_Mode Then On Error Resume Next

        If UnitsExist(LocalUnits) Then
            HeaderText = mvarHeaderText & vbCrLf & "(" & LocalUnits & ")"
        Else
            HeaderText = mvarHeaderText
        End If
    End Function

    ''' <summary>
    ''' Stores the header without units; units are appended only when a header is read.
    ''' </summary>
    Public Sub SetHeaderText(ByRef vdata As String)
        mvarHeaderText = vdata
    End Sub

    Public ReadOnly Property HeaderNoUnits() As String
        Get
            HeaderNoUnits = mvarHeaderText
        End Get
    End Property
    ''' <summary>
    ''' Default property, so obj("kg/s") returns this form, with an empty line between header
    ''' and units.
    ''' </summary>
    Default Public ReadOnly Property HeaderText2LineFeeds(ByVal LocalUnits As String) As String
        Get
            If EXE_Mode Then On Error Resume Next


            If UnitsExist(LocalUnits) Then
                HeaderText2LineFeeds = mvarHeaderText & vbCrLf & vbCrLf & "(" & LocalUnits & ")"
            Else
                HeaderText2LineFeeds = mvarHeaderText
            End If
        End Get
    End Property

    ''' <summary>
    ''' Always at least two lines, since the break between the halves is added even without
    ''' units; units go on a third line.
    ''' </summary>
    Public ReadOnly Property HeaderText3Lines(ByVal LocalUnits As String) As String
        Get
            If EXE_Mode Then On Error Resume Next


            Dim top As String
            Dim bottom As String
            SplitTextInTwo(mvarHeaderText, top, bottom)

            If UnitsExist(LocalUnits) Then
                HeaderText3Lines = top & vbCrLf & bottom & vbCrLf & "(" & LocalUnits & ")"
            Else
                HeaderText3Lines = top & vbCrLf & bottom
            End If

        End Get
    End Property

    Public Sub New()

    End Sub

End Class
