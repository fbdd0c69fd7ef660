''' <summary>
''' Supplies a fixed set of opaque toolstrip colors by overriding ProfessionalColorTable, and the
''' second class in the file follows the same pattern with other values. A
''' ToolStripProfessionalRenderer built with an instance reads these properties whenever it paints
''' strips, menus, status bars and buttons. Any property not overridden here keeps the base class
''' value. Neither class stores fields. Every getter either builds a new Color from literal alpha,
''' red, green and blue components, or forwards to another overridden property, so results never
''' vary between calls and no call order matters.
''' </summary>
Friend Class AFTColorTableOffce2003Olive
    Inherits ProfessionalColorTable
    ''' <summary>
    ''' The base constructor is all the setup needed, because every color comes from a getter rather
    ''' than from stored state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The six highlight properties hold no values of their own and forward to gradient and border
    ''' properties. Those are Overridable, so the calls resolve to this class's overrides; here the
    ''' selected highlight becomes (182, 189, 210).
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
        Get
            Return ButtonSelectedGradientMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
        Get
            Return ButtonPressedGradientMiddle
        End Get
    End Property
    ''' <summary>
    ''' Resolves in two steps: ButtonPressedBorder forwards to ButtonSelectedBorder. The pressed
    ''' highlight border is therefore (10, 36, 106) and follows any change to ButtonSelectedBorder.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
        Get
            Return ButtonPressedBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
        Get
            Return ButtonCheckedGradientMiddle
        End Get
    End Property
    ''' <summary>
    ''' Reuses the selected border, so checked, pressed and selected buttons share one outline color
    ''' in this table.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    ''' <summary>
    ''' The single source for four border properties: the selected and checked highlight borders,
    ''' the pressed border, and through it the pressed highlight border. MenuItemBorder types the
    ''' same numbers as its own literal, so editing one does not update the other.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return Color.FromArgb(255, 10, 36, 106)
        End Get
    End Property
    ''' <summary>
    ''' The checked gradient runs from (131, 144, 179) through the same middle value to (182, 189,
    ''' 209). ButtonCheckedHighlight picks up that middle value.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 131, 144, 179)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 131, 144, 179)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 209)
        End Get
    End Property
    ''' <summary>
    ''' Begin, middle and end are equal, so the selected button gradient draws as one flat color,
    ''' the same one ButtonSelectedHighlight returns.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 210)
        End Get
    End Property
    ''' <summary>
    ''' Also flat. The pressed color (133, 146, 181) is typed again below for
    ''' CheckSelectedBackground and CheckPressedBackground, so those three stay matched only if
    ''' edited together.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 133, 146, 181)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 133, 146, 181)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 133, 146, 181)
        End Get
    End Property
    ''' <summary>
    ''' CheckBackground and MenuItemSelected share (210, 214, 236) as independent literals.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground() As Color
        Get
            Return Color.FromArgb(255, 210, 214, 236)
        End Get
    End Property
    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
        Get
            Return Color.FromArgb(255, 133, 146, 181)
        End Get
    End Property
    Public Overrides ReadOnly Property CheckPressedBackground() As Color
        Get
            Return Color.FromArgb(255, 133, 146, 181)
        End Get
    End Property
    ''' <summary>
    ''' Each grip and separator pair sets an equal-component gray against pure white, with all
    ''' components at 255.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return Color.FromArgb(255, 160, 160, 160)
        End Get
    End Property
    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 255)
        End Get
    End Property
    ''' <summary>
    ''' The image margin gradient darkens from (245, 244, 242) to (212, 208, 200), and that end
    ''' value is the begin value of the strip backgrounds below. The revealed variant spans the
    ''' narrower range (238, 236, 233) to (216, 213, 206).
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 245, 244, 242)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 234, 232, 228)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 238, 236, 233)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 225, 222, 217)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 216, 213, 206)
        End Get
    End Property
    ''' <summary>
    ''' MenuStrip, RaftingContainer, StatusStrip, ToolStripContentPanel and ToolStripPanel all use
    ''' the pair (212, 208, 200) to (246, 245, 244). Each spells it out separately, so keeping these
    ''' backgrounds matched means editing all five.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 246, 245, 244)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Color.FromArgb(255, 210, 214, 236)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            Return Color.FromArgb(255, 10, 36, 106)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Color.FromArgb(255, 102, 102, 102)
        End Get
    End Property
    ''' <summary>
    ''' Equal begin and end give a flat selected menu item in the same color as the selected button
    ''' gradient, (182, 189, 210).
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 182, 189, 210)
        End Get
    End Property
    ''' <summary>
    ''' Borrows existing values: begin matches ImageMarginGradientBegin, middle matches
    ''' ImageMarginRevealedGradientMiddle and end matches ImageMarginGradientMiddle. The middle
    ''' (225, 222, 217) is therefore darker than both ends.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 245, 244, 242)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 225, 222, 217)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 234, 232, 228)
        End Get
    End Property
    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 246, 245, 244)
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return Color.FromArgb(255, 166, 166, 166)
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 255)
        End Get
    End Property
    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 246, 245, 244)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.FromArgb(255, 219, 216, 209)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Color.FromArgb(255, 249, 248, 247)
        End Get
    End Property
    ''' <summary>
    ''' Begin, middle and end are all (211, 220, 179), so the toolstrip background is a flat fill.
    ''' No other property in this table uses that color.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 211, 220, 179)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 211, 220, 179)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 211, 220, 179)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 246, 245, 244)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 212, 208, 200)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 246, 245, 244)
        End Get
    End Property
    ''' <summary>
    ''' Starts at ImageMarginRevealedGradientMiddle's value and passes through
    ''' ImageMarginRevealedGradientEnd's value. It then ends at the much darker (128, 128, 128).
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 225, 222, 217)
        End Get
    End Property
    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 216, 213, 206)
        End Get
    End Property
    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 128, 128, 128)
        End Get
    End Property
