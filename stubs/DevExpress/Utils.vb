' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' Namespaces DevExpress.Utils, DevExpress.Utils.Svg and DevExpress.Images.
Imports System.Collections.ObjectModel
Imports System.IO

Namespace DevExpress.Utils

Public Enum HorzAlignment
    [Default]
    Near
    Center
    Far
End Enum

Public Enum GroupStyle
    [Default]
    Light
    Title
    Card
End Enum

Public Enum GroupElementLocation
    AfterText
End Enum

Public Enum FormatType
    None
    Numeric
    DateTime
    Custom
End Enum

Public Enum ContextItemPanel
    Center
    Top
    Bottom
    Left
    Right
End Enum

Public Enum ContextItemPosition
    [Default]
    Near
    Center
    Far
End Enum

Public Class AppearanceOptions
    Public Property UseFont As Boolean
    Public Property UseTextOptions As Boolean
    Public Property UseBackColor As Boolean
End Class

Public Class TextOptions
    Private ReadOnly _owner As AppearanceObject
    Private _h As HorzAlignment
    Friend Sub New(owner As AppearanceObject)
        _owner = owner
    End Sub
    Public Property HAlignment As HorzAlignment
        Get
            Return _h
        End Get
        Set(value As HorzAlignment)
            _h = value : _owner.OnChanged()
        End Set
    End Property
End Class

''' <summary>Font, colours and alignment of a control part; owners listen to Changed and apply it.</summary>
Public Class AppearanceObject
    Private _font As Font, _sizeDelta As Integer, _styleDelta As FontStyle
    Private _back As Color = Color.Empty, _fore As Color = Color.Empty
    Friend Event Changed As EventHandler

    Public Sub New()
        TextOptions = New TextOptions(Me)
    End Sub

    Public ReadOnly Property Options As New AppearanceOptions()
    Public ReadOnly Property TextOptions As TextOptions

    ''' <summary>
    ''' Setting Font here leaves Options.UseFont False, and ApplyTo never reads Options; DevExpress
    ''' turns UseFont on when Font is set.
    ''' </summary>
    Public Property Font As Font
        Get
            Return _font
        End Get
        Set(value As Font)
            _font = value : OnChanged()
        End Set
    End Property
    Public Property FontSizeDelta As Integer
        Get
            Return _sizeDelta
        End Get
        Set(value As Integer)
            _sizeDelta = value : OnChanged()
        End Set
    End Property
    Public Property FontStyleDelta As FontStyle
        Get
            Return _styleDelta
        End Get
        Set(value As FontStyle)
            _styleDelta = value : OnChanged()
        End Set
    End Property
    Public Property BackColor As Color
        Get
            Return _back
        End Get
        Set(value As Color)
            _back = value : OnChanged()
        End Set
    End Property
    Public Property ForeColor As Color
        Get
            Return _fore
        End Get
        Set(value As Color)
            _fore = value : OnChanged()
        End Set
    End Property

    Friend Sub OnChanged()
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    Friend ReadOnly Property HasFont As Boolean
        Get
            Return _font IsNot Nothing OrElse _sizeDelta <> 0 OrElse _styleDelta <> FontStyle.Regular
        End Get
    End Property

    ''' <summary>Own Font (or baseFont) grown by FontSizeDelta and styled by FontStyleDelta.</summary>
    Friend Function GetFont(baseFont As Font) As Font
        Dim f = If(_font, baseFont)
        If _sizeDelta = 0 AndAlso _styleDelta = FontStyle.Regular Then Return f
        Return New Font(f.FontFamily, Math.Max(1.0F, f.Size + _sizeDelta), f.Style Or _styleDelta)
    End Function

    Friend Sub ApplyTo(c As Control)
        If HasFont Then c.Font = GetFont(Control.DefaultFont)
        Try
            If Not _back.IsEmpty Then c.BackColor = _back
        Catch ex As ArgumentException ' control without transparent back colour support
        End Try
        If Not _fore.IsEmpty Then c.ForeColor = _fore
    End Sub

    Friend Sub ApplyTo(s As DataGridViewCellStyle, baseFont As Font)
        If HasFont Then s.Font = GetFont(If(s.Font, baseFont))
        If Not _back.IsEmpty Then s.BackColor = _back
        If Not _fore.IsEmpty Then s.ForeColor = _fore
        Select Case TextOptions.HAlignment
            Case HorzAlignment.Near : s.Alignment = DataGridViewContentAlignment.MiddleLeft
            Case HorzAlignment.Center : s.Alignment = DataGridViewContentAlignment.MiddleCenter
            Case HorzAlignment.Far : s.Alignment = DataGridViewContentAlignment.MiddleRight
        End Select
    End Sub
End Class

