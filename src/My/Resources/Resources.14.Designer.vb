Option Compare Text
Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module Resources
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9230() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9230", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9240() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9240", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9250() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9250", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9260() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9260", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9270() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9270", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9280() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9280", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9290() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9290", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9300() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9300", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9310() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9310", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x9320() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x9320", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z10010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z10010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z10050() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z10050", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z10070() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z10070", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z1010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z1010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z1080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z1080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z1090() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z1090", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z11010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z11010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z11040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z11040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z11120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z11120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z11180() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z11180", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z1120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z1120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z12010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z12010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z12040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z12040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z13010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z13010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z13040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z13040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z14010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z14010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z14040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z14040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z14060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z14060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z15010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z15010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z16010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z16010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z16060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z16060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z16080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z16080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17090() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17090", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17110() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17110", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17130() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17130", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17160() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17160", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z17240() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z17240", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z18010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z18010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z19010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z19010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z20010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z20010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z20040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z20040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z20060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z20060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z21010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z21010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z21040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z21040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z21050() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z21050", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z21060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z21060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2110() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2110", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2160() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2160", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2180() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2180", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z22010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z22010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z23010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z23010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z24010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z24010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z25010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z25010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z2510() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z2510", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z26010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z26010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z27010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z27010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28030() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28030", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28050() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28050", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z28060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z28060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29030() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29030", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29050() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29050", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z29070() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z29070", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3030() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3030", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3050() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3050", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z3060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z3060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z4010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z4010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z4020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z4020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z4030() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z4030", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z5010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z5010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z5060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z5060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z5080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z5080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z6010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z6010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z6040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z6040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z6060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z6060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z6120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z6120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z7010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z7010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z7040() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z7040", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z7060() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z7060", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z8010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z8010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9010() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9010", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9110() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9110", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9150() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9150", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9160() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9160", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9170() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9170", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9210() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9210", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