End Class
''' <summary>
''' A second color table with the same overrides and the same forwarding highlights and borders as
''' the first class, but with its own literal colors. Here the button gradients and the selected
''' menu item gradient vary from begin to end instead of being flat.
''' </summary>
Friend Class AFTColorTableOffce2003Silver
    Inherits ProfessionalColorTable
    ''' <summary>
    ''' As in the first class, nothing is set up beyond the base table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The same forwarding as in the first class, now resolving to this class's values.
    ''' ButtonSelectedHighlight returns the selected gradient's middle stop (255, 225, 172), not
    ''' either end.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
        Get
            Return ButtonSelectedGradientMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
        Get
            Return ButtonPressedGradientMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
        Get
            Return ButtonPressedBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
        Get
            Return ButtonCheckedGradientMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    ''' <summary>
    ''' ButtonPressedBorder forwards to ButtonSelectedBorder. As a result, the selected, pressed and
    ''' checked borders and highlight borders here all come out as (0, 0, 128).
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property
    ''' <summary>
    ''' MenuItemBorder repeats (0, 0, 128) as a separate literal, while MenuBorder uses a different
    ''' value, (0, 45, 150).
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return Color.FromArgb(255, 0, 0, 128)
        End Get
    End Property
    ''' <summary>
    ''' The checked gradient runs from (255, 223, 154) to (255, 166, 76). ButtonCheckedHighlight
    ''' uses its middle stop, (255, 195, 116).
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 255, 223, 154)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 255, 195, 116)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 255, 166, 76)
        End Get
    End Property
    ''' <summary>
    ''' The begin and end values reappear as MenuItemSelectedGradientBegin and End. Selected buttons
    ''' and menu items therefore share end points, but the menu pair has only begin and end.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 222)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 255, 225, 172)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 255, 203, 136)
        End Get
    End Property
    ''' <summary>
    ''' The pressed gradient starts at (254, 128, 62), which is also CheckSelectedBackground and
    ''' CheckPressedBackground. It ends at (255, 223, 154), the value ButtonCheckedGradientBegin
    ''' starts with.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 254, 128, 62)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 255, 177, 109)
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 255, 223, 154)
        End Get
    End Property
    ''' <summary>
    ''' CheckBackground (255, 192, 111) is its own literal, close to but not equal to the checked
    ''' gradient middle (255, 195, 116).
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground() As Color
        Get
            Return Color.FromArgb(255, 255, 192, 111)
        End Get
    End Property
    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
        Get
            Return Color.FromArgb(255, 254, 128, 62)
        End Get
    End Property
    Public Overrides ReadOnly Property CheckPressedBackground() As Color
        Get
            Return Color.FromArgb(255, 254, 128, 62)
        End Get
    End Property
    ''' <summary>
    ''' The grip pairs (39, 65, 118) with white. The separators below instead pair (106, 140, 203)
    ''' with (241, 249, 255), so their light half is not pure white.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return Color.FromArgb(255, 39, 65, 118)
        End Get
    End Property
    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 255)
        End Get
    End Property
    ''' <summary>
    ''' The image margin gradient goes (227, 239, 255), then (203, 225, 252), then (123, 164, 224).
    ''' MenuItemPressedGradientBegin and End repeat its begin and end, and the pressed middle
    ''' repeats ImageMarginRevealedGradientMiddle.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 227, 239, 255)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 203, 225, 252)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 123, 164, 224)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 203, 221, 246)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 161, 197, 249)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 114, 155, 215)
        End Get
    End Property
    ''' <summary>
    ''' The same five-way sharing as in the first class: MenuStrip, RaftingContainer, StatusStrip,
    ''' ToolStripContentPanel and ToolStripPanel each spell out (158, 190, 245) to (196, 218, 250).
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 158, 190, 245)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 196, 218, 250)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Color.FromArgb(255, 255, 238, 194)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            Return Color.FromArgb(255, 0, 0, 128)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Color.FromArgb(255, 0, 45, 150)
        End Get
    End Property
    ''' <summary>
    ''' Copies ButtonSelectedGradientBegin and End as literals, so a change to the selected button
    ''' gradient has to be repeated here to keep menus and buttons alike.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 222)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 255, 203, 136)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 227, 239, 255)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 161, 197, 249)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 123, 164, 224)
        End Get
    End Property
    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 158, 190, 245)
        End Get
    End Property
    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 196, 218, 250)
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return Color.FromArgb(255, 106, 140, 203)
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            Return Color.FromArgb(255, 241, 249, 255)
        End Get
    End Property
    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 158, 190, 245)
        End Get
    End Property
    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 196, 218, 250)
        End Get
    End Property
    ''' <summary>
    ''' The border (59, 97, 156) is not reused by any other property in this table.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.FromArgb(255, 59, 97, 156)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Color.FromArgb(255, 246, 246, 246)
        End Get
    End Property
    ''' <summary>
    ''' As in the first table, the toolstrip gradient is flat, here (191, 191, 210). It does not
    ''' reuse the shared panel background pair.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 191, 191, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 191, 191, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 191, 191, 210)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 158, 190, 245)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 196, 218, 250)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 158, 190, 245)
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 196, 218, 250)
        End Get
    End Property
    ''' <summary>
    ''' The overflow button gradient darkens across its three stops, from (127, 177, 250) through
    ''' (82, 127, 208) to (0, 53, 145).
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 127, 177, 250)
        End Get
    End Property
    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 82, 127, 208)
        End Get
    End Property
    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 0, 53, 145)
        End Get
    End Property
End Class
