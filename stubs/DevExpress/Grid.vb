' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespaces DevExpress.XtraGrid, .Columns, .Views.Base and .Views.Grid: a read-only DataGridView showing
' a list's rows in the view's columns.
Imports System.Collections.ObjectModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

Public Class GridControl
    Inherits UserControl
    Implements ISupportInitialize
    Friend ReadOnly Table As New DataGridView With {
        .Dock = DockStyle.Fill, .ReadOnly = True, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize}
    Private ReadOnly _uiThread As Integer = Threading.Thread.CurrentThread.ManagedThreadId
    Private _view As BaseView, _source As Object, _bound As IBindingList
    Private _queued As Integer, _columnsDirty As Boolean = True

    Public Sub New()
        Controls.Add(Table)
        AddHandler Table.CellPainting, AddressOf PaintProgressCell
    End Sub

    Public ReadOnly Property ViewCollection As New List(Of BaseView)
    Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)

    Public Property MainView As BaseView
        Get
            Return _view
        End Get
        Set(value As BaseView)
            _view = value
            If value IsNot Nothing Then value.Attach(Me)
            RequestRefresh(True)
        End Set
    End Property

    ''' <summary>An IList or IListSource; an IBindingList's changes (from any thread) refresh the grid.</summary>
    Public Property DataSource As Object
        Get
            Return _source
        End Get
        Set(value As Object)
            If _bound IsNot Nothing Then RemoveHandler _bound.ListChanged, AddressOf OnListChanged
            _source = value
            _bound = TryCast(GetList(), IBindingList)
            If _bound IsNot Nothing Then AddHandler _bound.ListChanged, AddressOf OnListChanged
            RequestRefresh(True)
        End Set
    End Property

    Friend Function GetList() As IList
        Dim ls = TryCast(_source, IListSource)
        Return If(ls IsNot Nothing, ls.GetList(), TryCast(_source, IList))
    End Function

    Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
        RequestRefresh(False)
    End Sub

    ' Rows may change on worker threads: refreshes off the UI thread are queued with BeginInvoke (one at a time).
    Friend Sub RequestRefresh(columns As Boolean)
        If columns Then _columnsDirty = True
        Dim onUi = If(IsHandleCreated, Not InvokeRequired, Threading.Thread.CurrentThread.ManagedThreadId = _uiThread)
        If onUi Then RefreshNow() : Return
        If Not IsHandleCreated OrElse IsDisposed Then Return ' done when the handle is created
        If Threading.Interlocked.Exchange(_queued, 1) = 1 Then Return
        Try
            BeginInvoke(New MethodInvoker(Sub()
                                              _queued = 0
                                              RefreshNow()
                                          End Sub))
        Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ObjectDisposedException
            _queued = 0
        End Try
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        _columnsDirty = True
        RefreshNow()
    End Sub

    Private Sub RefreshNow()
        If IsDisposed Then Return
        Dim view = TryCast(_view, GridView)
        If view Is Nothing Then Return
        If _columnsDirty Then
            _columnsDirty = False
            view.SyncColumns(Table, Font)
        End If
        Dim list = GetList()
        Dim n = If(list Is Nothing, 0, list.Count)
        If Table.Columns.Count = 0 Then n = 0
        While Table.Rows.Count > n
            Table.Rows.RemoveAt(Table.Rows.Count - 1)
        End While
        If Table.Rows.Count < n Then Table.Rows.Add(n - Table.Rows.Count)
        For r = 0 To Table.Rows.Count - 1
            For Each c As DataGridViewColumn In Table.Columns
                Table.Rows(r).Cells(c.Index).Value = view.GetRowCellValue(r, CType(c.Tag, GridColumn).FieldName)
            Next
        Next
        Table.Invalidate()
    End Sub

    ' A column whose ColumnEdit is a RepositoryItemProgressBar draws its value as a bar with the title text.
    Private Sub PaintProgressCell(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim col = TryCast(Table.Columns(e.ColumnIndex).Tag, GridColumn)
        Dim pb = If(col Is Nothing, Nothing, TryCast(col.ColumnEdit, RepositoryItemProgressBar))
        If pb Is Nothing Then Return
        Dim g = e.Graphics, cell = e.CellBounds
        Using back As New SolidBrush(e.CellStyle.BackColor)
            g.FillRectangle(back, cell)
        End Using
        Using grid As New Pen(Table.GridColor)
            g.DrawLine(grid, cell.Left, cell.Bottom - 1, cell.Right - 1, cell.Bottom - 1)
            g.DrawLine(grid, cell.Right - 1, cell.Top, cell.Right - 1, cell.Bottom - 1)
        End Using
        Dim bar As New Rectangle(cell.X + 3, cell.Y + 3, Math.Max(0, cell.Width - 8), Math.Max(0, cell.Height - 8))
        g.FillRectangle(Brushes.LightGreen, New Rectangle(bar.X, bar.Y, CInt(bar.Width * pb.GetFraction(e.Value)), bar.Height))
        g.DrawRectangle(SystemPens.ControlDark, bar)
        If pb.ShowTitle Then
            TextRenderer.DrawText(g, pb.GetDisplayText(e.Value), e.CellStyle.Font, bar, Color.Black,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        e.Handled = True
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _bound IsNot Nothing Then RemoveHandler _bound.ListChanged, AddressOf OnListChanged
        MyBase.Dispose(disposing)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
        RequestRefresh(True)
    End Sub
End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

Public Class BaseView
    Inherits Component
    Implements ISupportInitialize
    Private _grid As GridControl

    Public Property Name As String
    Public Property GridControl As GridControl
        Get
            Return _grid
        End Get
        Set(value As GridControl)
            _grid = value
            If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me
        End Set
    End Property

    Friend Sub Attach(grid As GridControl)
        _grid = grid
    End Sub

    ''' <summary>Column or appearance change: the grid rebuilds its columns.</summary>
    Friend Sub Changed()
        If _grid IsNot Nothing Then _grid.RequestRefresh(True)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

