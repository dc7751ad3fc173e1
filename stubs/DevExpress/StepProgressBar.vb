' Stand-in for the DevExpress WinForms library, built on plain Windows Forms controls; not the real thing.
' StepProgressBar (namespace DevExpress.XtraEditors): a row of steps, each Active or Inactive.
Imports System.Collections.ObjectModel
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

Public Enum StepProgressBarItemState
    Inactive
    Active
End Enum

Public Enum IndicatorDrawMode
    [Default]
    Svg
End Enum

Public Class StepProgressBarIndicatorOptions
    Public ReadOnly Property ActiveStateImageOptions As New ImageOptions()
    Public Property InactiveStateDrawMode As IndicatorDrawMode
    Public Property Width As Integer
End Class

Public Class StepProgressBarItemOptions
    Public ReadOnly Property Indicator As New StepProgressBarIndicatorOptions()
End Class

Public Class StepProgressBarContentBlock
    Private _caption As String
    Friend Event Changed As EventHandler
    Public Sub New()
        AddHandler ActiveStateImageOptions.Changed, Sub() RaiseEvent Changed(Me, EventArgs.Empty)
        AddHandler InactiveStateImageOptions.Changed, Sub() RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub
    Public ReadOnly Property ActiveStateImageOptions As New ImageOptions()
    Public ReadOnly Property InactiveStateImageOptions As New ImageOptions()
    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = value : RaiseEvent Changed(Me, EventArgs.Empty)
        End Set
    End Property
End Class

Public Class StepProgressBarItem
    Friend Owner As StepProgressBar
    Private _state As StepProgressBarItemState

    Public Sub New()
        AddHandler ContentBlock1.Changed, Sub() Repaint()
        AddHandler ContentBlock2.Changed, Sub() Repaint()
    End Sub

    Public Property Name As String
    Public ReadOnly Property ContentBlock1 As New StepProgressBarContentBlock()
    Public ReadOnly Property ContentBlock2 As New StepProgressBarContentBlock()
    Public ReadOnly Property Options As New StepProgressBarItemOptions()
    Public Property State As StepProgressBarItemState
        Get
            Return _state
        End Get
        Set(value As StepProgressBarItemState)
            _state = value : Repaint()
        End Set
    End Property

    Private Sub Repaint()
        If Owner IsNot Nothing Then Owner.Repaint()
    End Sub
End Class

Public Class StepProgressBarItemCollection
    Inherits Collection(Of StepProgressBarItem)
    Private ReadOnly _owner As StepProgressBar
    Friend Sub New(owner As StepProgressBar)
        _owner = owner
    End Sub
    ''' <summary>
    ''' Only insertion sets Owner and repaints; removing, replacing or clearing items leaves Owner
    ''' set and does not repaint, where the DevExpress control redraws on any change to Items.
    ''' </summary>
    Protected Overrides Sub InsertItem(index As Integer, item As StepProgressBarItem)
        MyBase.InsertItem(index, item)
        item.Owner = _owner : _owner.Repaint()
    End Sub
End Class

Public Class ContentBlockAppearance
    Public ReadOnly Property Caption As New AppearanceObject()
End Class

Public Class StepProgressBarItemAppearance
    Public ReadOnly Property ContentBlockAppearance As New ContentBlockAppearance()
End Class

Public Class StepProgressBarAppearances
    Public Property CommonInactiveColor As Color = Color.Silver
    Public ReadOnly Property ItemAppearance As New StepProgressBarItemAppearance()
End Class

''' <summary>Draws each item's indicator, image and caption left to right; active items are blue and bold.</summary>
Public Class StepProgressBar
    Inherits Control
    Implements ISupportInitialize
    Private Shared ReadOnly ActiveColor As Color = Color.FromArgb(0, 120, 215)

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
        Items = New StepProgressBarItemCollection(Me)
    End Sub

    Public ReadOnly Property Items As StepProgressBarItemCollection
    Public ReadOnly Property Appearances As New StepProgressBarAppearances()
    Public ReadOnly Property ItemOptions As New StepProgressBarItemOptions()
    Public Property ConnectorLineThickness As Integer = 2
    Public Property DistanceBetweenContentBlockElements As Integer
    Public Property IndentBetweenItems As Integer
    Public Property IndicatorLineThickness As Integer = 2

    Friend Sub Repaint()
        If IsHandleCreated AndAlso InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        Else
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Only the fixed circle, ContentBlock1's image and ContentBlock2's caption are drawn;
    ''' IndentBetweenItems, DistanceBetweenContentBlockElements, IndicatorLineThickness, ItemOptions
    ''' and the SVG images are never read, unlike DevExpress, which uses them to lay out and draw
    ''' each item.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim n = Items.Count
        If n = 0 Then Return
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim slot = ClientSize.Width / n, r = 9, cy = 14
        Dim cx = Function(i As Integer) CInt(slot * i + slot / 2)
        Dim inactive = If(Appearances.CommonInactiveColor.IsEmpty, Color.Silver, Appearances.CommonInactiveColor)
        Dim captionAppearance = Appearances.ItemAppearance.ContentBlockAppearance.Caption
        For i = 0 To n - 2
            Using p As New Pen(If(Items(i + 1).State = StepProgressBarItemState.Active, ActiveColor, inactive), Math.Max(1, ConnectorLineThickness))
                g.DrawLine(p, cx(i) + r, cy, cx(i + 1) - r, cy)
            End Using
        Next
        For i = 0 To n - 1
            Dim item = Items(i)
            Dim active = item.State = StepProgressBarItemState.Active
            Using b As New SolidBrush(If(active, ActiveColor, inactive))
                g.FillEllipse(b, cx(i) - r, cy - r, 2 * r, 2 * r)
            End Using
            Dim img = If(active, item.ContentBlock1.ActiveStateImageOptions.Image, item.ContentBlock1.InactiveStateImageOptions.Image)
            If img IsNot Nothing Then g.DrawImage(img, New Rectangle(cx(i) - 12, cy + r + 6, 24, 24))
            Dim baseFont = captionAppearance.GetFont(Font)
            Using f As New Font(baseFont, If(active, FontStyle.Bold, FontStyle.Regular))
                TextRenderer.DrawText(g, If(item.ContentBlock2.Caption, ""), f,
                    New Rectangle(CInt(slot * i), cy + r + 34, CInt(slot), f.Height + 4),
                    If(active, ActiveColor, ForeColor), TextFormatFlags.HorizontalCenter)
            End Using
        Next
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

End Namespace
