' Reads typed settings back from an XML file of the form UserSettingsWriter produces. Load must
' run first, because every lookup goes through the loaded document's root element. Each typed Read
' overload gets a child element's text through ReadNodeValue. It returns the given default when
' that element is missing or empty, or when its text fails to parse. ReadEncrypted decrypts the
' stored text with the key given at construction.
Imports System.Xml

Public Class UserSettingsReader

    Protected _doc As XmlDocument = Nothing
    Protected _encryptionKey As String

    Public Sub New(ByVal encryptionKey As String)
        _encryptionKey = encryptionKey
        _doc = New XmlDocument()
    End Sub

    ''' <summary>
    ''' Replaces the document's contents with the file's. XmlDocument.Load throws if the file is
    ''' missing or is not well-formed XML.
    ''' </summary>
    Public Sub Load(ByVal filename As String)
        _doc.Load(filename)
    End Sub

    Public Function Read(ByVal key As String, ByVal defaultValue As String) As String
        Dim value As String = ReadNodeValue(key)
        If value IsNot Nothing Then
            Return value
        Else
            Return defaultValue
        End If
    End Function

    Public Function Read(ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim value As String = ReadNodeValue(key)
        Dim intValue As Integer
        ' A missing element gives Nothing, which fails to parse and so yields the default. Text
        ' such as "12.5" also falls back to the default.
        If Integer.TryParse(value, intValue) Then
            Return intValue
        Else
            Return defaultValue
        End If
    End Function

    Public Function Read(ByVal key As String, ByVal defaultValue As Double) As Double
        Dim value As String = ReadNodeValue(key)
        Dim dblValue As Double
        If Double.TryParse(value, dblValue) Then
            Return dblValue
        Else
            Return defaultValue
        End If
    End Function

    Public Function Read(ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Dim value As String = ReadNodeValue(key)
        Dim boolValue As Boolean
        ' Boolean.TryParse accepts "True" or "False" in any case, which matches the text that
        ' Boolean.ToString stores.
        If Boolean.TryParse(value, boolValue) Then
            Return boolValue
        Else
            Return defaultValue
        End If
    End Function

    Public Function Read(ByVal key As String, ByVal defaultValue As Date) As Date
        Dim value As String = ReadNodeValue(key)
        Dim dateValue As Date
        ' Parses with the current culture's date formats.
        If Date.TryParse(value, dateValue) Then
            Return dateValue
        Else
            Return defaultValue
        End If
    End Function

    Public Function ReadEncrypted(ByVal key As String, ByVal defaultValue As String) As String
        Dim value As String = ReadNodeValue(key)
        If value IsNot Nothing Then
            ' A new StringEncryption is built on each call. When the element is absent, the
            ' default is returned as given, without decryption.
            Dim encryption As New StringEncryption(_encryptionKey)
            Return encryption.Decrypt(value)
        Else
            Return defaultValue
        End If
    End Function

    Protected Function ReadNodeValue(ByVal key As String) As String
        ' The key is used as an XPath expression relative to the root element. A plain name such
        ' as "Zoom" matches a direct child <Zoom>, and if several children share that name the
        ' first is taken.
        Dim node As XmlNode = _doc.DocumentElement.SelectSingleNode(key)
        ' An empty element counts as missing. So a string stored as empty, which is how the writer
        ' stores Nothing, reads back as the default.
        If (node IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(node.InnerText)) Then
            Return node.InnerText
        Else
            Return Nothing
        End If
    End Function


End Class
