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
    End Class
End Namespace
