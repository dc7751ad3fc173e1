' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' GroupControl with header buttons, ListBoxControl with context buttons, and the button types they use
' (namespaces DevExpress.XtraEditors, .ButtonPanel, .ButtonsPanelControl and DevExpress.XtraBars.Docking2010).
Imports System.Collections.ObjectModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraEditors.ButtonsPanelControl

Namespace DevExpress.XtraBars.Docking2010

Public Enum ButtonStyle
    PushButton
    CheckButton
End Enum

Public Class BaseButtonEventArgs
    Inherits EventArgs
End Class

End Namespace

Namespace DevExpress.XtraEditors.ButtonPanel

Public Interface IBaseButton
    ReadOnly Property Properties As ButtonProperties
End Interface

Public Class ButtonProperties
    Public Property Caption As String
    Public Property Enabled As Boolean = True
    Public Property Visible As Boolean = True
End Class

Public Class BaseButtonCollection
    Inherits Collection(Of IBaseButton)
    Friend Event Changed As EventHandler
    Public Sub AddRange(buttons As IEnumerable(Of IBaseButton))
        For Each b In buttons
            Add(b)
        Next
    End Sub
    Protected Overrides Sub InsertItem(index As Integer, item As IBaseButton)
        MyBase.InsertItem(index, item) : RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub
End Class

End Namespace

Namespace DevExpress.XtraEditors.ButtonsPanelControl

Public Class ButtonImageOptions
    Inherits ImageOptions
End Class

Public Class GroupBoxButton
    Implements IBaseButton

    ' The designer's 13-argument call; only caption, enabled and visible are kept.
    Public Sub New(caption As String, flag As Boolean, imageOptions As ButtonImageOptions, style As ButtonStyle,
                   toolTip As String, groupIndex As Integer, enabled As Boolean, superTip As Object,
                   visible As Boolean, isChecked As Boolean, useCaption As Boolean, tag As Object, visibleIndex As Integer)
        Properties = New ButtonProperties With {.Caption = caption, .Enabled = enabled, .Visible = visible}
    End Sub

    Public ReadOnly Property Properties As ButtonProperties Implements IBaseButton.Properties
End Class

End Namespace

Namespace DevExpress.XtraEditors

''' <summary>A GroupBox; each CustomHeaderButtons entry is a real Button in the caption row whose
''' click raises CustomButtonClick.</summary>
Public Class GroupControl
    Inherits GroupBox
    Implements ISupportInitialize
    Private ReadOnly _buttons As New List(Of Button)
    Public Event CustomButtonClick(sender As Object, e As BaseButtonEventArgs)

    Public Sub New()
        AddHandler CustomHeaderButtons.Changed, Sub() BuildHeaderButtons()
    End Sub

    Public ReadOnly Property CustomHeaderButtons As New BaseButtonCollection()
    ''' <summary>
    ''' GroupStyle is only stored and nothing in this stub reads it, whereas DevExpress draws the
    ''' group's frame and caption differently for each style.
    ''' </summary>
    Public Property GroupStyle As GroupStyle
    ''' <summary>The buttons always follow the caption (AfterText).</summary>
    Public Property CustomHeaderButtonsLocation As GroupElementLocation

    Private Sub BuildHeaderButtons()
        For Each b In _buttons
            Controls.Remove(b) : b.Dispose()
        Next
        _buttons.Clear()
        For Each hb In CustomHeaderButtons
            Dim b As New Button With {.Text = hb.Properties.Caption, .Name = "HeaderButton_" & hb.Properties.Caption,
                .Tag = hb, .TabStop = False, .Enabled = hb.Properties.Enabled, .Visible = hb.Properties.Visible}
            ' Every click raises CustomButtonClick with empty event args, so a handler cannot tell
            ' which header button was pressed; in DevExpress, BaseButtonEventArgs.Button
            ' identifies the clicked button.
            AddHandler b.Click, Sub() RaiseEvent CustomButtonClick(Me, New BaseButtonEventArgs())
            _buttons.Add(b)
            Controls.Add(b)
            b.BringToFront()
        Next
        LayoutHeaderButtons()
    End Sub

    Private Sub LayoutHeaderButtons()
        If _buttons.Count = 0 Then Return
        Dim h = Math.Max(20, Font.Height + 6)
        Dim widths = _buttons.Select(Function(b) TextRenderer.MeasureText(b.Text, b.Font).Width + 16).ToList()
        Dim x As Integer = 12 + TextRenderer.MeasureText(Text, Font).Width
        For i = 0 To _buttons.Count - 1
            _buttons(i).SetBounds(x, 0, widths(i), h)
            x += widths(i) + 2
        Next
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e) : LayoutHeaderButtons()
    End Sub
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e) : LayoutHeaderButtons()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>A ListBox in a panel. The selected row shows one small Button per ContextButtons entry at
''' its right end; a click raises that item's Click with e.DataItem = the row's value.</summary>
Public Class ListBoxControl
    Inherits Panel
    Implements ISupportInitialize
    Private ReadOnly _list As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly _buttons As New List(Of Button)

    Public Sub New()
        Controls.Add(_list)
        AddHandler _list.SelectedIndexChanged, Sub() PlaceContextButtons()
        AddHandler _list.Resize, Sub() PlaceContextButtons()
        AddHandler ContextButtons.Changed, Sub() BuildContextButtons()
    End Sub

    Public ReadOnly Property Items As ListBox.ObjectCollection
        Get
            Return _list.Items
        End Get
    End Property
    Public ReadOnly Property ItemCount As Integer
        Get
            Return _list.Items.Count
        End Get
    End Property
    Public ReadOnly Property ContextButtons As New ContextItemCollection()

    Private Sub BuildContextButtons()
        For Each b In _buttons
            Controls.Remove(b) : b.Dispose()
        Next
        _buttons.Clear()
        For Each ci In ContextButtons
            Dim item = ci
            Dim b As New Button With {.Text = "X", .Tag = ci, .TabStop = False, .Visible = False,
                .FlatStyle = FlatStyle.Flat, .Padding = Padding.Empty, .Margin = Padding.Empty}
            AddHandler b.Click, Sub() OnContextClick(item)
            _buttons.Add(b)
            Controls.Add(b)
            b.BringToFront()
        Next
        PlaceContextButtons()
    End Sub

    Private Sub OnContextClick(item As ContextItem)
        Dim idx = _list.SelectedIndex
        If idx < 0 OrElse idx >= _list.Items.Count Then Return
        item.RaiseClick(Me, New ContextItemClickEventArgs(_list.Items(idx)))
        PlaceContextButtons()
    End Sub

    Private Sub PlaceContextButtons()
        Dim idx = _list.SelectedIndex
        Dim show = idx >= 0 AndAlso idx < _list.Items.Count
        Dim r = If(show, _list.GetItemRectangle(idx), Rectangle.Empty)
        Dim size = Math.Max(16, r.Height)
        ' ListBox client origin inside this panel (the ListBox fills the panel).
        Dim x = _list.Left + (_list.Width + _list.ClientSize.Width) \ 2 - 2
        Dim y = _list.Top + (_list.Height - _list.ClientSize.Height) \ 2 + r.Top
        For Each b In _buttons
            Dim ci = CType(b.Tag, ContextItem)
            b.Name = ci.Name
            x -= size
            b.SetBounds(x, y, size, size)
            b.Visible = show
        Next
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

End Namespace
