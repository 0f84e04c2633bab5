' Builds an XML settings document in memory, adding one child element under a root Settings
' element per Write call, and writes it to disk with Save. Values are stored as their ToString
' text. WriteEncrypted stores the encrypted form, using the key from construction.
Imports System.Xml

Public Class UserSettingsWriter
    Protected _doc As XmlDocument = Nothing
    Protected _encryptionKey As String

    Public Sub New(ByVal encryptionKey As String)


        _encryptionKey = encryptionKey

        _doc = New XmlDocument()

        ' The declaration goes before the Settings root. That root becomes the DocumentElement
        ' that every later write appends to.
        _doc.AppendChild(_doc.CreateNode(XmlNodeType.XmlDeclaration, Nothing, Nothing))
        _doc.AppendChild(_doc.CreateElement("Settings"))
    End Sub

    Public Sub Save(ByVal filename As String)
        _doc.Save(filename)
    End Sub

    Public Sub Write(ByVal key As String, ByVal value As String)
        ' Nothing is stored as an empty element, which the reader treats as missing and replaces
        ' with its default.
        WriteNodeValue(key, If(value IsNot Nothing, value, String.Empty))
    End Sub

    Public Sub Write(ByVal key As String, ByVal value As Integer)
        WriteNodeValue(key, value)
    End Sub

    Public Sub Write(ByVal key As String, ByVal value As Double)
        WriteNodeValue(key, value)
    End Sub

    Public Sub Write(ByVal key As String, ByVal value As Boolean)
        WriteNodeValue(key, value)
    End Sub

    Public Sub Write(ByVal key As String, ByVal value As Date)
        WriteNodeValue(key, value)
    End Sub

    Public Sub WriteEncrypted(ByVal key As String, ByVal value As String)
        Dim encryption As New StringEncryption(_encryptionKey)
        WriteNodeValue(key, encryption.Encrypt(value))
    End Sub

    Protected Sub WriteNodeValue(ByVal key As String, ByVal value As Object)
        ' Each call appends a new element, so writing one key twice leaves two elements and the
        ' reader returns the first. CreateElement throws if the key is not a valid XML name.
        Dim node As XmlElement = _doc.CreateElement(key)
        node.InnerText = value.ToString()
        _doc.DocumentElement.AppendChild(node)
    End Sub
End Class
