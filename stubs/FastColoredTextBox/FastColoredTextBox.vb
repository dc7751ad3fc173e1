' Stand-in for the FastColoredTextBox code editor control, written from the program's calls only:
' a read-only text view (a UserControl holding a multiline, read-only TextBox with scroll bars).
' Editor-only settings (folding, brackets, zoom, service colours...) are kept but have no effect.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO

Namespace FastColoredTextBoxNS

    Public Class FastColoredTextBox
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                                   .WordWrap = False, .Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None}

        Public Sub New()
            Controls.Add(box)
        End Sub

        Public Property AutoCompleteBracketsList As Char()
        Public Shadows Property AutoScrollMinSize As Size ' kept only: the inner TextBox scrolls
        Public Property BackBrush As Brush
        Public Property CharHeight As Integer
        Public Property CharWidth As Integer
        Public Property DisabledColor As Color
        Public Property IsReplaceMode As Boolean
        Public Property Paddings As Padding
        Public Property SelectionColor As Color
        Public Property ServiceColors As New ServiceColors()
        Public Property Zoom As Integer = 100
        Public Property ShowFoldingLines As Boolean
        Public Property HighlightFoldingIndicator As Boolean
        Public Property LineNumberColor As Color
        Public Property FoldingIndicatorColor As Color
        Public Property IndentBackColor As Color

        Public Property WordWrap As Boolean
            Get
                Return box.WordWrap
            End Get
            Set(value As Boolean)
                box.WordWrap = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return box.ReadOnly
            End Get
            Set(value As Boolean)
                box.ReadOnly = value
            End Set
        End Property

        ''' <summary>Shows the file's text; the file may still be open for writing elsewhere.</summary>
        Public Sub OpenBindingFile(fileName As String, enc As System.Text.Encoding)
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete),
                  reader As New StreamReader(fs, enc)
                Dim s = reader.ReadToEnd()
                ' A Windows TextBox breaks lines only at CR LF.
                If Environment.NewLine = vbCrLf Then s = System.Text.RegularExpressions.Regex.Replace(s, "(?<!\r)\n", vbCrLf)
                box.Text = s
            End Using
        End Sub

        ' Colours and font pass to the inner TextBox (which cannot take a transparent background).
        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            If BackColor.A = 255 Then box.BackColor = BackColor
        End Sub

        Protected Overrides Sub OnForeColorChanged(e As EventArgs)
            MyBase.OnForeColorChanged(e)
            box.ForeColor = ForeColor
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            box.Font = Font
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Colours of the editor's markers; the designer sets it and nothing reads it.</summary>
    <TypeConverter(GetType(ServiceColorsConverter))>
    Public Class ServiceColors
    End Class

    ''' <summary>Reads ServiceColors from a resource string (an empty one gives the defaults).</summary>
    Public Class ServiceColorsConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return New ServiceColors()
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

End Namespace