Public Enum DrawFocusRectStyle
    [Default]
    None
    CellFocus
    RowFocus
End Enum

Public Class GridViewAppearances
    Public ReadOnly Property Row As New AppearanceObject()
    Public ReadOnly Property HeaderPanel As New AppearanceObject()
End Class

Public Class GridOptionsCustomization
    Public Property AllowColumnMoving As Boolean = True
    Public Property AllowFilter As Boolean = True
    Public Property AllowGroup As Boolean = True
    Public Property AllowSort As Boolean = True
End Class

Public Class GridOptionsView
    Public Property ShowGroupPanel As Boolean = True
    Public Property ShowIndicator As Boolean = True
    Public Property ColumnAutoWidth As Boolean = True
End Class

Public Class GridOptionsMenu
    Public Property EnableColumnMenu As Boolean = True
End Class

Public Class GridOptionsSelection
    Public Property EnableAppearanceFocusedCell As Boolean = True
    Public Property EnableAppearanceFocusedRow As Boolean = True
End Class

Public Class GridView
    Inherits BaseView

    Public Sub New()
        Columns = New GridColumnCollection(Me)
        AddHandler Appearance.Row.Changed, Sub() Changed()
        AddHandler Appearance.HeaderPanel.Changed, Sub() Changed()
    End Sub

    Public ReadOnly Property Columns As GridColumnCollection
    Public ReadOnly Property Appearance As New GridViewAppearances()
    Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization()
    Public ReadOnly Property OptionsView As New GridOptionsView()
    Public ReadOnly Property OptionsMenu As New GridOptionsMenu()
    Public ReadOnly Property OptionsSelection As New GridOptionsSelection()
    Public Property FocusRectStyle As DrawFocusRectStyle

    ''' <summary>The named property of the row object at rowHandle (Nothing when out of range).</summary>
    Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
        Dim list = If(GridControl Is Nothing, Nothing, GridControl.GetList())
        If list Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= list.Count Then Return Nothing
        Dim row = list(rowHandle)
        If row Is Nothing Then Return Nothing
        Dim p = TypeDescriptor.GetProperties(row).Find(fieldName, True)
        Return If(p Is Nothing, Nothing, p.GetValue(row))
    End Function


    ''' <summary>Rebuilds the DataGridView's columns (captions, widths, fonts, alignment) from Columns.</summary>
    Friend Sub SyncColumns(t As DataGridView, baseFont As Font)
        t.Columns.Clear()
        t.RowHeadersVisible = OptionsView.ShowIndicator
        t.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving
        Dim rowFont = Appearance.Row.GetFont(baseFont)
        t.DefaultCellStyle.Font = rowFont
        t.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.GetFont(baseFont)
        t.RowTemplate.Height = rowFont.Height + 8
        ' Only EnableAppearanceFocusedRow is read in this stub; FocusRectStyle and
        ' EnableAppearanceFocusedCell change nothing, while in DevExpress they set the focus frame
        ' and the focused cell's highlight.
        If Not OptionsSelection.EnableAppearanceFocusedRow Then
            t.DefaultCellStyle.SelectionBackColor = If(t.DefaultCellStyle.BackColor.IsEmpty, SystemColors.Window, t.DefaultCellStyle.BackColor)
            t.DefaultCellStyle.SelectionForeColor = If(t.DefaultCellStyle.ForeColor.IsEmpty, SystemColors.WindowText, t.DefaultCellStyle.ForeColor)
        End If
        For Each col In Columns
            Dim fixedWidth = col.MaxWidth > 0
            ' In this stub columns are never sortable, whatever OptionsCustomization.AllowSort
            ' says, and AllowFilter, AllowGroup, ShowGroupPanel, EnableColumnMenu and
            ' OptionsColumn.AllowEdit are read nowhere, so none of those features appear; in
            ' DevExpress's GridView each of them is on by default.
            Dim c As New DataGridViewTextBoxColumn With {
                .Name = col.FieldName, .HeaderText = If(String.IsNullOrEmpty(col.Caption), col.FieldName, col.Caption),
                .Visible = col.Visible, .Tag = col, .ReadOnly = True, .SortMode = DataGridViewColumnSortMode.NotSortable,
                .Width = If(col.Width > 0, If(fixedWidth, Math.Min(col.Width, col.MaxWidth), col.Width), 75),
                .AutoSizeMode = If(OptionsView.ColumnAutoWidth AndAlso Not fixedWidth,
                    DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.None)}
            col.AppearanceCell.ApplyTo(c.DefaultCellStyle, rowFont)
            col.AppearanceHeader.ApplyTo(c.HeaderCell.Style, t.ColumnHeadersDefaultCellStyle.Font)
            If col.AppearanceCell.BackColor <> Color.Empty Then c.DefaultCellStyle.SelectionBackColor = col.AppearanceCell.BackColor
            If col.AppearanceCell.ForeColor <> Color.Empty Then c.DefaultCellStyle.SelectionForeColor = col.AppearanceCell.ForeColor
            t.Columns.Add(c)
        Next
    End Sub
