''' <summary>
''' The editor of frmMain: the text control, with what the spell checker needs to walk its words
''' and replace them.
''' </summary>
Public Class TXTextSpellChecker
    Inherits TXTextControl.TextControl
    Implements C1.Win.C1SpellChecker.ISpellCheckableEditor

    Private ReadOnly Property CheckText As String Implements C1.Win.C1SpellChecker.ISpellCheckableEditor.Text
        Get
            Return Text
        End Get
    End Property

    Private Sub CheckSelect(ByVal start As Integer, ByVal length As Integer) Implements C1.Win.C1SpellChecker.ISpellCheckableEditor.Select
        [Select](start, length)
    End Sub

    Private Property CheckSelectedText As String Implements C1.Win.C1SpellChecker.ISpellCheckableEditor.SelectedText
        Get
            Return SelectedText
        End Get
        Set(ByVal value As String)
            SelectedText = value
        End Set
    End Property
End Class
