' Shows a report in the rv viewer, opens its print dialog after rendering completes twice, and
' offers a shared helper that reads a whole stream into bytes.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Management

Public Class frmReportView

    Public loadCount As Integer = 0
    Public rptCount As Integer = 0
    Protected m_ReturnInteger As Integer = 0
    Public m_MemStream As IO.MemoryStream

    Private Sub frmReportView_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub rv_RenderingComplete(sender As Object, e As RenderingCompleteEventArgs) Handles rv.RenderingComplete
        loadCount += 1

        ' Only the second completed render prints, and the count keeps rising, so later renders
        ' never print again.
        If loadCount = 2 Then
            Try
                rv.PrintDialog()
            Catch

            End Try
        End If

    End Sub

    Public Shared Function StreamToByteArray(ByVal s As Stream) As Byte()
        ' ReadBytes takes an Integer count, so longer streams are refused before CInt could
        ' overflow.
        If s.Length > Int32.MaxValue Then
            Throw New Exception("This stream is larger than the conversion algorithm can currently handle.")
        Else
            Using br As BinaryReader = New BinaryReader(s)
                Return br.ReadBytes(CInt(s.Length))
            End Using
        End If
    End Function

End Class
