Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctCommon

    '--- The junction types JctType holds (JunctionTypeEnum), by the names the junction code uses.
    '--- Within the junction they stand before the per-type junction lists of GlobalMod.
    Private Const jctBranch As Integer = JunctionTypeEnum.BRANCH
    Private Const jctTank As Integer = JunctionTypeEnum.TANK
    Private Const jctPressureKnown As Integer = JunctionTypeEnum.PRESSURE_KNOWN
    Private Const jctElbow As Integer = JunctionTypeEnum.ELBOW
    Private Const jctAreaChange As Integer = JunctionTypeEnum.AREA_CHANGE
    Private Const jctTeeWye As Integer = JunctionTypeEnum.TEE_WYE
    Private Const jctOrifice As Integer = JunctionTypeEnum.ORIFICE
    Private Const jctControlValve As Integer = JunctionTypeEnum.CONTROL_VALVE
    Private Const jctValve As Integer = JunctionTypeEnum.VALVE
    Private Const jctSpray As Integer = JunctionTypeEnum.SPRAY
    Private Const jctHeatExch As Integer = JunctionTypeEnum.HEAT_EXCH
    Private Const jctFlowKnown As Integer = JunctionTypeEnum.FLOW_KNOWN
    Private Const jctPump As Integer = JunctionTypeEnum.Pump
    Private Const jctGenComp As Integer = JunctionTypeEnum.GENCOMP
    Private Const jctThreeWayValve As Integer = JunctionTypeEnum.THREEWAY_VALVE

    '--- The valve kinds whose state GetJctState/PutJctState keep (8, 9, 10, 21)
    Private Const JctValveManual As Integer = 8
    Private Const JctValveControlWValve As Integer = 9
    Private Const JctValveCritFlow As Integer = 10
    Private Const JctJTValveControlWValve As Integer = 21

    ''' <summary>
    ''' True for a branch junction.
    ''' </summary>
    Public ReadOnly Property ISBRANCH() As Boolean
        Get
            Return JctType = jctBranch
        End Get
    End Property

End Class
