Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x18010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x18010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x18020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x18020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x19010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x19010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x19020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x19020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20080() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20080", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x20090() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x20090", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2080() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2080", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2090() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2090", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2100() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2100", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x21060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x21060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2110() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2110", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2120() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2120", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2130() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2130", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2140() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2140", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2150() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2150", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2160() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2160", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2170() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2170", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2180() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2180", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2190() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2190", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2200() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2200", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x22070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x22070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2210() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2210", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2220() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2220", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2230() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2230", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x23010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x23010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x23020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x23020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x23030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x23030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x24060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x24060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25080() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25080", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25090() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25090", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x2510() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x2510", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x25100() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x25100", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x26010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x26010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27080() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27080", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27090() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27090", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x27100() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x27100", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x28010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x28010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3010", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3020", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3030", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3040", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3050", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3060() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3060", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3070() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3070", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3080() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3080", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3090() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3090", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3100() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3100", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3110() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3110", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3120() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3120", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3130() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3130", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3140() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3140", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3150() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3150", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3160() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3160", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3170() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3170", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3180() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3180", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3190() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3190", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3200() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3200", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3210() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3210", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3220() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3220", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3230() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3230", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3240() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3240", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property x3250() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x3250", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
