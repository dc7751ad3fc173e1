' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Message box, dialog host and path dialogs (namespace DevExpress.XtraEditors), each a modal Form with real Buttons.

Namespace DevExpress.XtraEditors

Friend Module DialogKit
    Private Const ButtonWidth As Integer = 80, Gap As Integer = 8

    Friend Function NewDialogForm(caption As String) As XtraForm
        Dim f As New XtraForm With {.Text = If(caption, "")}
        StyleDialog(f)
        Return f
    End Function

    Private Sub StyleDialog(f As Form)
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.MaximizeBox = False : f.MinimizeBox = False : f.ShowInTaskbar = False
        f.StartPosition = FormStartPosition.CenterScreen
        f.AutoScaleMode = AutoScaleMode.None
    End Sub

    Friend Function Choices(buttons As MessageBoxButtons) As DialogResult()
        Select Case buttons
            Case MessageBoxButtons.OKCancel : Return {DialogResult.OK, DialogResult.Cancel}
            Case Else : Return {DialogResult.OK}
        End Select
    End Function

    Friend Function ButtonsWidth(buttons As MessageBoxButtons) As Integer
        Return Choices(buttons).Length * (ButtonWidth + Gap) + Gap
    End Function

    ''' <summary>One Button per choice ("OK", "Cancel"), right-aligned at y; the first is the
    ''' AcceptButton, Cancel (or a lone OK) the CancelButton.</summary>
    Friend Function AddButtons(f As Form, buttons As MessageBoxButtons, y As Integer) As DialogResult()
        Dim results = Choices(buttons)
        Dim x = f.ClientSize.Width - results.Length * (ButtonWidth + Gap)
        For Each r In results
            Dim b As New Button With {.Text = r.ToString(), .Name = "btn" & r.ToString(), .DialogResult = r,
                .Bounds = New Rectangle(x, y, ButtonWidth, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            f.Controls.Add(b)
            x += ButtonWidth + Gap
            If f.AcceptButton Is Nothing Then f.AcceptButton = b
            If r = DialogResult.Cancel OrElse results.Length = 1 Then f.CancelButton = b
        Next
        Return results
    End Function

    ''' <summary>Shows f modally; closing it another way gives the last choice (OK when that is the only one).</summary>
    Friend Function Run(f As Form, results As DialogResult()) As DialogResult
        Dim r = f.ShowDialog()
        Return If(results.Contains(r), r, results.Last())
    End Function

    ''' <summary>Called off the UI thread, shows the dialog on the thread of the first open form instead.</summary>
    Friend Function OnUiThread(show As Func(Of DialogResult)) As DialogResult
        Dim main = If(Application.OpenForms.Count > 0, Application.OpenForms(0), Nothing)
        If main IsNot Nothing AndAlso main.InvokeRequired Then Return CType(main.Invoke(show), DialogResult)
        Return show()
    End Function

    ''' <summary>Prompt Label, path TextBox, OK (AcceptButton) and Cancel (CancelButton).</summary>
    Friend Function BuildPathDialog(f As Form, ByRef prompt As Label) As TextBox
        StyleDialog(f)
        f.ClientSize = New Size(440, 110)
        prompt = New Label With {.Name = "lblPrompt", .Location = New Point(12, 10), .Size = New Size(416, 20)}
        Dim box As New TextBox With {.Name = "txtPath", .Location = New Point(12, 34), .Width = 416}
        f.Controls.Add(prompt)
        f.Controls.Add(box)
        AddButtons(f, MessageBoxButtons.OKCancel, 72)
        Return box
    End Function
End Module

Public NotInheritable Class XtraMessageBox
    Private Sub New()
    End Sub

    ''' <summary>A modal form: caption as title, the text in a Label, one Button per choice (no icon is shown).</summary>
    Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
        Return OnUiThread(Function() ShowHere(text, caption, buttons))
    End Function

    Private Shared Function ShowHere(text As String, caption As String, buttons As MessageBoxButtons) As DialogResult
        Using f = NewDialogForm(caption)
            Dim lbl As New Label With {.Name = "lblMessage", .Text = If(text, ""), .UseMnemonic = False,
                .Location = New Point(14, 18), .AutoSize = False}
            Dim measured = TextRenderer.MeasureText(If(lbl.Text = "", " ", lbl.Text), lbl.Font, New Size(480, 0), TextFormatFlags.WordBreak)
            lbl.Size = New Size(measured.Width + 6, measured.Height + 4)
            f.Controls.Add(lbl)
            Dim contentHeight = Math.Max(lbl.Bottom, 46) + 14
            f.ClientSize = New Size(Math.Max(lbl.Right + 20, ButtonsWidth(buttons)), contentHeight + 42)
            Return Run(f, AddButtons(f, buttons, contentHeight + 4))
        End Using
    End Function
End Class

Public NotInheritable Class XtraDialog
    Private Sub New()
    End Sub

    ''' <summary>A modal form sized to content with the buttons below; content is taken out again
    ''' (not disposed) before returning.</summary>
    Public Shared Function Show(content As Control, caption As String, buttons As MessageBoxButtons) As DialogResult
        Return OnUiThread(Function() ShowHere(content, caption, buttons))
    End Function

    Private Shared Function ShowHere(content As Control, caption As String, buttons As MessageBoxButtons) As DialogResult
        Using f = NewDialogForm(caption)
            content.Location = Point.Empty
            f.Controls.Add(content)
            f.ClientSize = New Size(Math.Max(content.Width, ButtonsWidth(buttons)), content.Height + 42)
            Try
                Return Run(f, AddButtons(f, buttons, content.Height + 8))
            Finally
                f.Controls.Remove(content)
            End Try
        End Using
    End Function
End Class

''' <summary>Base of the path dialogs: a modal form with a prompt Label, one path TextBox, an "OK" Button
''' (AcceptButton; copies the TextBox into the path) and a "Cancel" Button (CancelButton).</summary>
Public MustInherit Class PathDialogForm
    Inherits XtraForm
    Friend ReadOnly Box As TextBox, Prompt As Label
    Private _path As String = ""

    Protected Sub New(title As String, promptText As String)
        Text = title
        Box = BuildPathDialog(Me, Prompt)
        Prompt.Text = promptText
        AddHandler CType(AcceptButton, Button).Click, Sub() _path = Box.Text
    End Sub

    Friend Property PathValue As String
        Get
            Return _path
        End Get
        Set(value As String)
            _path = If(value, "") : Box.Text = _path
        End Set
    End Property
End Class

Public Class XtraFolderBrowserDialog
    Inherits PathDialogForm
    Public Sub New()
        MyBase.New("Browse For Folder", "")
    End Sub
    Public Property Description As String
        Get
            Return Prompt.Text
        End Get
        Set(value As String)
            Prompt.Text = value
        End Set
    End Property
    Public Property SelectedPath As String
        Get
            Return PathValue
        End Get
        Set(value As String)
            PathValue = value
        End Set
    End Property
End Class

Public MustInherit Class FileDialogForm
    Inherits PathDialogForm
    Protected Sub New(title As String)
        MyBase.New(title, "File name:")
    End Sub
    Public Property Filter As String
    Public Property Title As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property
    Public Property FileName As String
        Get
            Return PathValue
        End Get
        Set(value As String)
            PathValue = value
        End Set
    End Property
End Class

Public Class XtraOpenFileDialog
    Inherits FileDialogForm
    Public Sub New()
        MyBase.New("Open")
    End Sub
End Class

Public Class XtraSaveFileDialog
    Inherits FileDialogForm
    Public Sub New()
        MyBase.New("Save As")
    End Sub
End Class

End Namespace
