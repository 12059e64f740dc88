' Stand-in for the Infragistics Windows Forms controls (namespaces Infragistics.Win.AppStyling and
' .AppStyling.Runtime). Application styles are cosmetic: a style file is accepted and not applied.

Namespace AppStyling

    Public NotInheritable Class StyleManager
        Private Sub New()
        End Sub

        Public Shared Sub Load(ByVal fileName As String)
        End Sub

        Public Shared Sub Reset()
        End Sub
    End Class

End Namespace

Namespace AppStyling.Runtime

    Public Class AppStylistRuntime
        Inherits Component
    End Class

End Namespace
