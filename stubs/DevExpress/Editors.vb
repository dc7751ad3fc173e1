' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespace DevExpress.XtraEditors: forms, labels, buttons, panels and editors.
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

Public Enum LabelAutoSizeMode
    [Default]
    None
    Horizontal
    Vertical
End Enum

Public Enum ImageAlignToText
    None
    LeftCenter
    RightCenter
End Enum

Public Enum ImageLocation
    [Default]
    MiddleCenter
    MiddleLeft
    MiddleRight
End Enum

Public Enum SvgImageSizeMode
    Clip
    Stretch
    Zoom
    Squeeze
End Enum

Public Class FormIconOptions
    Private ReadOnly _form As Form
    Friend Sub New(f As Form)
        _form = f
    End Sub
    Public Property Icon As Icon
        Get
            Return _form.Icon
        End Get
        Set(value As Icon)
            _form.Icon = value
        End Set
    End Property
End Class

Public Class XtraForm
    Inherits Form
    Public Sub New()
        IconOptions = New FormIconOptions(Me)
    End Sub
    Public ReadOnly Property IconOptions As FormIconOptions
    ' A form opened while the dark skin is active takes it.
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        UserLookAndFeel.Default.ApplyCurrent(Me)
    End Sub
End Class

Public Class XtraUserControl
    Inherits UserControl
End Class

Public Class LabelControl
    Inherits Label
    Private _mode As LabelAutoSizeMode

    Public Sub New()
        AutoSize = True
        AddHandler Appearance.Changed, Sub() ApplyAppearance()
    End Sub

    Public ReadOnly Property Appearance As New AppearanceObject()

    ''' <summary>Vertical: the width stays and the height follows the wrapped text.</summary>
    Public Property AutoSizeMode As LabelAutoSizeMode
        Get
            Return _mode
        End Get
        Set(value As LabelAutoSizeMode)
            _mode = value
            AutoSize = value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal
            FitHeight()
        End Set
    End Property

    Private Sub ApplyAppearance()
        Appearance.ApplyTo(Me)
        Select Case Appearance.TextOptions.HAlignment
            Case HorzAlignment.Center : TextAlign = ContentAlignment.TopCenter
            Case HorzAlignment.Far : TextAlign = ContentAlignment.TopRight
            Case Else : TextAlign = ContentAlignment.TopLeft
        End Select
        FitHeight()
    End Sub

    Private Sub FitHeight()
        If _mode <> LabelAutoSizeMode.Vertical OrElse Width <= 0 Then Return
        Height = TextRenderer.MeasureText(If(Text = "", " ", Text), Font, New Size(Width, 0), TextFormatFlags.WordBreak).Height + Padding.Vertical
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e) : FitHeight()
    End Sub
End Class

Public Class HyperlinkLabelControl
    Inherits LabelControl
    Public Sub New()
        Cursor = Cursors.Hand
        ' Text is drawn as plain label text in this stub, while DevExpress's HyperlinkLabelControl
        ' turns href tags in the text into links and raises HyperlinkClick when one is clicked.
        ForeColor = Color.RoyalBlue
    End Sub
End Class

Public Class SimpleButtonImageOptions
    Inherits ImageOptions
    Private _align As ImageAlignToText, _location As ImageLocation
    Public Property ImageToTextAlignment As ImageAlignToText
        Get
            Return _align
        End Get
        Set(value As ImageAlignToText)
            _align = value : OnChanged()
        End Set
    End Property
    Public Property Location As ImageLocation
        Get
            Return _location
        End Get
        Set(value As ImageLocation)
            _location = value : OnChanged()
        End Set
    End Property
End Class

Public Class SimpleButton
    Inherits Button

    Public Sub New()
        AddHandler ImageOptions.Changed, Sub() ApplyImage()
        AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(Me)
    End Sub

    Public ReadOnly Property ImageOptions As New SimpleButtonImageOptions()
    Public ReadOnly Property Appearance As New AppearanceObject()

    Private Sub ApplyImage()
        Image = ImageOptions.Image
        Select Case ImageOptions.ImageToTextAlignment
            Case ImageAlignToText.LeftCenter : TextImageRelation = TextImageRelation.ImageBeforeText
            Case ImageAlignToText.RightCenter : TextImageRelation = TextImageRelation.TextBeforeImage
            Case Else : TextImageRelation = TextImageRelation.Overlay
        End Select
        Select Case ImageOptions.Location
            Case ImageLocation.MiddleLeft : ImageAlign = ContentAlignment.MiddleLeft
            Case ImageLocation.MiddleRight : ImageAlign = ContentAlignment.MiddleRight
            Case Else : ImageAlign = ContentAlignment.MiddleCenter
        End Select
    End Sub
End Class

Public Class PanelControl
    Inherits Panel
    Implements ISupportInitialize
    Private _border As BorderStyles

    Public Sub New()
        MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(Me)
    End Sub

    Public ReadOnly Property Appearance As New AppearanceObject()
    Public Shadows Property BorderStyle As BorderStyles
        Get
            Return _border
        End Get
        Set(value As BorderStyles)
            _border = value
            MyBase.BorderStyle = If(value = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>A horizontal line across the middle.</summary>
Public Class SeparatorControl
    Inherits Control
    Implements ISupportInitialize
    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        TabStop = False
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height \ 2, Width, Height \ 2)
    End Sub
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>Holds an SvgImage; draws nothing (SVG is not rendered).</summary>
Public Class SvgImageBox
    Inherits Control
    Implements ISupportInitialize
    Public Property SvgImage As Svg.SvgImage
    Public Property SizeMode As SvgImageSizeMode
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class CheckEdit
    Inherits CheckBox
    Private ReadOnly _tips As TipBinding

    Public Sub New()
        _tips = New TipBinding(Me)
        Properties = New RepositoryItemCheckEdit() With {.Owner = Me}
        AddHandler Properties.Changed, AddressOf SyncProperty
    End Sub

    Public ReadOnly Property Properties As RepositoryItemCheckEdit
    Public Property SuperTip As SuperToolTip
        Get
            Return _tips.SuperTip
        End Get
        Set(value As SuperToolTip)
            _tips.SuperTip = value
        End Set
    End Property

    ''' <summary>When True a click does not toggle the box; code can still set Checked.</summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return Properties.ReadOnly
        End Get
        Set(value As Boolean)
            Properties.ReadOnly = value
        End Set
    End Property

    ''' <summary>True / False; Nothing unchecks.</summary>
    Public Property EditValue As Object
        Get
            Return Checked
        End Get
        Set(value As Object)
            Checked = value IsNot Nothing AndAlso value IsNot DBNull.Value AndAlso CBool(value)
        End Set
    End Property

    Private Sub SyncProperty(name As String)
        If name = "ReadOnly" Then AutoCheck = Not Properties.ReadOnly
        If name = "Appearance" Then Properties.Appearance.ApplyTo(Me)
    End Sub
End Class

Public Class TextEdit
    Inherits TextBox

    Public Sub New()
        Properties = New RepositoryItemTextEdit() With {.Owner = Me}
        AddHandler Properties.Changed, AddressOf SyncProperty
    End Sub

    Public ReadOnly Property Properties As RepositoryItemTextEdit

    ''' <summary>The text.</summary>
    Public Property EditValue As Object
        Get
            ' In this stub the getter always returns the Text string, so a number or date set
            ' through EditValue comes back as its ToString text; DevExpress's TextEdit returns the
            ' object that was assigned.
            Return Text
        End Get
        Set(value As Object)
            Text = If(value Is Nothing, "", value.ToString())
        End Set
    End Property

    Private Sub SyncProperty(name As String)
        If name = "ReadOnly" Then [ReadOnly] = Properties.ReadOnly
    End Sub
