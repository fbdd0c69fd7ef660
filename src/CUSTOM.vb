Option Compare Text
Option Strict Off
Option Explicit On

' The fluid database of the model (COMPDATA.CustomFluidObj): setting a fluid up from it by name,
' adding to it, and whether a fluid carries the data heat transfer needs.
Module CUSTOM

    ''' <summary>
    ''' Fills FluidObj with the database fluid FluidName, its curves read in; FoundAt is its index
    ''' in the database, 0 when there is none (FluidObj is then left as it was). KeepAlias other
    ''' than 0 keeps FluidObj's own alias.
    ''' </summary>
    Public Sub SetUpCustomFluidData(ByVal FluidName As String, ByRef FluidObj As CFluid, ByVal KeepAlias As Integer, ByRef FoundAt As Integer)
        Dim ErrFlag As Integer

        FoundAt = GetCustomFluidIndex(FluidName)
        If FoundAt = 0 Or FluidObj Is Nothing Then Exit Sub
        Try
            COMPDATA.CustomFluidObj(FoundAt).SetUpCustomData(ErrFlag)
        Catch ex As Exception
        End Try
        FluidObj.CopyMeFromFluidData(COMPDATA.CustomFluidObj(FoundAt), KeepAlias <> 0)
        ' A fluid set up by name is a database fluid.
        If FluidObj.FluidType < 1 Then FluidObj.FluidType = 1
    End Sub

    ''' <summary>
    ''' 1 when the fluid has specific heat and thermal conductivity data, so heat transfer can
    ''' be calculated with it; 0 when not.
    ''' </summary>
    Public Function HTModel(ByVal FluidObj As CCustomFluid) As Integer
        Dim i As Integer
        Dim HeatGiven As Boolean
        Dim ConductivityGiven As Boolean

        If FluidObj Is Nothing Then Return 0
        With FluidObj
            ' A property is given by an equation or by a curve with a coefficient other than 0.
            HeatGiven = Len(Trim(.SpecificHeatEquation)) > 0 And .SpecificHeatEquation <> "None"
            ConductivityGiven = Len(Trim(.ThermalConductivityEquation)) > 0 And .ThermalConductivityEquation <> "None"
            For i = 0 To 4
                If .SpecificHeatConstant(i) <> 0 Then HeatGiven = True
                If .ThermalConductivityConstant(i) <> 0 Then ConductivityGiven = True
            Next i
        End With
        If HeatGiven And ConductivityGiven Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Adds a fluid at the end of the fluid database.
    ''' </summary>
    Public Sub AddCustomFluid(ByVal NewFluidObj As CFluid)
        COMPDATA.NumCustomFluids = COMPDATA.NumCustomFluids + 1
        ReDim Preserve COMPDATA.CustomFluidObj(COMPDATA.NumCustomFluids)
        COMPDATA.CustomFluidObj(COMPDATA.NumCustomFluids) = NewFluidObj
    End Sub

End Module
