' Loads a text file as an array of lines and indexes each line starting with "[" as a header,
' keyed by its ToUpperAFT-converted, trimmed text and mapped to its zero-based line index. Find
' moves a shared cursor to a header, Readline returns the line under the cursor and then advances,
' and EOF reports when the cursor has passed the last line. If loading fails, Lines stays Nothing.
Option Compare Text

Imports System
Imports System.IO
Imports System.Text

Public Class AFTFile
    Dim mNumber As Integer
    Dim mName As String
    Dim mCurrentLine As Integer
    Dim mLines() As String
    Public Headers As Generic.Dictionary(Of String, Integer)
    Public ReadOnly Property Number As Integer
        Get
            Return mNumber
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return mName
        End Get
    End Property
    Public Property CurrentLine As Integer
        Get
            Return mCurrentLine
        End Get
        Set(value As Integer)
            ' A value beyond Length is clamped to the last line, so setting 9 on a 5-line file
            ' gives 4, while exactly Length is kept and makes EOF true.
            If value > Lines.Length Then
                mCurrentLine = Lines.Length - 1
            Else
                mCurrentLine = value
            End If
        End Set
    End Property
    Public ReadOnly Property Lines As String()
        Get
            Return mLines
        End Get
    End Property
    Public Sub New(ByVal filenum As Integer, ByVal path As String, ByRef errorMsg As String)
        Headers = New Generic.Dictionary(Of String, Integer)
        Dim file As StreamReader = Nothing
        Try
            file = New StreamReader(path, Encoding.Default)
            Dim sData As String
            Dim sngLineNumber As Integer
            Dim listLineNumber As List(Of String) = New List(Of String)
            sData = " "
            sngLineNumber = 0
            While sData IsNot Nothing
                sData = file.ReadLine()
                If sData IsNot Nothing Then
                    listLineNumber.Add(sData.ToString())
                    If sData.StartsWith("[") Then
                        ' Dictionary.Add throws on a repeated key, so a duplicate header ends
                        ' loading through the Catch with errorMsg set.
                        Headers.Add(ToUpperAFT(sData).Trim(), listLineNumber.Count - 1)
                    End If
                End If
            End While
            file.Close()
            mLines = listLineNumber.ToArray()
            mName = path
            mCurrentLine = 0
            mNumber = filenum
        Catch ex As Exception
            errorMsg = ex.Message
            If file IsNot Nothing Then file.Close()
        End Try
    End Sub

    Public Function Readline() As String
        ' The cursor is read before it is advanced, so after Find the next Readline returns the
        ' header line itself.
        Readline = mLines(mCurrentLine)
        mCurrentLine += 1
    End Function

    Public ReadOnly Property EOF As Boolean
        Get
            If CurrentLine >= Lines.Length Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Function Find(ByVal s As String, ByVal part As Boolean) As Integer
        Dim item As String
        If part = True Then
            For Each item In Headers.Keys
                ' The first key in the dictionary's enumeration order that matches wins; with no
                ' match the cursor is left unchanged and -1 is returned.
                If ToUpperAFT(item).StartsWith(ToUpperAFT(s).Trim()) Then
                    mCurrentLine = Headers.Item(item)
                    Return mCurrentLine
                End If
            Next
            Return -1
        Else
            If Headers.ContainsKey(ToUpperAFT(s).Trim) Then
                mCurrentLine = Headers.Item(ToUpperAFT(s).Trim())
                Return mCurrentLine
            Else
                Return -1
            End If
        End If
    End Function

    Public Sub Close()
        ' Only the line array is released; the Headers index is kept.
        mLines = Nothing
    End Sub
End Class
