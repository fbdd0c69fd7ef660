Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9260() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9260", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property z9270() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9270", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
