' Stand-in for Microsoft ReportViewer for WinForms (Microsoft.Reporting.WinForms): no report is laid out; the viewer
' lists what it was given (the report file, the parameters and each data source's rows) as plain text.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Microsoft.Reporting.WinForms

    Public Enum ProcessingMode
        Local
    End Enum

    Public Enum DisplayMode
        Normal
        PrintLayout
    End Enum

    Public Class RenderingCompleteEventArgs
        Inherits EventArgs
    End Class

    Public Class ReportParameter
        Public Property Name As String
        Public ReadOnly Property Values As New StringCollection

        Public Sub New(name As String, value As String)
            Me.Name = name
            Values.Add(value)
        End Sub
    End Class

    Public Class ReportParameterCollection
        Inherits Collection(Of ReportParameter)
    End Class

    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class LocalReport
        Friend ReadOnly Parameters As New List(Of ReportParameter)

        Public Property ReportPath As String
        Public Property EnableExternalImages As Boolean
        Public Property EnableHyperlinks As Boolean
        Public ReadOnly Property DataSources As New Collection(Of ReportDataSource)

        ''' <summary>
        ''' Unlike the library's LocalReport, which refuses a parameter that the loaded report
        ''' definition does not declare, this stub accepts any name. A parameter replaces an earlier
        ''' one of the same name, and RefreshReport lists the parameters in the order they were last
        ''' set.
        ''' </summary>
        Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
            For Each p As ReportParameter In parameters
                Me.Parameters.RemoveAll(Function(q) q.Name = p.Name)
                Me.Parameters.Add(p)
            Next
        End Sub
    End Class

    Public Class ReportViewer
        Inherits Panel

        Private ReadOnly _text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 9.0!), .Dock = DockStyle.Fill}
        Private _pageSettings As PageSettings

        Public Event RenderingComplete(sender As Object, e As RenderingCompleteEventArgs)

        Public Property ProcessingMode As ProcessingMode
        Public Property ShowParameterPrompts As Boolean = True
        Public Property ShowZoomControl As Boolean = True
        Public ReadOnly Property DisplayMode As DisplayMode
        Public ReadOnly Property LocalReport As New LocalReport

        Public Sub New()
            Controls.Add(_text)
        End Sub

        Public Sub SetDisplayMode(mode As DisplayMode)
            _DisplayMode = mode
        End Sub

        Public Sub SetPageSettings(pageSettings As PageSettings)
            _pageSettings = pageSettings
        End Sub

        ''' <summary>Lists the report file's name, the parameters and each data source's rows, then raises RenderingComplete (twice in print layout).</summary>
        Public Sub RefreshReport()
            Dim lines As New List(Of String) From {"Report: " & IO.Path.GetFileName(LocalReport.ReportPath), ""}
            For Each p As ReportParameter In LocalReport.Parameters
                lines.Add(p.Name & " = " & String.Join(", ", p.Values.Cast(Of String)()))
            Next
            For Each source As ReportDataSource In LocalReport.DataSources
                lines.Add("")
                lines.Add("Data source: " & source.Name)
                Dim table = TryCast(source.Value, DataTable)
                If table Is Nothing Then Continue For
                lines.Add(String.Join(" | ", table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                For Each row As DataRow In table.Rows
                    lines.Add(String.Join(" | ", row.ItemArray))
                Next
            Next
            _text.Text = String.Join(Environment.NewLine, lines)
            ' The report renders once, and in print layout once more for its pages.
            For render = 1 To If(Me.DisplayMode = Microsoft.Reporting.WinForms.DisplayMode.PrintLayout, 2, 1)
                If IsHandleCreated Then
                    BeginInvoke(New MethodInvoker(Sub() RaiseEvent RenderingComplete(Me, New RenderingCompleteEventArgs)))
                Else
                    RaiseEvent RenderingComplete(Me, New RenderingCompleteEventArgs)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The library's PrintDialog prints the rendered report once the user confirms. Here the
        ''' dialog gets an empty PrintDocument carrying only the stored page settings, so only the
        ''' dialog's result comes back and nothing is printed.
        ''' </summary>
        Public Function PrintDialog() As DialogResult
            Using document As New PrintDocument, dialog As New System.Windows.Forms.PrintDialog With {.Document = document}
                If _pageSettings IsNot Nothing Then document.DefaultPageSettings = _pageSettings
                Return dialog.ShowDialog(Me)
            End Using
        End Function
    End Class

End Namespace
