' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespaces DevExpress.XtraEditors.Controls (enums, EditorButton) and DevExpress.XtraEditors.Repository
' (the editors' Properties objects).
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Controls

Public Enum CheckBoxStyle
    [Default]
    SvgCheckBox2
    SvgToggle7
End Enum

Public Enum TextEditStyles
    Standard
    DisableTextEditor
    HideTextEditor
End Enum

Public Enum BorderStyles
    [Default]
    NoBorder
    Simple
End Enum

Public Enum ButtonPredefines
    Glyph
    Combo
End Enum

Public Class EditorButton
    ''' <summary>
    ''' The kind is ignored in this stub and no button is drawn; DevExpress's EditorButton stores it
    ''' as Kind and draws the matching glyph.
    ''' </summary>
    Public Sub New(kind As ButtonPredefines)
    End Sub
End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

''' <summary>Settings of an editor; the owning control listens to Changed (with the setting's name).</summary>
Public Class RepositoryItem
    Implements ISupportInitialize
    Friend Owner As Control
    Private _readOnly As Boolean
    Friend Event Changed(name As String)

    Public Sub New()
        AddHandler Appearance.Changed, Sub() OnChanged("Appearance")
    End Sub

    Public ReadOnly Property Appearance As New AppearanceObject()
    ''' <summary>
    ''' This property is never read in this stub, so the owning control stays focusable; in
    ''' DevExpress a value of False stops the editor from taking focus.
    ''' </summary>
    Public Property AllowFocused As Boolean = True
    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(value As Boolean)
            _readOnly = value : OnChanged("ReadOnly")
        End Set
    End Property

    Protected Friend Sub OnChanged(name As String)
        RaiseEvent Changed(name)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class CheckBoxStyleOptions
    Public Property Style As CheckBoxStyle
End Class

Public Class RepositoryItemCheckEdit
    Inherits RepositoryItem
    Private _caption As String
    ''' <summary>
    ''' CheckEdit does not read Style in this stub, so the box looks like a plain check box whatever
    ''' is set; DevExpress draws the chosen style.
    ''' </summary>
    Public ReadOnly Property CheckBoxOptions As New CheckBoxStyleOptions()
    ''' <summary>The owning CheckEdit's Text.</summary>
    Public Property Caption As String
        Get
            Return If(Owner Is Nothing, _caption, Owner.Text)
        End Get
        Set(value As String)
            _caption = value
            If Owner IsNot Nothing Then Owner.Text = value
        End Set
    End Property
End Class

Public Class RepositoryItemTextEdit
    Inherits RepositoryItem
End Class

Public Class RepositoryItemComboBox
    Inherits RepositoryItem
    ''' <summary>The owning ComboBoxEdit's item list.</summary>
    Public ReadOnly Property Items As ComboBox.ObjectCollection
        Get
            Dim c = TryCast(Owner, ComboBox)
            Return If(c Is Nothing, Nothing, c.Items)
        End Get
    End Property
    Public Property TextEditStyle As TextEditStyles
    Public ReadOnly Property Buttons As New List(Of EditorButton)
End Class

Public Class RepositoryItemToggleSwitch
    Inherits RepositoryItem
    Private _on As String = "On", _off As String = "Off"
    Public Property OnText As String
        Get
            Return _on
        End Get
        Set(value As String)
            _on = value : OnChanged("Text")
        End Set
    End Property
    Public Property OffText As String
        Get
            Return _off
        End Get
        Set(value As String)
            _off = value : OnChanged("Text")
        End Set
    End Property
End Class

Public Class RepositoryItemProgressBar
    Inherits RepositoryItem
    Public Property ShowTitle As Boolean
    Public Property PercentView As Boolean = True
    Public ReadOnly Property DisplayFormat As New FormatInfo()
    Public Property Minimum As Integer
    Public Property Maximum As Integer = 100

    ''' <summary>Share of the Minimum..Maximum range the value fills, 0 to 1.</summary>
    Friend Function GetFraction(value As Object) As Double
        Dim v As Double
        Try
            v = Convert.ToDouble(value, Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            Return 0
        End Try
        If Maximum <= Minimum Then Return 0
        Return Math.Max(0, Math.Min(1, (v - Minimum) / (Maximum - Minimum)))
    End Function

    ''' <summary>The bar's title: DisplayFormat when set, else the percentage (PercentView) or the value.</summary>
    Friend Function GetDisplayText(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        If Not String.IsNullOrEmpty(DisplayFormat.FormatString) Then Return DisplayFormat.GetDisplayText(value)
        If PercentView Then Return Math.Round(GetFraction(value) * 100).ToString() & "%"
        Return value.ToString()
    End Function
End Class

End Namespace
