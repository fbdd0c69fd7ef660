Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x10060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x10060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x10070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x10070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x10080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x10080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1090() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1090", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1100() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1100", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11090() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11090", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1110() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1110", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11100() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11100", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11110() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11110", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11120() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11120", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11130() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11130", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11140() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11140", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11150() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11150", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11160() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11160", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11170() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11170", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11180() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11180", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11190() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11190", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1120() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1120", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11200() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11200", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x11210() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x11210", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1130() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1130", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1140() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1140", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1150() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1150", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1160() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1160", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1170() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1170", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1180() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1180", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1190() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1190", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1200() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1200", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x12010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x12010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x12020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x12020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x12030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x12030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x12040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x12040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x12050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x12050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1210() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1210", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1220() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1220", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1230() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1230", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x1240() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x1240", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x13010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x13010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x13020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x13020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x13030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x13030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x13040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x13040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x13050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x13050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x14060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x14060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x15080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x15080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x16090() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x16090", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17010() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17010", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17020() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17020", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17030() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17030", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17040() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17040", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17050() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17050", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17060() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17060", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17070() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17070", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17080() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17080", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17090() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17090", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17100() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17100", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17110() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17110", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17120() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17120", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17130() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17130", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17140() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17140", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17150() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17150", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17160() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17160", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17170() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17170", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17180() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17180", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17190() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17190", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17200() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17200", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17210() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17210", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17220() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17220", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17230() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17230", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17240() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17240", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查找类似 (图标) 的 System.Drawing.Icon 类型的本地化资源。
        '''</summary>
        Friend ReadOnly Property x17250() As System.Drawing.Icon
            Get
                Dim objectValue As Object = Global.CodeBase.My.Resources.ResourceManager.GetObject("x17250", resourceCulture)
                Return CType(objectValue,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
