' A report viewer form whose load and rendering-complete handlers do nothing, plus a shared helper
' that copies a stream's bytes into an array.
Imports System.IO

Public Class frmReportView2

    Public loadCount As Integer = 0
    Public rptCount As Integer = 0

    Protected m_ReturnInteger As Integer = 0
    Public m_MemStream As MemoryStream


    Private Sub frmReportView2_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
    Private Sub rv_RenderingComplete(sender As Object, e As Microsoft.Reporting.WinForms.RenderingCompleteEventArgs) Handles rv.RenderingComplete
    End Sub
    Public Shared Function StreamToByteArray(s As System.IO.Stream) As Byte()
        ' CInt below cannot hold a count above Int32.MaxValue, so larger streams fail here before
        ' any read.
        If s.Length > System.Int32.MaxValue Then Throw New System.Exception("This stream is larger than the conversion algorithm can currently handle.")

        Using br As BinaryReader = New BinaryReader(s)
            ' Reads from the current position, so an unrewound stream returns fewer than Length
            ' bytes; disposing the reader also closes s.
            Return br.ReadBytes(CInt(s.Length))
        End Using
    End Function

End Class
