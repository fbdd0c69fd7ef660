Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDH_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDH_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDH_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDH_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDP_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDP_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDP_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDP_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDP_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDP_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqDP_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqDP_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqEFF_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqEFF_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqEFF_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqEFF_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqK_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqK_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqK_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqK_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqK_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqK_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqK_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqK_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqK_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqK_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqMu_s() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqMu_s", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqMU_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqMU_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSH_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSH_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSH_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSH_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSH_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSH_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSHR_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSHR_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSP_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSP_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSP_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSP_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSP_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSP_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqNPSPR_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqNPSPR_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqPOWER_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqPOWER_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqPOWER_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqPOWER_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqPV_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqPV_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqQR_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqQR_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqQR_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqQR_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqRHO_S() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqRHO_S", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqRHO_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqRHO_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_CV_H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_CV_H", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_CV_P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_CV_P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DH_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DH_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DH_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DH_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DH_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DH_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DH_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DH_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DP_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DP_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DP_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DP_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DP_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DP_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_DP_V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_DP_V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_EFF_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_EFF_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_EFF_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_EFF_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_NPSH_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_NPSH_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_NPSH_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_NPSH_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_NPSP_M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_NPSP_M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eqXY_NPSP_Q() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eqXY_NPSP_Q", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_AC_CONTR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_AC_CONTR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_AC_CONTRTOPIPE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_AC_CONTRTOPIPE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_AC_EXPAN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_AC_EXPAN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_AC_EXPANTOPIPE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_AC_EXPANTOPIPE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_BENDS_MITRE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_BENDS_MITRE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_BENDS_SMOOTH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_BENDS_SMOOTH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_BENDS_STANDARD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_BENDS_STANDARD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_CHKVALVE_LIFT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_CHKVALVE_LIFT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_CHKVALVE_STOPCHK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_CHKVALVE_STOPCHK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_CHKVALVE_SWING() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_CHKVALVE_SWING", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_CHKVALVE_TILTINGDISC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_CHKVALVE_TILTINGDISC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_ENTRANCE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_ENTRANCE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_EXIT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_EXIT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_ORIFICE_LONG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_ORIFICE_LONG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_ORIFICE_SHORT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_ORIFICE_SHORT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_BRANCHTEE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_BRANCHTEE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_FLOMETER_DALLTUBE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_FLOMETER_DALLTUBE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_FLOMETER_NOZZLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_FLOMETER_NOZZLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_FLOMETER_ORIFICE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_FLOMETER_ORIFICE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_FLOMETER_VENTURI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_FLOMETER_VENTURI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_HONEYCOMB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_HONEYCOMB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_SCREEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_SCREEN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_OTHER_THRUTEE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_OTHER_THRUTEE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_ANGLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_ANGLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_BALL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_BALL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_BUTTERFLY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_BUTTERFLY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_CYLINDRICAL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_CYLINDRICAL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_GATE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_GATE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_GLOBE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_GLOBE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_PLUG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_PLUG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_POPPET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_POPPET", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fADDLOSS_VALVE_THREEWAY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fADDLOSS_VALVE_THREEWAY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromDatum_PipeDepth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteClosed_LiquidLevelFromDatum_PipeDepth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromDatum_PipeElevation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteClosed_LiquidLevelFromDatum_PipeElevation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromTankBottom_PipeDepth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteClosed_LiquidLevelFromTankBottom_PipeDepth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteClosed_LiquidLevelFromTankBottom_PipeElevation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteClosed_LiquidLevelFromTankBottom_PipeElevation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteClosed_VariableArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteClosed_VariableArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromDatum_PipeDepth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteOpen_LiquidLevelFromDatum_PipeDepth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FiniteOpen_LiquidLevelFromDatum_PipeElevation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FiniteOpen_LiquidLevelFromDatum_PipeElevation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
