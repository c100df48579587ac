' Stands in for TX Text Control (TXTextControl.dll): the word-processing control and its bars, built
' on RichTextBox. Load and Save show a file dialog and read or write plain text or RTF by the chosen
' filter; clipboard, undo/redo and a print preview of the text; a context menu that the host may
' trim in TextContextMenuOpening.
Namespace TXTextControl

    ''' <summary>
    ''' Names only plain text and RTF, and Load and Save here handle just these two, while TX Text
    ''' Control's StreamType also names further formats such as HTML.
    ''' </summary>
    <Flags()> Public Enum StreamType
        PlainText = 1
        RichTextFormat = 2
    End Enum

    ''' <summary>
    ''' Names only plain text and RTF, while TX Text Control's StringStreamType also names further
    ''' formats such as HTML.
    ''' </summary>
    Public Enum StringStreamType
        PlainText = 1
        RichTextFormat = 2
    End Enum

    Public Enum RulerBarAlignment
        Top = 0
        Left = 131072
    End Enum

    Public Class LoadSettings
        Public Property LoadedFile As String = ""
        Public Property LoadedStreamType As StreamType
    End Class

    Public Class SaveSettings
        Public Property SavedFile As String = ""
        Public Property SavedStreamType As StreamType
    End Class

    Public Class TextContextMenuEventArgs
        Inherits EventArgs

        Public ReadOnly Property TextContextMenu As ContextMenuStrip

        Public Sub New(ByVal menu As ContextMenuStrip)
            TextContextMenu = menu
        End Sub
    End Class

    ''' <summary>
    ''' Has an empty body, so it shows no buttons, unlike TX Text Control's ButtonBar, which offers
    ''' formatting buttons for the text control it is connected to.
    ''' </summary>
    Public Class ButtonBar
        Inherits Control
    End Class

    ''' <summary>
    ''' Keeps an alignment but draws no ruler and tracks no indents or tabs, unlike TX Text
    ''' Control's RulerBar.
    ''' </summary>
    Public Class RulerBar
        Inherits Control

        Public Property Alignment As RulerBarAlignment
    End Class

    ''' <summary>
    ''' Has an empty body, so it shows nothing, unlike TX Text Control's StatusBar, which reports
    ''' the caret's page, line and column.
    ''' </summary>
    Public Class StatusBar
        Inherits Control
    End Class

    Public Class TextControl
        Inherits RichTextBox

        Public Property ButtonBar As ButtonBar
        Public Property RulerBar As RulerBar
        Public Property VerticalRulerBar As RulerBar
        Public Property StatusBar As StatusBar
        Public Property IgnoreChanges As Boolean

        Public Event TextContextMenuOpening(ByVal sender As Object, ByVal e As TextContextMenuEventArgs)

        ' Undo and redo keep whole-document snapshots, as Mono's RichTextBox undo loses text.
        Private ReadOnly mUndo As New Stack(Of String)
        Private ReadOnly mRedo As New Stack(Of String)
        Private mSnapshot As String
        Private mRestoring As Boolean

        Public Sub New()
            mSnapshot = RtfText()
            ContextMenuStrip = New ContextMenuStrip
            AddHandler ContextMenuStrip.Opening, AddressOf ContextMenu_Opening
        End Sub

        ''' <summary>Shows an open dialog for the given formats and loads the chosen file.</summary>
        Public Function Load(ByVal streamType As StreamType, ByVal settings As LoadSettings) As DialogResult
            Using dlg As New OpenFileDialog With {.Filter = FileFilter(streamType)}
                Dim result As DialogResult = dlg.ShowDialog()
                If result = DialogResult.OK Then
                    Dim chosen As StreamType = ChosenType(streamType, dlg.FilterIndex)
                    If chosen = StreamType.RichTextFormat Then
                        Rtf = IO.File.ReadAllText(dlg.FileName)
                    Else
                        Text = IO.File.ReadAllText(dlg.FileName)
                    End If
                    ClearUndo()
                    settings.LoadedFile = dlg.FileName
                    settings.LoadedStreamType = chosen
                End If
                Return result
            End Using
        End Function

        ''' <summary>Shows a save dialog for the given formats and writes the chosen file.</summary>
        Public Function Save(ByVal streamType As StreamType, ByVal settings As SaveSettings) As DialogResult
            Using dlg As New SaveFileDialog With {.Filter = FileFilter(streamType)}
                Dim result As DialogResult = dlg.ShowDialog()
                If result = DialogResult.OK Then
                    Dim chosen As StreamType = ChosenType(streamType, dlg.FilterIndex)
                    Save(dlg.FileName, chosen)
                    settings.SavedFile = dlg.FileName
                    settings.SavedStreamType = chosen
                End If
                Return result
            End Using
        End Function

        Public Sub Save(ByVal fileName As String, ByVal streamType As StreamType)
            If (streamType And StreamType.RichTextFormat) <> 0 Then
                IO.File.WriteAllText(fileName, RtfText())
            Else
                IO.File.WriteAllText(fileName, Text)
            End If
        End Sub

        Public Sub Save(ByRef text As String, ByVal stringStreamType As StringStreamType)
            text = If(stringStreamType = StringStreamType.RichTextFormat, RtfText(), Me.Text)
        End Sub

        Public Sub ResetContents()
            Clear()
            ClearUndo()
        End Sub

        Public ReadOnly Property CanCopy As Boolean
            Get
                Return SelectionLength > 0
            End Get
        End Property

        Public Shadows ReadOnly Property CanPaste As Boolean
            Get
                Return Clipboard.ContainsText()
            End Get
        End Property

        ''' <summary>Pastes the clipboard's text: Mono's own paste adds a line break.</summary>
        Public Shadows Sub Paste()
            ' Only the clipboard's plain text is inserted, so its formatting is lost, whereas TX
            ' Text Control pastes formatted content too.
            SelectedText = Clipboard.GetText()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not mRestoring Then
                mUndo.Push(mSnapshot)
                mRedo.Clear()
                mSnapshot = RtfText()
            End If
            MyBase.OnTextChanged(e)
        End Sub

        Public Shadows Sub ClearUndo()
            mUndo.Clear()
            mRedo.Clear()
            mSnapshot = RtfText()
        End Sub

        Public Shadows ReadOnly Property CanUndo As Boolean
            Get
                Return mUndo.Count > 0
            End Get
        End Property

        Public Shadows ReadOnly Property CanRedo As Boolean
            Get
                Return mRedo.Count > 0
            End Get
        End Property

        Public Shadows Sub Undo()
            If CanUndo Then Restore(mUndo.Pop(), mRedo)
        End Sub

        Public Shadows Sub Redo()
            If CanRedo Then Restore(mRedo.Pop(), mUndo)
        End Sub

        Private Sub Restore(ByVal sRtf As String, ByVal other As Stack(Of String))
            other.Push(mSnapshot)
            mRestoring = True
            Rtf = sRtf
            mRestoring = False
            mSnapshot = sRtf
        End Sub

        ''' <summary>The RTF without the last paragraph mark, which Mono's writer adds after the last line.</summary>
        Private Function RtfText() As String
            Dim s As String = Rtf
            Dim i As Integer = s.LastIndexOf("\par")
            Return If(i < 0, s, s.Remove(i, 4))
        End Function

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = (Keys.Control Or Keys.Z) Then Undo() : Return True
            If keyData = (Keys.Control Or Keys.Y) Then Redo() : Return True
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>
        ''' Shows the text laid out on A4 pages (100 dots per inch, one-inch margins) in a preview
        ''' window titled with docName. The pages are drawn here, as Mono prints only to a printer.
        ''' </summary>
        Public Sub PrintPreview(ByVal docName As String)
            ' The pages hold the plain Text in the control's one Font, so styles, colours and
            ' other formatting are dropped, unlike TX Text Control's preview of the formatted
            ' document.
            Dim pages As New List(Of Bitmap)
            Dim rMargins As New RectangleF(100, 100, 627, 969)
            Dim lines As New Queue(Of String)(Text.Split(Chr(10)))
            Do
                Dim page As New Bitmap(827, 1169)
                page.SetResolution(100, 100)
                Using g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    Dim y As Single = rMargins.Top
                    Do While lines.Count > 0
                        Dim h As Single = g.MeasureString(lines.Peek() & " ", Font, CInt(rMargins.Width)).Height
                        If y + h > rMargins.Bottom AndAlso y > rMargins.Top Then Exit Do
                        g.DrawString(lines.Dequeue(), Font, Brushes.Black, New RectangleF(rMargins.Left, y, rMargins.Width, h))
                        y += h
                    Loop
                End Using
                pages.Add(page)
            Loop While lines.Count > 0
            Using frm As New Form With {.Text = "Print preview - " & docName, .Size = New Size(460, 640)},
                  pnl As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
                frm.Controls.Add(pnl)
                For Each page As Bitmap In pages
                    pnl.Controls.Add(New PictureBox With {.Image = page, .SizeMode = PictureBoxSizeMode.Zoom, .Size = New Size(page.Width \ 2, page.Height \ 2)})
                Next
                frm.ShowDialog(Me)
            End Using
            pages.ForEach(Sub(b) b.Dispose())
        End Sub

        Private Shared Function FileFilter(ByVal streamType As StreamType) As String
            Dim parts As New List(Of String)
            If (streamType And StreamType.RichTextFormat) <> 0 Then parts.Add("Rich Text Format (*.rtf)|*.rtf")
            If (streamType And StreamType.PlainText) <> 0 Then parts.Add("Text files (*.txt)|*.txt")
            Return String.Join("|", parts)
        End Function

        Private Shared Function ChosenType(ByVal streamType As StreamType, ByVal filterIndex As Integer) As StreamType
            Dim types As New List(Of StreamType)
            If (streamType And StreamType.RichTextFormat) <> 0 Then types.Add(StreamType.RichTextFormat)
            If (streamType And StreamType.PlainText) <> 0 Then types.Add(StreamType.PlainText)
            Return types(Math.Min(Math.Max(filterIndex, 1), types.Count) - 1)
        End Function

        ''' <summary>Fills the menu afresh each time, then lets the host trim it.</summary>
        Private Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            Dim items As ToolStripItemCollection = ContextMenuStrip.Items
            items.Clear()
            items.Add("Undo", Nothing, Sub() Undo()).Enabled = CanUndo
            items.Add("Redo", Nothing, Sub() Redo()).Enabled = CanRedo
            items.Add(New ToolStripSeparator)
            items.Add("Cut", Nothing, Sub() Cut()).Enabled = CanCopy
            items.Add("Copy", Nothing, Sub() Copy()).Enabled = CanCopy
            items.Add("Paste", Nothing, Sub() Paste()).Enabled = CanPaste
            items.Add("Delete", Nothing, Sub() SelectedText = "").Enabled = CanCopy
            items.Add("Select All", Nothing, Sub() SelectAll())
            items.Add(New ToolStripSeparator)
            items.Add("Print Preview", Nothing, Sub() PrintPreview(Name))
            RaiseEvent TextContextMenuOpening(Me, New TextContextMenuEventArgs(ContextMenuStrip))
        End Sub
    End Class
End Namespace
