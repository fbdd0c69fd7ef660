Imports System.ComponentModel

''' <summary>
''' One named numeric entry. The public parameterless constructor lets a BindingList with AllowNew
''' create blank entries ("" and 0).
''' </summary>
<Serializable(), ComponentModel.Bindable(True)> _
Public Class AFTListItem

    ' Declaration of the Value Property for the CodeBase::AFTListItem Class
    Private mValue As Integer = 0

    ' Declaration of the Name Property for the CodeBase::AFTListItem Class
    Private mName As String = ""

    'Declaration of the constructor for the CodeBase::AFTListItem Class
    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal sName As String, ByVal iID As Integer)
        MyBase.New()
        mName = sName
        mValue = iID
    End Sub

    ''' <summary>
    ''' Property Value
    ''' </summary>
    ''' <value>property value
    ''' </value>
    ''' <returns>property value
    ''' </returns>
    ''' <preliminary/>
    <Bindable(True)> _
    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal Value As Integer)
            mValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Property Name
    ''' </summary>
    ''' <value>property value
    ''' </value>
    ''' <returns>property value
    ''' </returns>
    ''' <preliminary/>
    <Bindable(True)> _
    Public Property Name() As String
        Get
            ' Maps a Nothing field to "", so callers can Trim and compare without checking for
            ' Nothing.
            If mName Is Nothing Then
                Return ""
            Else
                Return mName
            End If
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property
    ' Property Name

    Public Overrides Function ToString() As String
        ' Returns the stored field as it is. This is the text that the checked-item name match
        ' compares.
        Return mName
    End Function 'ToString

End Class
  ' class AFTListItem
  ' namespace CodeBase
