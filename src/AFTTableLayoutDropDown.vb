' A Label that acts as a collapsible section header, with a small "+"/"-" label docked on its
' right. Clicking either label toggles the collapse state, shows or hides two paired controls and
' raises Collapse. While collapsed, the header summarises the items of a linked list control: all
' of them, or only the checked or selected ones. It shows up to five entries followed by
' "...<more>", or AFTCollapseText when there are none; while expanded it shows AFTExpandText.
' Every change re-lays out the header and its parent, which lets an AFTTableLayout parent recolour
' it and recompute its row heights. Option Compare Text makes the string comparisons
' case-insensitive.
Option Compare Text

Public Class AFTTableLayoutDropDown : Inherits Label

    Public Property AFTCollapseButton As Label = New Label
    Public Property AFTCollapseControlRight As Control
    Public Property AFTCollapseControlLeft As Control
    Public Property AFTListControl As Control
    Public Property AFTCollapseText As String = "<none>"
    Public Property AFTExpandText As String = "Select Items Below:"
    Public Property AFTDisplayAllItems As Boolean = False

    Public Event Collapse(ByVal collapsed As Boolean)


    Private mCollapse As Boolean = True ' backing field
    ''' <summary>
    ''' Collapsing hides the paired controls only at run time, so they stay visible in the designer;
    ''' expanding shows them in both. A missing grandparent throws, and the Catch absorbs the
    ''' exception after the parent has already been re-laid out.
    ''' </summary>
    Friend Property AFTCollapse() As Boolean
        Get
            Return mCollapse
        End Get
        Set(ByVal Value As Boolean)
            mCollapse = Value
            If mCollapse Then
                AFTCollapseButton.Text = "+"
                UpdateText()
                If Me.DesignMode Then
                Else
                    If AFTCollapseControlLeft IsNot Nothing Then AFTCollapseControlLeft.Visible = False
                    If AFTCollapseControlRight IsNot Nothing Then AFTCollapseControlRight.Visible = False
                End If
            Else
                AFTCollapseButton.Text = "-"
                If AFTCollapseControlLeft IsNot Nothing Then AFTCollapseControlLeft.Visible = True
                If AFTCollapseControlRight IsNot Nothing Then AFTCollapseControlRight.Visible = True
                Me.Text = AFTExpandText
            End If
            Try
                Me.PerformLayout()
                If Me.Parent IsNot Nothing Then

                    Me.Parent.PerformLayout()
                    Me.Parent.Invalidate()
                    Me.Parent.Parent.Invalidate()
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Writes the text only while collapsed, so a call while expanded keeps AFTExpandText; with no
    ''' list control the text is left unchanged.
    ''' </summary>
    Friend Sub UpdateText()
        Dim str As String = ""
        If AFTListControl Is Nothing Then
        Else
            Try
                Dim iCount As Integer = 0
                If AFTDisplayAllItems Then
                    ' The control must be the AFT subclass holding AFTListItem entries; otherwise
                    ' the cast throws and the Catch leaves the text unchanged.
                    If TypeOf AFTListControl Is CheckedListBox Then
                        Dim lb = CType(AFTListControl, AFTCheckedListBox)
                        For Each item As AFTListItem In lb.Items
                            str = str & item.Name & vbCrLf
                            iCount = iCount + 1
                        Next
                    ElseIf TypeOf AFTListControl Is ListBox Then
                        Dim lb = CType(AFTListControl, AFTListBox)
                        For Each item As AFTListItem In lb.Items
                            str = str & item.Name & vbCrLf
                            iCount = iCount + 1
                        Next
                    ElseIf TypeOf AFTListControl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                        Dim fg = CType(AFTListControl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
                        For row As Integer = 0 To fg.Rows - 1
                            str = str & fg.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, row, 1) & vbCrLf
                            iCount = iCount + 1
                        Next
                    End If
                Else
                    If TypeOf AFTListControl Is CheckedListBox Then
                        Dim lb = CType(AFTListControl, AFTCheckedListBox)
                        For Each item As AFTListItem In lb.CheckedItems
                            str = str & item.Name & vbCrLf
                            iCount = iCount + 1
                        Next
                    ElseIf TypeOf AFTListControl Is ListBox Then
                        Dim lb = CType(AFTListControl, AFTListBox)
                        For Each item As AFTListItem In lb.SelectedItems
                            str = str & item.Name & vbCrLf
                            iCount = iCount + 1
                        Next
                    ElseIf TypeOf AFTListControl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                        Dim fg = CType(AFTListControl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
                        For row As Integer = 0 To fg.Rows - 1
                            ' The checkbox state is read from column 0, and the text is taken from
                            ' column 1 of the same row.
                            If fg.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, row, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                                str = str & fg.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, row, 1) & vbCrLf
                                iCount = iCount + 1
                            End If
                        Next
                    End If
                End If
                ' Past five entries the string is split again and rebuilt from its first five
                ' pieces, then the marker is appended; seven checked names become five pieces plus
                ' "...<more>".
                If iCount > 5 Then
                    Dim strs = str.Split(vbCrLf)
                    str = ""
                    For i As Integer = 0 To 4
                        str = str & strs(i)
                    Next
                    str = str & "...<more>"
                End If
                ' Tabs are widened to two spaces before the text is shown.
                str = str.Replace(vbTab, "  ")
                If mCollapse Then
                    If str = "" Then
                        MyBase.Text = AFTCollapseText
                    Else
                        MyBase.Text = str
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setting AFTCollapse through the property applies the "+" glyph, the summary text and the
    ''' hidden state from the start.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Controls.Add(AFTCollapseButton)
        AddHandler AFTCollapseButton.Click, AddressOf Me.ButtonClick
        AddHandler MyBase.Click, AddressOf Me.ButtonClick
        AFTCollapse = True
    End Sub

    ''' <summary>
    ''' The button is restyled on every layout pass: 16 pixels wide, docked right, with a bold copy
    ''' of the header font.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
        AFTCollapseButton.Width = 16
        AFTCollapseButton.Padding = New Padding(0, 4, 0, 0)
        AFTCollapseButton.Font = New Font(MyBase.Font, FontStyle.Bold)
        AFTCollapseButton.Dock = DockStyle.Right
    End Sub

    ''' <summary>
    ''' The event reports the new state, after the toggle.
    ''' </summary>
    Private Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        AFTCollapse = Not AFTCollapse
        RaiseEvent Collapse(AFTCollapse)
    End Sub

End Class
