' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespace DevExpress.XtraTab: a TabControl whose pages can be disabled.
Imports DevExpress.Utils

Namespace DevExpress.XtraTab

Public Class XtraTabPage
    Inherits TabPage
    Private _enabled As Boolean = True

    Public ReadOnly Property ImageOptions As New ImageOptions()

    ''' <summary>A disabled page keeps its tab but cannot be selected, by click or by code.</summary>
    Public Property PageEnabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
            Enabled = value
        End Set
    End Property
End Class

Public Class PageAppearance
    Public ReadOnly Property Header As New AppearanceObject()
End Class

Public Class XtraTabControl
    Inherits TabControl
    Implements ISupportInitialize
    Private _pending As XtraTabPage

    Public ReadOnly Property AppearancePage As New PageAppearance()

    Public Property SelectedTabPage As XtraTabPage
        Get
            Return TryCast(SelectedTab, XtraTabPage)
        End Get
        Set(value As XtraTabPage)
            If value Is Nothing OrElse Not value.PageEnabled Then Return
            If TabPages.Contains(value) Then SelectedTab = value Else _pending = value
        End Set
    End Property

    Private Shared Function IsEnabledPage(p As TabPage) As Boolean
        Dim x = TryCast(p, XtraTabPage)
        Return x Is Nothing OrElse x.PageEnabled
    End Function

    ' Mono and .NET raise Selecting for clicks and for code; cancelling it keeps a disabled page out.
    Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
        If e.TabPage IsNot Nothing AndAlso Not IsEnabledPage(e.TabPage) Then e.Cancel = True
        MyBase.OnSelecting(e)
    End Sub

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If e.Control Is _pending Then
            _pending = Nothing
            SelectedTab = CType(e.Control, TabPage)
        End If
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

End Namespace
