' Stand-in for DevExpress.Utils and DevExpress.LookAndFeel (the shared values, appearance and
' look-and-feel settings): keeps what the program sets, for the other DevExpress stand-ins to use.
Imports System.Drawing

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    ''' <summary>Which of an appearance's values are used.</summary>
    Public Class AppearanceOptions
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseFont As Boolean
    End Class

    ''' <summary>Colors and font of one element; a value set also switches its Use flag on.</summary>
    Public Class AppearanceObject
        Private mForeColor As Color = Color.Empty
        Private mBackColor As Color = Color.Empty
        Private mBackColor2 As Color = Color.Empty
        Private mFont As Font

        Public ReadOnly Property Options As New AppearanceOptions

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Options.UseForeColor = True
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Options.UseBackColor = True
            End Set
        End Property

        Public Property BackColor2 As Color
            Get
                Return mBackColor2
            End Get
            Set(value As Color)
                mBackColor2 = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Options.UseFont = value IsNot Nothing
            End Set
        End Property
    End Class


End Namespace

Namespace DevExpress.LookAndFeel

    ''' <summary>The skin settings of a control or controller.</summary>
    Public Class UserLookAndFeel
        Public Property SkinName As String = ""
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property SkinMaskColor As Color = Color.Empty
    End Class

End Namespace

Namespace DevExpress.XtraTab

    ''' <summary>Buttons shown in a tab header.</summary>
    Public Enum TabButtons
        None = 0
        Prev = 1
        [Next] = 2
        Close = 4
        [Default] = 8
    End Enum

    Public Enum TabButtonShowMode
        [Default] = 0
        Always = 1
        WhenNeeded = 2
        Never = 3
    End Enum

End Namespace

Namespace DevExpress.XtraEditors

    ''' <summary>What a RangeControl asks of its client: the whole range and where to send a selection.</summary>
    Public Interface IRangeControlClient
        Function GetRangeLimits(ByRef minimum As Double, ByRef maximum As Double) As Boolean
        Sub SetSelectedRange(ByVal minimum As Double, ByVal maximum As Double)
    End Interface

End Namespace
