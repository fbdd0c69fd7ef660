Option Compare Text
Option Strict Off
Option Explicit On

Partial Module CUSTOM

    ''' <summary>
    ''' Takes the loss LossID out of the fittings &amp; losses section of database Source.
    ''' </summary>
    Public Sub DelCstmAddLoss(ByVal Source As Integer, ByVal LossID As Integer)
        EditAddLossSection(Source, LossID, "")
    End Sub

    ''' <summary>
    ''' Adds loss item LossIndex of the loss manager to the fittings &amp; losses section of database
    ''' Source; Qty counts the losses added.
    ''' </summary>
    Public Sub AddCustomAddLoss(ByVal Source As Integer, ByVal LossIndex As Integer, ByRef Qty As Integer)
        Dim Item As CAddLoss = COMPDATA.AddLossMgr.AddLossItem(LossIndex)
        If Item Is Nothing Then Exit Sub
        If EditAddLossSection(Source, -1, Item.BuildData()) Then Qty = Qty + 1
    End Sub

    ''' <summary>
    ''' Rewrites the database file's fittings &amp; losses section (its heading, "Number=" and one
    ''' CAddLoss.BuildData line per loss, the ID second): lines of loss RemoveID go, AddLine is
    ''' appended when given. False when the database file cannot be changed.
    ''' </summary>
    Private Function EditAddLossSection(ByVal Source As Integer, ByVal RemoveID As Integer, ByVal AddLine As String) As Boolean
        Dim FileName As String
        Dim Heading As String
        Dim Lines As New List(Of String)
        Dim Items As New List(Of String)
        Dim HeadAt As Integer, NumAt As Integer, NumItems As Integer
        Dim i As Integer, IPos As Integer, ErrFlag As Integer, ID As Integer
        Dim Field As String = ""

        If Source < 1 Or Source > COMPDATA.NumDatabases Then Return False
        FileName = COMPDATA.DatabaseObj(Source).FileName
        If Not System.IO.File.Exists(FileName) Then Return False
        Try
            Lines.AddRange(System.IO.File.ReadAllLines(FileName))
            Heading = COMPDATA.DatabaseObj(Source).GetDBSectionHeader(7)
            HeadAt = Lines.FindIndex(Function(s) Trim(s) = Heading)
            If HeadAt < 0 Then
                If Len(AddLine) = 0 Then Return True
                Lines.Add(Heading)
                Lines.Add("Number=0")
                HeadAt = Lines.Count - 2
            End If
            NumAt = HeadAt + 1
            Do While NumAt < Lines.Count AndAlso Len(Trim(Lines(NumAt))) = 0
                NumAt = NumAt + 1
            Loop
            If NumAt >= Lines.Count OrElse InStr(Lines(NumAt), "=") = 0 Then
                Lines.Insert(HeadAt + 1, "Number=0")
                NumAt = HeadAt + 1
            End If
            NumItems = CInteger(Mid(Lines(NumAt), InStr(Lines(NumAt), "=") + 1))
            For i = 1 To NumItems
                If NumAt + 1 >= Lines.Count Then Exit For
                IPos = 1
                Call GetStringData(Lines(NumAt + 1), IPos, sepTypeEnum.SepTypeComma, Field, ErrFlag)
                ID = 0
                Call GetIntegerData(Lines(NumAt + 1), IPos, sepTypeEnum.SepTypeComma, ID, ErrFlag)
                If ID <> RemoveID Or RemoveID < 0 Then Items.Add(Lines(NumAt + 1))
                Lines.RemoveAt(NumAt + 1)
            Next i
            If Len(AddLine) > 0 Then Items.Add(AddLine)
            Lines(NumAt) = "Number=" & ToSTR(Items.Count)
            Lines.InsertRange(NumAt + 1, Items)
            System.IO.File.WriteAllLines(FileName, Lines.ToArray())
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