End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

Public Class OptionsColumn
    Public Property AllowEdit As Boolean = True
    Public Property AllowShowHide As Boolean = True
End Class

Public Class GridColumn
    Friend View As GridView
    Private _field As String, _caption As String, _width, _maxWidth As Integer
    Private _visible As Boolean = True, _edit As RepositoryItem

    Public Sub New()
        AddHandler AppearanceCell.Changed, Sub() Changed()
        AddHandler AppearanceHeader.Changed, Sub() Changed()
    End Sub

    Public ReadOnly Property OptionsColumn As New OptionsColumn()
    Public ReadOnly Property AppearanceHeader As New AppearanceObject()
    Public ReadOnly Property AppearanceCell As New AppearanceObject()

    Public Property FieldName As String
        Get
            Return _field
        End Get
        Set(value As String)
            _field = value : Changed()
        End Set
    End Property
    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = value : Changed()
        End Set
    End Property
    Public Property Width As Integer
        Get
            Return _width
        End Get
        Set(value As Integer)
            _width = value : Changed()
        End Set
    End Property
    Public Property MaxWidth As Integer
        Get
            Return _maxWidth
        End Get
        Set(value As Integer)
            _maxWidth = value : Changed()
        End Set
    End Property
    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value : Changed()
        End Set
    End Property
    Public Property ColumnEdit As RepositoryItem
        Get
            Return _edit
        End Get
        Set(value As RepositoryItem)
            _edit = value : Changed()
        End Set
    End Property

    Private Sub Changed()
        If View IsNot Nothing Then View.Changed()
    End Sub
End Class

Public Class GridColumnCollection
    Inherits Collection(Of GridColumn)
    Private ReadOnly _view As GridView

    Friend Sub New(view As GridView)
        _view = view
    End Sub

    Public Function AddField(fieldName As String) As GridColumn
        ' The new column keeps Visible = True and so shows at once in this stub; in DevExpress
        ' AddField adds a hidden column, and AddVisible is the call that shows it.
        Dim c As New GridColumn With {.FieldName = fieldName}
        Add(c)
        Return c
    End Function

    Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
        Get
            Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
        MyBase.InsertItem(index, item)
        item.View = _view : _view.Changed()
    End Sub
End Class

End Namespace