End Class

Public Class MemoEdit
    Inherits TextEdit
    Public Sub New()
        Multiline = True
        ScrollBars = ScrollBars.Vertical
    End Sub
End Class

''' <summary>A drop-down list; Properties.Items is the ComboBox's own item list.</summary>
Public Class ComboBoxEdit
    Inherits ComboBox
    Private ReadOnly _tips As TipBinding

    Public Sub New()
        _tips = New TipBinding(Me)
        ' In this stub the list never accepts typing, whatever Properties.TextEditStyle holds; in
        ' DevExpress the default Standard style lets the user type into the box, and only
        ' DisableTextEditor or HideTextEditor stop that.
        DropDownStyle = ComboBoxStyle.DropDownList
        Properties = New RepositoryItemComboBox() With {.Owner = Me}
        AddHandler Properties.Changed, Sub(n) If n = "Appearance" Then Properties.Appearance.ApplyTo(Me)
    End Sub

    Public ReadOnly Property Properties As RepositoryItemComboBox
    Public Property SuperTip As SuperToolTip
        Get
            Return _tips.SuperTip
        End Get
        Set(value As SuperToolTip)
            _tips.SuperTip = value
        End Set
    End Property
    Public Property ToolTipController As ToolTipController
        Get
            Return _tips.Controller
        End Get
        Set(value As ToolTipController)
            _tips.Controller = value
        End Set
    End Property
End Class

''' <summary>A push-like CheckBox showing OnText / OffText; Toggled follows every change of IsOn.</summary>
Public Class ToggleSwitch
    Inherits CheckBox
    Public Event Toggled As EventHandler

    Public Sub New()
        Appearance = System.Windows.Forms.Appearance.Button
        TextAlign = ContentAlignment.MiddleCenter
        Properties = New RepositoryItemToggleSwitch() With {.Owner = Me}
        AddHandler Properties.Changed, AddressOf SyncProperty
        UpdateText()
    End Sub

    Public ReadOnly Property Properties As RepositoryItemToggleSwitch
    Public Property IsOn As Boolean
        Get
            Return Checked
        End Get
        Set(value As Boolean)
            Checked = value
        End Set
    End Property

    Protected Overrides Sub OnCheckedChanged(e As EventArgs)
        MyBase.OnCheckedChanged(e)
        UpdateText()
        RaiseEvent Toggled(Me, EventArgs.Empty)
    End Sub

    Private Sub UpdateText()
        Text = If(Checked, Properties.OnText, Properties.OffText)
    End Sub

    Private Sub SyncProperty(name As String)
        If name = "Text" Then UpdateText()
        If name = "Appearance" Then Properties.Appearance.ApplyTo(Me)
    End Sub
End Class

Public Class ProgressBarControl
    Inherits ProgressBar

    Public Sub New()
        Properties = New RepositoryItemProgressBar() With {.Owner = Me}
    End Sub

    Public ReadOnly Property Properties As RepositoryItemProgressBar
    ''' <summary>The bar's value, clamped to Minimum..Maximum.</summary>
    Public Property Position As Integer
        Get
            Return Value
        End Get
        Set(v As Integer)
            ' This clamps to the WinForms ProgressBar's own Minimum and Maximum, which are 0 and
            ' 100 unless changed; Properties.Minimum and Properties.Maximum are not read here,
            ' while DevExpress's ProgressBarControl takes its range from them.
            Value = Math.Max(Minimum, Math.Min(Maximum, v))
        End Set
    End Property
End Class

End Namespace
