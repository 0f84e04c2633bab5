' Stand-in for Raygun4Net (Mindscape.Raygun4Net), an error-reporting service: the client keeps its settings and sends
' nothing.
Namespace Mindscape.Raygun4Net

    Public Class RaygunClient
        Public Property User As String
    End Class

End Namespace
