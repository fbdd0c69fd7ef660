' Extends the Go undo manager so that undoing a move refreshes the connections of the moved pipes
' and junctions. Relink, move and resize transactions are all committed under the name "Move
' Selection", which is what lets Undo recognise them by the word "Move". Ending one of them also
' sets the workspace undo, redo and moved-selection flags; any other transaction is ended without
' committing. The remaining overrides pass straight to the base class. Option Compare Text makes
' the name checks in EndTransaction case-insensitive.
Option Compare Text
Option Explicit On

Imports Northwoods.Go
Imports System.ComponentModel


''' <summary>
''' This class manages the Type-Safe undo/Redo
''' 
''' </summary>

<Serializable()> _
Public Class AFTUndoManager
    Inherits GoUndoManager


    Public Overrides ReadOnly Property EditToRedo() As IGoUndoableEdit
        Get
            Return MyBase.EditToRedo
        End Get
    End Property
    Public Overrides Sub Undo()
        'test for a move
        If UndoPresentationName.Contains("Move") Then
            ' A move is handled only as a compound edit; any other edit type makes this cast throw
            ' InvalidCastException.
            Dim cedit As GoUndoManagerCompoundEdit = CType(EditToUndo, GoUndoManagerCompoundEdit)

            'find all pipes and junctions involved in the move and store them
            Dim HashOfPipes As New Hashtable
            ' Keys count up from 1, so an object changed by several events is stored once per
            ' event and refreshed that many times.
            Dim count As Integer = 0
            ' Objects are collected before MyBase.Undo, while this edit is still the one to undo.
            For Each MoveitEvent As GoChangedEventArgs In cedit.AllEdits
                If MoveitEvent.GoObject IsNot Nothing Then
                    count += 1
                    HashOfPipes.Add(count, MoveitEvent.GoObject)
                End If
            Next
            ' Positions are restored first, so the connection refresh below works on the restored
            ' layout.
            MyBase.Undo()
            For Each oldGoThing As GoObject In HashOfPipes.Values
                ' Objects other than diagram junctions and pipes are skipped.
                Select Case True
                    Case TypeOf oldGoThing Is AFTDiagramJunction
                        Dim AFTNode As CJctCommon = DirectCast(oldGoThing, AFTDiagramJunction).AFTJunction
                        AFTNode.SetConnectedPipes(True)
                    Case TypeOf oldGoThing Is AFTDiagramPipe
                        Dim AFTPipe As CPipe = DirectCast(oldGoThing, AFTDiagramPipe).AFTPipe
                        AFTPipe.SetConnectedJcts(True)
                End Select


            Next

        End If

    End Sub

    Public Overrides Sub DocumentChanged(ByVal sender As Object, ByVal e As GoChangedEventArgs)
        MyBase.DocumentChanged(sender, e)

    End Sub

    Public Overrides Function CanUndo() As Boolean
        Return MyBase.CanUndo()
    End Function


    Public Overrides Function CommitCompoundEdit(ByVal cedit As GoUndoManagerCompoundEdit) As GoUndoManagerCompoundEdit
        Return MyBase.CommitCompoundEdit(cedit)


    End Function

    Public Overrides Function StartTransaction() As Boolean
        Return MyBase.StartTransaction()

    End Function
    Public Overrides Function SkipEvent(ByVal evt As GoChangedEventArgs) As Boolean
        Return MyBase.SkipEvent(evt)

    End Function
    Public Overrides Function EndTransaction(ByVal commit As Boolean, ByVal tname As String, ByVal pname As String) As Boolean
        If tname = "Relink" Or tname = "Move Selection" Or tname = "Resize" Then
            FORMWorkspace.UndoFlag = editEnum.EditGO
            ' A new edit is undone next, not redone.
            FORMWorkspace.RedoFlag = False
            FORMWorkspace.SelectionMoved = True
            Return MyBase.EndTransaction(commit, "Move Selection", "Move Selection")

        ElseIf tname = "" Then
            Return MyBase.EndTransaction(False, tname, pname)
        End If

        Return MyBase.EndTransaction(False, tname, pname)

    End Function


    Public Overrides ReadOnly Property EditToUndo() As IGoUndoableEdit
        Get
            Return MyBase.EditToUndo
        End Get
    End Property


End Class
