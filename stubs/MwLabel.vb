' Stand-in for Mooseworks.MwLabel: a label with border members; a WinForms Label underneath
' (Text, TextAlign, BorderStyle, Click as a label's). The border colour members are kept as set.
Namespace Mooseworks
    Public Class MwLabel
        Inherits Label
        Public Property BorderColor As Color
        Public Property BorderShadowColor As Color
        Public Property BorderSize As Short
        Public Property MaxLimit As Double
        Public Property MinLimit As Double

        ''' <summary>
        ''' Draws the text itself, cut off at the edges: Mono's Label leaves out a line of text that does
        ''' not fit in whole, and here the bold line of a 16-pixel header is taller than on the device.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis
            If TextAlign.ToString.EndsWith("Center") Then flags = flags Or TextFormatFlags.HorizontalCenter
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, flags)
        End Sub
    End Class
End Namespace
