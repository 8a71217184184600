' Stand-in for OpenNETCF (the Smart Device Framework): ButtonEx, ProgressBarEx with its style enums,
' SoundPlayer, OpenNETCF.Drawing.ContentAlignment and GuidEx, on top of the WinForms controls.
Namespace OpenNETCF.Drawing
    ' Values equal to System.Drawing.ContentAlignment's, so the two convert by a cast.
    Public Enum ContentAlignment
        MiddleLeft = 16
        MiddleCenter = 32
    End Enum
End Namespace

Namespace OpenNETCF.Windows.Forms
    ' A WinForms Button whose BorderStyle picks the look: Fixed3D a raised button, FixedSingle a flat
    ' one with a frame (the chosen state), None a flat one without frame.
    Public Class ButtonEx
        Inherits Button
        Private border As BorderStyle = BorderStyle.Fixed3D

        Public Property BorderStyle As BorderStyle
            Get
                Return border
            End Get
            Set(ByVal value As BorderStyle)
                border = value
                FlatStyle = If(value = BorderStyle.Fixed3D, FlatStyle.Standard, FlatStyle.Flat)
                FlatAppearance.BorderSize = If(value = BorderStyle.None, 0, 2)
            End Set
        End Property

        Public Shadows Property ImageAlign As OpenNETCF.Drawing.ContentAlignment
            Get
                Return CType(MyBase.ImageAlign, OpenNETCF.Drawing.ContentAlignment)
            End Get
            Set(ByVal value As OpenNETCF.Drawing.ContentAlignment)
                MyBase.ImageAlign = CType(value, System.Drawing.ContentAlignment)
            End Set
        End Property

        ' Raises Click also while the button is hidden, as the device's ButtonEx does; a WinForms
        ' Button's PerformClick does nothing then.
        Public Shadows Sub PerformClick()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    Public Enum GradiantDrawMode
        Horizontal
    End Enum

    Public Enum ProgressBarExStyle
        Twotone
    End Enum

    ' A WinForms ProgressBar (Minimum, Maximum, Value, Step); the colour and style members are kept as set.
    Public Class ProgressBarEx
        Inherits ProgressBar
        Public Property BarColor As Color
        Public Property BarGradientColor As Color
        Public Property BorderColor As Color
        Public Property BorderStyle As BorderStyle
        Public Property GradiantDrawmode As GradiantDrawMode
        Public Property ProgressBarExStyle As ProgressBarExStyle
        Public Property ShowPercentValueText As Boolean
        Public Property ShowValueText As Boolean
    End Class

    ' Sound output is the device's; here Play makes no sound.
    Public Class SoundPlayer
        Public Property SoundLocation As String

        Public Sub Play()
        End Sub
    End Class
End Namespace

Namespace OpenNETCF
    Public Class GuidEx
        Public Shared Function NewGuid() As Guid
            Return Guid.NewGuid()
        End Function
    End Class
End Namespace
