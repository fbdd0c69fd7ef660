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

    '--- The valve kinds whose state GetJctState/PutJctState keep: the valve and the control
    '--- valve (the junction kinds with a ValveState); this program has no critical-flow or
    '--- Joule-Thomson valve junction, so those two match no JctType.
    Private Const JctValveManual As Integer = JunctionTypeEnum.VALVE
    Private Const JctValveControlWValve As Integer = JunctionTypeEnum.CONTROL_VALVE
    Private Const JctValveCritFlow As Integer = -1
    Private Const JctJTValveControlWValve As Integer = -2

    ''' <summary>
    ''' True for a branch junction.
    ''' </summary>
    Public ReadOnly Property ISBRANCH() As Boolean
        Get
            Return JctType = jctBranch
        End Get
    End Property

End Class
