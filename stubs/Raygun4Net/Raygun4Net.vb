' Stand-in for Raygun4Net (Mindscape.Raygun4Net), an error-reporting service: the client keeps its settings and sends
' nothing.
Namespace Mindscape.Raygun4Net

    Public Class RaygunClient
        Public Property User As String

        Public Sub New()
        End Sub

        Public Sub New(apiKey As String)
        End Sub
    End Class

End Namespace
