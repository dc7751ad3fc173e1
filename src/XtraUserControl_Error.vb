Partial Public Class XtraUserControl_Error

    ''' <summary>
    ''' InitializeComponent creates every child control, so it must run before any is used.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
