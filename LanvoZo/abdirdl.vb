Namespace abdirdl
    ''' <summary>
    ''' The datasets of an RDL/RDLC report definition. Elements are matched by local name, so any
    ''' RDL schema version reads the same.
    ''' </summary>
    Public Class Report
        Public ReadOnly Property DataSets As New List(Of DataSet)

        Public Shared Function GetReportFromFile(path As String) As Report
            Dim doc As New System.Xml.XmlDocument
            doc.Load(path)
            Dim rpt As New Report
            For Each node As System.Xml.XmlNode In doc.SelectNodes("//*[local-name()='DataSets']/*[local-name()='DataSet']")
                Dim commandText As System.Xml.XmlNode = node.SelectSingleNode("*[local-name()='Query']/*[local-name()='CommandText']")
                rpt.DataSets.Add(New DataSet With {.Name = node.Attributes("Name").Value, .Query = New Query With {.CommandText = If(commandText Is Nothing, "", commandText.InnerText)}})
            Next
            Return rpt
        End Function
    End Class

    Public Class DataSet
        Public Property Name As String
        Public Property Query As Query
    End Class

    Public Class Query
        Public Property CommandText As String
    End Class
End Namespace
