Imports System.IO

''' <summary>
''' The program's settings store (My.Application.INI): one key=value per line in a file beside the
''' program, with \ , new lines and returns escaped. A key the user's file lacks is read from the
''' defaults file shipped with the program. Loads on first use; every member is locked, as the
''' sync's worker thread uses it too.
''' </summary>
Public Class IniSettings
    Private ReadOnly _path As String
    Private ReadOnly _defaultsPath As String
    Private _values As Dictionary(Of String, String)
    Private _defaults As Dictionary(Of String, String)

    Public Sub New(ByVal path As String, ByVal defaultsPath As String)
        _path = path
        _defaultsPath = defaultsPath
    End Sub

    ''' <summary>
    ''' A missing or empty key gives defaultValue. Setting Nothing or "" removes the key.
    ''' </summary>
    Default Public Property Item(ByVal key As String, Optional ByVal defaultValue As String = "") As String
        Get
            SyncLock Me
                Dim value As String = Nothing
                If Values.TryGetValue(key, value) AndAlso value <> "" Then Return value
                If _defaults.TryGetValue(key, value) AndAlso value <> "" Then Return value
                Return defaultValue
            End SyncLock
        End Get
        Set(ByVal value As String)
            SyncLock Me
                If String.IsNullOrEmpty(value) Then
                    Values.Remove(key)
                Else
                    Values(key) = value
                End If
            End SyncLock
        End Set
    End Property

    Public Function Read(ByVal key As String, ByVal defaultValue As String) As String
        Return Item(key, defaultValue)
    End Function

    Public Sub Save()
        SyncLock Me
            Dim lines As New List(Of String)
            For Each pair In Values
                lines.Add(pair.Key & "=" & pair.Value.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n"))
            Next
            File.WriteAllLines(_path, lines)
        End SyncLock
    End Sub

    Private ReadOnly Property Values As Dictionary(Of String, String)
        Get
            If _values Is Nothing Then
                _defaults = LoadFile(_defaultsPath)
                _values = LoadFile(_path)
            End If
            Return _values
        End Get
    End Property

    Private Shared Function LoadFile(ByVal path As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If File.Exists(path) Then
            For Each line In File.ReadAllLines(path)
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 Then values(line.Substring(0, i)) = Unescape(line.Substring(i + 1))
            Next
        End If
        Return values
    End Function

    Private Shared Function Unescape(ByVal text As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        While i < text.Length
            If text(i) = "\"c AndAlso i + 1 < text.Length Then
                i += 1
                sb.Append(If(text(i) = "n"c, vbLf, If(text(i) = "r"c, vbCr, text(i))))
            Else
                sb.Append(text(i))
            End If
            i += 1
        End While
        Return sb.ToString
    End Function
End Class
