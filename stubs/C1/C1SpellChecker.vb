' Stands in for ComponentOne C1SpellChecker (C1.Win.C1SpellChecker): only the members the first
' commit uses. No dictionary is read; the words the check stops at are the ones AutoReplaceList
' holds, and each is replaced by its pair.
Namespace C1.Win.C1SpellChecker

    ''' <summary>
    ''' An editor the spell checker can walk through: its text, and a selection it can replace.
    ''' </summary>
    Public Interface ISpellCheckableEditor
        ReadOnly Property Text As String
        Sub [Select](ByVal start As Integer, ByVal length As Integer)
        Property SelectedText As String
    End Interface

    ''' <summary>
    ''' Pairs of a wrong text and its replacement. Adding a text again replaces its pair.
    ''' </summary>
    Public Class AutoReplaceList
        Private ReadOnly mPairs As New Dictionary(Of String, String)

        Public Sub Add(ByVal sWrong As String, ByVal sRight As String)
            mPairs(sWrong) = sRight
        End Sub

        Public Sub Clear()
            mPairs.Clear()
        End Sub

        Friend Function TryGet(ByVal sWord As String, ByRef sRight As String) As Boolean
            Return mPairs.TryGetValue(sWord, sRight)
        End Function
    End Class

    Public Class C1SpellChecker
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mAutoReplace As New AutoReplaceList

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property AutoReplaceList As AutoReplaceList
            Get
                Return mAutoReplace
            End Get
        End Property

        ''' <summary>
        ''' Walks the editor's words from the start; each word found in AutoReplaceList is selected,
        ''' shown through the dialog's ErrorDisplayed and replaced by its pair. Returns the number
        ''' of words replaced. fromCursor is not used: the first commit always passes False.
        ''' </summary>
        Public Function CheckControl(ByVal editor As ISpellCheckableEditor, ByVal fromCursor As Boolean, ByVal dlg As C1SpellDialog) As Integer
            Dim iErrors As Integer = 0
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(If(editor.Text, ""), "\w+")
            Dim iShift As Integer = 0
            While m.Success
                Dim sRight As String = Nothing
                If mAutoReplace.TryGet(m.Value, sRight) Then
                    editor.Select(m.Index + iShift, m.Length)
                    If dlg IsNot Nothing Then dlg.ShowError(m.Value)
                    editor.SelectedText = If(sRight, "")
                    iShift += If(sRight, "").Length - m.Length
                    iErrors += 1
                End If
                m = m.NextMatch()
            End While
            Return iErrors
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' The dialog that shows each word the check stops at; ErrorDisplayed is raised for each one.
    ''' </summary>
    Public Class C1SpellDialog
        Inherits Form

        Public Event ErrorDisplayed(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly mWord As New Label With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Spelling"
            Controls.Add(mWord)
        End Sub

        Friend Sub ShowError(ByVal sWord As String)
            mWord.Text = sWord
            RaiseEvent ErrorDisplayed(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
