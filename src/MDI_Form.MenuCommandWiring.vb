' On load, the form applies the shared fonts, binds the search helper to its user control, routes
' the Click of every command in C1CommandHolder1 to the single Command_Click method, and gives
' each global-junction toolbar command a UserData value: -1, 0, or one JunctionTypeEnum member.
' Because all commands share one click handler, that UserData value is what tells these commands
' apart.
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    Private Sub MDIMenusTools_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CommonControls.SetFonts(Me)

        ' Search gets its UI control here, before any command can be clicked.
        Search.Control = SearchUC

        ' The loop covers every command in the holder, so a command added to C1CommandHolder1 also
        ' goes to Command_Click without any extra wiring.
        For Each item As C1.Win.C1Command.C1Command In C1CommandHolder1.Commands
            AddHandler item.Click, AddressOf Command_Click
        Next

        'GLOBAL JUNCTION
        TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT.UserData = -1
        ' The common button gets 0, and the current-edit button just above it gets -1.
        TB_EDIT_GLOBALJCTCOMMON.UserData = 0
        TB_EDIT_GLOBALJCTAREA_CHANGE.UserData = JunctionTypeEnum.AREA_CHANGE
        TB_EDIT_GLOBALJCTBRANCH.UserData = JunctionTypeEnum.BRANCH
        TB_EDIT_GLOBALJCTCHECK_VALVE.UserData = JunctionTypeEnum.CHECK_VALVE
        TB_EDIT_GLOBALJCTCONTROL_VALVE.UserData = JunctionTypeEnum.CONTROL_VALVE
        TB_EDIT_GLOBALJCTDEAD_END.UserData = JunctionTypeEnum.DEAD_END
        TB_EDIT_GLOBALJCTELBOW.UserData = JunctionTypeEnum.ELBOW
        TB_EDIT_GLOBALJCTFLOW_KNOWN.UserData = JunctionTypeEnum.FLOW_KNOWN
        TB_EDIT_GLOBALJCTGENCOMP.UserData = JunctionTypeEnum.GENCOMP
        TB_EDIT_GLOBALJCTHEAT_EXCH.UserData = JunctionTypeEnum.HEAT_EXCH
        TB_EDIT_GLOBALJCTJET_PUMP.UserData = JunctionTypeEnum.JET_PUMP
        TB_EDIT_GLOBALJCTORIFICE.UserData = JunctionTypeEnum.ORIFICE
        TB_EDIT_GLOBALJCTPRESSURE_KNOWN.UserData = JunctionTypeEnum.PRESSURE_KNOWN
        TB_EDIT_GLOBALJCTPUMP.UserData = JunctionTypeEnum.PUMP
        TB_EDIT_GLOBALJCTRELIEF_VALVE.UserData = JunctionTypeEnum.RELIEF_VALVE
        ' The Reservoir button carries JunctionTypeEnum.TANK, so it does not follow the
        ' name-to-enum pattern of the other buttons.
        TB_EDIT_GLOBALJCTRESERVOIR.UserData = JunctionTypeEnum.TANK
        TB_EDIT_GLOBALJCTSCREEN_LOSS.UserData = JunctionTypeEnum.SCREEN_LOSS
        TB_EDIT_GLOBALJCTSPRAY.UserData = JunctionTypeEnum.SPRAY
        TB_EDIT_GLOBALJCTTEE_AND_WYE.UserData = JunctionTypeEnum.TEE_AND_WYE
        TB_EDIT_GLOBALJCTTHREEWAY_VALVE.UserData = JunctionTypeEnum.THREE_WAY_VALVE
        TB_EDIT_GLOBALJCTTURBINE.UserData = JunctionTypeEnum.TURBINE
        TB_EDIT_GLOBALJCTVALVE.UserData = JunctionTypeEnum.VALVE
        TB_EDIT_GLOBALJCTVENTURI.UserData = JunctionTypeEnum.VENTURI
        TB_EDIT_GLOBALJCTVOLUME_BALANCE.UserData = JunctionTypeEnum.VOLUME_BALANCE
        TB_EDIT_GLOBALJCTGAS_ACCUMULATOR.UserData = JunctionTypeEnum.GAS_ACCUMULATOR
        TB_EDIT_GLOBALJCTLIQUID_ACCUMULATOR.UserData = JunctionTypeEnum.LIQUID_ACCUMULATOR
        ' The separator button uses the SEPARATOR_JCT member.
        TB_EDIT_GLOBALJCTSEPARATOR.UserData = JunctionTypeEnum.SEPARATOR_JCT
        TB_EDIT_GLOBALJCTSURGE_TANK.UserData = JunctionTypeEnum.SURGE_TANK
        TB_EDIT_GLOBALJCTVACUUM_VALVE.UserData = JunctionTypeEnum.VACUUM_VALVE
        TB_EDIT_GLOBALJCTWEIR.UserData = JunctionTypeEnum.WEIR
    End Sub

End Class
