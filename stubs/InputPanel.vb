' Stand-in for Microsoft.WindowsCE.Forms.InputPanel: the device's soft keyboard (SIP).
' There is no soft keyboard here; it keeps Enabled and raises EnabledChanged when Enabled changes.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Private shown As Boolean
        Public Event EnabledChanged As EventHandler

        Public Property Enabled As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                If value = shown Then Return
                shown = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class
End Namespace
