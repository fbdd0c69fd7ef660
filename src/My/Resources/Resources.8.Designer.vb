Option Compare Text
Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Module Resources

        Friend ReadOnly Property ix22010p() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ix22010p", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ix23010p() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ix23010p", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ix24010p() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ix24010p", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ix25010p() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ix25010p", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Junction_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Junction_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Media_Controls_Pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Media_Controls_Pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Media_Controls_Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Media_Controls_Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveItem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveItem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_AFTMaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_AFTMaterial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_AFTSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_AFTSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_AFTType() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_AFTType", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_ExternalMaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_ExternalMaterial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_ExternalSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_ExternalSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_ExternalType() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_ExternalType", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_LocalMaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_LocalMaterial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_LocalSize() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_LocalSize", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_LocalType() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_LocalType", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MTL_MasterMaterial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MTL_MasterMaterial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocCost() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocCost", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocCostReport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocCostReport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocForce32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocForce32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocForces16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocForces16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocHEX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocHEX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocHEX32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocHEX32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocHEXTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocHEXTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocJct32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocJct32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocJctOutput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocJctOutput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocJctTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocJctTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPipeHT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPipeHT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPipeOpt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPipeOpt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPipeOutput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPipeOutput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPipeTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPipeTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPumps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPumps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPumps32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPumps32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocPumpTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocPumpTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocRes32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocRes32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocReservoirs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocReservoirs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocReservoirTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocReservoirTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocSlurryOutput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocSlurryOutput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocSlurryTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocSlurryTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocTank32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocTank32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocTankOutput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocTankOutput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocTankTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocTankTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocValve32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocValve32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocValves() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocValves", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ocValveTrans() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ocValveTrans", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_EnergyCost() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_EnergyCost", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_Junction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_Junction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_Junction_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_Junction_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_LinkedPipes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_LinkedPipes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_Pipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_Pipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OptSumry_PipeCost() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptSumry_PipeCost", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OrangeArrow_fwdw_21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OrangeArrow_fwdw_21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pipe_Slope_Angle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pipe_Slope_Angle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pipe_vertical_B() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pipe_vertical_B", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property point() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("point", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Promote() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Promote", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PSIM_Banner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PSIM_Banner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PSIM_SplashScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PSIM_SplashScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PSIM2ico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PSIM2ico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PSIM2ico1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PSIM2ico1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PSIM2png() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PSIM2png", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PSM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PSM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort__LiftCheckType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort__LiftCheckType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_AngleValveType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_AngleValveType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_AngleValveType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_AngleValveType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_AngleValveType3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_AngleValveType3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_BallValve() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_BallValve", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_GateValveType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_GateValveType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_GateValveType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_GateValveType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_GlobeValveType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_GlobeValveType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_GlobeValveType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_GlobeValveType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_LiftCheckType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_LiftCheckType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_PlugType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_PlugType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Redport_PlugType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Redport_PlugType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_PlugType3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_PlugType3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RedPort_StopCheckType6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RedPort_StopCheckType6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RenumberJunction() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenumberJunction", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RenumberPipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenumberPipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Replace() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Replace", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveAs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveAs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Section_pipes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Section_pipes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Shortcut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Shortcut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Small_Dot_Grey_fwdw_09() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Small_Dot_Grey_fwdw_09", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SurgeTank_CheckValve() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_CheckValve", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SurgeTank_CheckValve_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_CheckValve_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SurgeTank_DetailView_NoConnectorPipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_DetailView_NoConnectorPipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
