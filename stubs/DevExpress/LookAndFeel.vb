' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespace DevExpress.LookAndFeel: a dark and a light "skin" that recolour open forms.

Namespace DevExpress.LookAndFeel

Public NotInheritable Class SkinStyle
    Public Shared ReadOnly Office2019Black As New SkinStyle(True)
    Public Shared ReadOnly Office2019Colorful As New SkinStyle(False)

    Private Sub New(dark As Boolean)
        IsDark = dark
    End Sub
    Friend ReadOnly Property IsDark As Boolean
End Class

Public Class UserLookAndFeel
    Private Shared ReadOnly DarkBack As Color = Color.FromArgb(45, 45, 48)
    Private Shared ReadOnly DarkEntry As Color = Color.FromArgb(30, 30, 30)
    Private _style As SkinStyle = SkinStyle.Office2019Colorful

    Public Shared ReadOnly Property [Default] As New UserLookAndFeel()

    ''' <summary>Recolours every open form and its child controls; forms opened later take the style on Load.</summary>
    Public Sub SetSkinStyle(style As SkinStyle)
        If style Is Nothing Then Return
        _style = style
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            Paint(f, style.IsDark)
        Next
    End Sub

    Friend Sub ApplyCurrent(f As Form)
        If _style.IsDark Then Paint(f, True)
    End Sub

    ' Controls of other libraries (apart from forms and XtraUserControls) keep their own colours.
    Private Shared Sub Paint(c As Control, dark As Boolean)
        Dim asm = c.GetType().Assembly
        If Not (TypeOf c Is Form OrElse TypeOf c Is XtraEditors.XtraUserControl OrElse
                asm Is GetType(UserLookAndFeel).Assembly OrElse asm Is GetType(Control).Assembly) Then Return
        Dim entry = TypeOf c Is TextBoxBase OrElse TypeOf c Is ListBox OrElse TypeOf c Is ComboBox
        If dark Then
            c.BackColor = If(entry, DarkEntry, DarkBack)
            c.ForeColor = Color.White
        Else
            c.BackColor = If(entry, SystemColors.Window, SystemColors.Control)
            c.ForeColor = If(entry, SystemColors.WindowText, SystemColors.ControlText)
            Dim b = TryCast(c, ButtonBase)
            If b IsNot Nothing Then b.UseVisualStyleBackColor = True
        End If
        Dim g = TryCast(c, DataGridView)
        If g IsNot Nothing Then
            g.EnableHeadersVisualStyles = Not dark
            g.BackgroundColor = If(dark, DarkBack, SystemColors.AppWorkspace)
            g.DefaultCellStyle.BackColor = If(dark, DarkEntry, SystemColors.Window)
            g.DefaultCellStyle.ForeColor = If(dark, Color.White, SystemColors.WindowText)
            g.ColumnHeadersDefaultCellStyle.BackColor = If(dark, DarkBack, SystemColors.Control)
            g.ColumnHeadersDefaultCellStyle.ForeColor = If(dark, Color.White, SystemColors.ControlText)
        End If
        For Each child As Control In c.Controls
            Paint(child, dark)
        Next
        c.Invalidate()
    End Sub
End Class

End Namespace
