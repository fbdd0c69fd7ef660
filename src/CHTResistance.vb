Option Compare Text

' One heat transfer layer of a pipe (CPipe.HTResistance(1 to 6): inner convection, wall,
' three insulation layers, outer convection): whether it applies, its thickness and
' conductivity (a value or from a material database), its convection coefficient and area ratio.
Friend Class CHTResistance

    Public ResistanceType As Integer
    Public Applied As Integer               ' 0 not applied, else applied (-1)
    Public InternalResistanceFlag As Integer ' -1 the layer lies inside the pipe wall
    Public Thickness As Single
    Public ThicknessUnits As String
    Public Conductivity As Single
    Public ConductivitySourceType As Integer ' 0 a value, 1 the material database
    Public ConductivitySourceName As String
    Public ConvectionCoeff As Single
    Public HTAreaRatio As Single
    ' The database values the solver uses
    Public SolverThickness As Single
    Public SolverThicknessUnits As String
    Public SolverConductivitySourceName As String

    Public Sub New()
        ThicknessUnits = "None"
        ConductivitySourceName = ""
        HTAreaRatio = 1
        SolverThicknessUnits = ""
        SolverConductivitySourceName = ""
    End Sub

    ' The layer's thickness in feet, as entered or as the solver takes it from the database.
    Public ReadOnly Property HTResistance(ByVal diaChangeType As diaChangeEnum) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    If UnitsExist(SolverThicknessUnits) Then Return SolverThickness * Convert_To_Feet(SolverThicknessUnits)
            End Select
            If UnitsExist(ThicknessUnits) Then Return Thickness * Convert_To_Feet(ThicknessUnits)
            Return 0
        End Get
    End Property

    ' A layer in use needs a thickness (walls and insulation) or a convection coefficient.
    Public ReadOnly Property IsHTResistanceDefined() As Boolean
        Get
            If Applied = 0 Then Return True
            Select Case ResistanceType
                Case 1, 6
                    Return ConvectionCoeff > 0 Or ConductivitySourceType = 1
                Case Else
                    Return Thickness > 0 And (Conductivity > 0 Or ConductivitySourceType = 1)
            End Select
        End Get
    End Property

    Public Sub CopyMeFrom(ByRef Other As CHTResistance)
        If Other Is Nothing Then Exit Sub
        ResistanceType = Other.ResistanceType
        Applied = Other.Applied
        InternalResistanceFlag = Other.InternalResistanceFlag
        Thickness = Other.Thickness
        ThicknessUnits = Other.ThicknessUnits
        Conductivity = Other.Conductivity
        ConductivitySourceType = Other.ConductivitySourceType
        ConductivitySourceName = Other.ConductivitySourceName
        ConvectionCoeff = Other.ConvectionCoeff
        HTAreaRatio = Other.HTAreaRatio
        SolverThickness = Other.SolverThickness
        SolverThicknessUnits = Other.SolverThicknessUnits
        SolverConductivitySourceName = Other.SolverConductivitySourceName
    End Sub

    ' The pipe line's fields: type, applied, internal, thickness, units, conductivity, source
    ' type and name, convection coefficient, area ratio.
    Public Function BuildData() As String
        Return CDecimalWrite(ToSTR(ResistanceType)) & "," & CDecimalWrite(ToSTR(Applied)) & "," & CDecimalWrite(ToSTR(InternalResistanceFlag)) _
            & "," & CDecimalWrite(ToSTR(Thickness)) & "," & Trim(ThicknessUnits) & "," & CDecimalWrite(ToSTR(Conductivity)) _
            & "," & CDecimalWrite(ToSTR(ConductivitySourceType)) & "," & RemoveFluidComma(ConductivitySourceName, "", True) _
            & "," & CDecimalWrite(ToSTR(ConvectionCoeff)) & "," & CDecimalWrite(ToSTR(HTAreaRatio))
    End Function

    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, Optional ByVal OrigFileAppNum As Integer = 0, Optional ByVal OrigFileVer As Single = 0)
        Dim ErrFlag As Integer
        Dim Sep As Integer = 0
        Dim Str As String = ""
        Call GetIntegerData(DataString, IPos, Sep, ResistanceType, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, Applied, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, InternalResistanceFlag, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, Thickness, ErrFlag)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        ThicknessUnits = Str
        Call GetSingleData(DataString, IPos, Sep, Conductivity, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, ConductivitySourceType, ErrFlag)
        Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
        ConductivitySourceName = AddFluidComma(Str, True)
        Call GetSingleData(DataString, IPos, Sep, ConvectionCoeff, ErrFlag)
        Call GetSingleData(DataString, IPos, Sep, HTAreaRatio, ErrFlag)
    End Sub

End Class
