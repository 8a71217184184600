' Stand-in for cylaRia.dev.License: the licence component. This stand-in always refuses:
' it is never registered, no key registers it, and it knows no owner.
Namespace cylaRia.dev
    Public Class License
        Public Sub New(ByVal company As String, ByVal product As String, ByVal data As Object)
        End Sub

        Public ReadOnly Property REGISTERED As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property OWNER_NAME As String
            Get
                Return ""
            End Get
        End Property

        Public Function Register(ByVal key As String) As Boolean
            Return False
        End Function

        Public Sub UnRegister()
        End Sub
    End Class
End Namespace