Public Class FormatInfo
    Public Property FormatString As String = ""
    Public Property FormatType As FormatType

    ''' <summary>"{0:n2}"-style strings go through String.Format, others through IFormattable.</summary>
    Public Function GetDisplayText(value As Object) As String
        ' FormatType is never read, so FormatString applies even when FormatType is None, whereas
        ' DevExpress formats the value only for Numeric, DateTime or Custom.
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        If String.IsNullOrEmpty(FormatString) Then Return value.ToString()
        If FormatString.Contains("{") Then Return String.Format(FormatString, value)
        Dim f = TryCast(value, IFormattable)
        Return If(f Is Nothing, value.ToString(), f.ToString(FormatString, Nothing))
    End Function
End Class

Public Class ImageOptions
    Private _image As Image
    Friend Event Changed As EventHandler
    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value : OnChanged()
        End Set
    End Property
    ''' <summary>
    ''' Setting SvgImage or SvgImageSize raises no Changed and nothing draws them, whereas
    ''' DevExpress renders the SVG image.
    ''' </summary>
    Public Property SvgImage As Svg.SvgImage
    Public Property SvgImageSize As Size
    Protected Friend Sub OnChanged()
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub
End Class

Public Class ToolTipController
    Inherits Component
    Friend ReadOnly Tip As New ToolTip()

    Public Sub New(container As IContainer)
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>
    ''' Appearance is kept but never applied to the tooltip, while DevExpress uses it for the tip's
    ''' font and colours.
    ''' </summary>
    Public ReadOnly Property Appearance As New AppearanceObject()
    Public Property AutoPopDelay As Integer
        Get
            Return Tip.AutoPopDelay
        End Get
        Set(value As Integer)
            Tip.AutoPopDelay = value
        End Set
    End Property

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Tip.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Class ToolTipItem
    Public Property Text As String
End Class

Public Class SuperToolTipSetupArgs
    Public ReadOnly Property Title As New ToolTipItem()
    Public ReadOnly Property Contents As New ToolTipItem()
    Public ReadOnly Property Footer As New ToolTipItem()
    Public Property ShowFooterSeparator As Boolean
End Class

Public Class SuperToolTip
    Public ReadOnly Property Items As New List(Of ToolTipItem)

    ''' <summary>Items become title, contents and footer, in that order, leaving out the empty ones.</summary>
    Public Sub Setup(args As SuperToolTipSetupArgs)
        ' ShowFooterSeparator is ignored, so no separator item is added, unlike DevExpress, which
        ' puts one before the footer when it is True.
        Items.Clear()
        For Each part In {args.Title, args.Contents, args.Footer}
            If Not String.IsNullOrEmpty(part.Text) Then Items.Add(New ToolTipItem With {.Text = part.Text})
        Next
    End Sub

    Friend Function ToText() As String
        Return String.Join(Environment.NewLine, Items.Select(Function(i) i.Text))
    End Function
End Class

''' <summary>An editor's SuperTip shown, one item a line, through a WinForms ToolTip (its controller's, or a shared one).</summary>
Friend Class TipBinding
    Private Shared _shared As ToolTip
    Private ReadOnly _owner As Control
    Private _tip As SuperToolTip, _ctl As ToolTipController

    Friend Sub New(owner As Control)
        _owner = owner
    End Sub

    Friend Property SuperTip As SuperToolTip
        Get
            Return _tip
        End Get
        Set(value As SuperToolTip)
            _tip = value : Target().SetToolTip(_owner, If(value Is Nothing, Nothing, value.ToText()))
        End Set
    End Property

    Friend Property Controller As ToolTipController
        Get
            Return _ctl
        End Get
        Set(value As ToolTipController)
            Target().SetToolTip(_owner, Nothing)
            _ctl = value
            SuperTip = _tip
        End Set
    End Property

    Private Function Target() As ToolTip
        If _ctl IsNot Nothing Then Return _ctl.Tip
        If _shared Is Nothing Then _shared = New ToolTip()
        Return _shared
    End Function
End Class

Public Class ContextItemClickEventArgs
    Inherits EventArgs
    Public Sub New(dataItem As Object)
        Me.DataItem = dataItem
    End Sub
    Public ReadOnly Property DataItem As Object
End Class

Public Class ContextItemAlignmentOptions
    Public Property Panel As ContextItemPanel
    Public Property Position As ContextItemPosition
End Class

Public Class ContextItemImageOptionsCollection
    Public ReadOnly Property ItemNormal As New ImageOptions()
End Class

Public Class ContextItem
    Public Property Name As String
    Public Property Id As Guid
    Public ReadOnly Property AlignmentOptions As New ContextItemAlignmentOptions()
    Public ReadOnly Property ImageOptionsCollection As New ContextItemImageOptionsCollection()
    Public Event Click(sender As Object, e As ContextItemClickEventArgs)
    Friend Sub RaiseClick(sender As Object, e As ContextItemClickEventArgs)
        RaiseEvent Click(sender, e)
    End Sub
End Class

Public Class SimpleContextButton
    Inherits ContextItem
End Class

Public Class ContextItemCollection
    Inherits Collection(Of ContextItem)
    Friend Event Changed As EventHandler
    Protected Overrides Sub InsertItem(index As Integer, item As ContextItem)
        MyBase.InsertItem(index, item) : RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub
End Class

End Namespace

Namespace DevExpress.Utils.Svg

''' <summary>Nothing is kept or rendered.</summary>
Public Class SvgImage
    ' A .resx file reference creates the image from the file's stream.
    Public Sub New(stream As Stream)
    End Sub
End Class

End Namespace

Namespace DevExpress.Images

Public Class ImageResourceCache
    Public Shared ReadOnly Property [Default] As New ImageResourceCache()
    ''' <summary>Every path gives a blank, transparent 16x16 placeholder.</summary>
    Public Function GetImage(path As String) As Image
        Return New Bitmap(16, 16, Imaging.PixelFormat.Format32bppArgb)
    End Function
End Class

End Namespace
