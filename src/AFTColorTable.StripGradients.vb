Option Compare Text
''' <summary>
''' Colour tables of the toolbar styles that AFTCustomToolstripRenderers hands to the professional
''' renderer. Each sets the strip gradients and border in plain named colours of its scheme;
''' everything else comes from the ProfessionalColorTable defaults.
''' </summary>
Friend Class AFTColorTableBlack
    Inherits ProfessionalColorTable
    ' The black scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            ' In every class here, each Return hands ProfessionalToolStripRenderer one stop of a
            ' gradient. The tool strip background runs from Begin through Middle to End.
            Return Color.Gainsboro
        End Get
    End Property
    ''' <summary>
    ''' In System.Drawing, DarkGray is lighter than Gray and DimGray. That makes this scheme go from
    ''' Gainsboro through DarkGray to DimGray, darkening steadily.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.DarkGray
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.DimGray
        End Get
    End Property
    ''' <summary>
    ''' The menu strip gradient has only two stops. In each of the six classes it repeats the first
    ''' two tool strip stops, so menu and tool strips start alike.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.Gainsboro
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.DarkGray
        End Get
    End Property
    ''' <summary>
    ''' The border colour is the darkest colour of each scheme, so the strip outline stands out
    ''' against its gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.Black
        End Get
    End Property
End Class
''' <summary>
''' Lighter than the black scheme: the whole gradient stays between WhiteSmoke and Silver, so strips
''' look almost flat.
''' </summary>
Friend Class AFTColorTableSilver
    Inherits ProfessionalColorTable
    ' The silver scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.WhiteSmoke
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.Gainsboro
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.Silver
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.WhiteSmoke
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.Gainsboro
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.Gray
        End Get
    End Property
End Class
''' <summary>
''' This uses the same middle stop as the black scheme, but starts lighter at Silver and ends at
''' Gray instead of DimGray.
''' </summary>
Friend Class AFTColorTableDark
    Inherits ProfessionalColorTable
    ' The dark scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.Silver
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.DarkGray
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            ' Gray is darker than the DarkGray middle stop, so this gradient also darkens from
            ' begin to end.
            Return Color.Gray
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.Silver
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.DarkGray
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.DimGray
        End Get
    End Property
End Class
''' <summary>
''' This blue table is the only one whose border uses a saturated colour (Navy) instead of a shade
''' of its own gradient.
''' </summary>
Friend Class AFTColorTableOffice2003Blue
    Inherits ProfessionalColorTable
    ' The Office 2003 blue scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.LightSkyBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.SteelBlue
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.LightSkyBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.Navy
        End Get
    End Property
End Class
''' <summary>
''' Middle and End are both LightSteelBlue, so only the first half of the tool strip changes colour
''' and the rest is flat.
''' </summary>
Friend Class AFTColorTableOffice2007Blue
    Inherits ProfessionalColorTable
    ' The Office 2007 blue scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.LightSteelBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            ' If End is changed here, Middle should follow to keep the flat second half. Otherwise
            ' a third stop appears.
            Return Color.LightSteelBlue
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.LightSteelBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.SteelBlue
        End Get
    End Property
End Class
''' <summary>
''' This is the lightest blue table: it starts at pure White, and its border (SteelBlue) is shared
''' with the 2007 table.
''' </summary>
Friend Class AFTColorTableOffice2010Blue
    Inherits ProfessionalColorTable
    ' The Office 2010 blue scheme.
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.White
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.LightSteelBlue
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.White
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.AliceBlue
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.SteelBlue
        End Get
    End Property
End Class
