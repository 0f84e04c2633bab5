Option Explicit On

Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO

Public Class TimeFunctions
    ''' <summary>
    ''' The offset is read from the INI key "TimeZone" as a whole number of hours. -5, -6 and -7
    ''' each select a Windows zone ID, and -4 or any other value keeps the Eastern default. For -7,
    ''' the ID "US Mountain Standard Time" is replaced by "Pacific Standard Time" only when the INI
    ''' key "DisableDST" is exactly "0". For example, with TimeZone = -6 the input is shifted into
    ''' "Mountain Standard Time".
    ''' </summary>
    Public Shared Function ReturnDTAsREALLocalTime(ByVal _value As DateTime)
        ' set correct time zone
        Dim Timezone As Integer = My.Application.INI("TimeZone", "")
        Dim my_TimeZoneCode As String = "US Eastern Standard Time"

        'If there is no time zone set, default to eastern standard time
        Select Case Timezone
            Case -4 ' Est
                my_TimeZoneCode = "US Eastern Standard Time"
            Case -5 ' CST
                my_TimeZoneCode = "Central Standard Time"
            Case -6 ' MST
                my_TimeZoneCode = "Mountain Standard Time"
            Case -7 ' PST
                my_TimeZoneCode = "US Mountain Standard Time"
                If My.Application.INI("DisableDST", "") = "0" Then
                    my_TimeZoneCode = "Pacific Standard Time"
                End If
        End Select

        ' convert time to the selected time zone
        Dim targetZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(my_TimeZoneCode)
        ' The input is first made UTC (a Local or Unspecified value is treated as machine-local
        ' time, and a Utc value is unchanged), then shifted into the chosen zone. Adding zero
        ' minutes leaves the value as it is.
        Return TimeZoneInfo.ConvertTimeFromUtc(DateAdd(DateInterval.Minute, 0, _value.ToUniversalTime), targetZone)
    End Function

    ''' <summary>
    ''' Uses the same zone selection as ReturnDTAsREALLocalTime. The input is converted to UTC
    ''' before the zone is chosen, so the ToUniversalTime call at the return sees a Utc-kind value
    ''' and leaves it alone. Both methods therefore give the same result for the same input.
    ''' </summary>
    Public Shared Function ReturnDTAsREALLocalTimeWithLocalFix(ByVal _value As DateTime)
        ' set correct time zone
        _value = _value.ToUniversalTime
        Dim Timezone As Integer = My.Application.INI("TimeZone", "")
        Dim my_TimeZoneCode As String = "US Eastern Standard Time"

        'If there is no time zone set, default to eastern standard time
        Select Case Timezone
            Case -4 ' Est
                my_TimeZoneCode = "US Eastern Standard Time"
            Case -5 ' CST
                my_TimeZoneCode = "Central Standard Time"
            Case -6 ' MST
                my_TimeZoneCode = "Mountain Standard Time"
            Case -7 ' PST
                my_TimeZoneCode = "US Mountain Standard Time"
                If My.Application.INI("DisableDST", "") = "0" Then
                    my_TimeZoneCode = "Pacific Standard Time"
                End If
        End Select

        ' convert time to the selected time zone
        Dim targetZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(my_TimeZoneCode)
        Return TimeZoneInfo.ConvertTimeFromUtc(DateAdd(DateInterval.Minute, 0, _value.ToUniversalTime), targetZone)
    End Function

    ''' <summary>
    ''' Shifts the value into the configured zone like ReturnDTAsREALLocalTime, then calls
    ''' ToUniversalTime on that result. A converted value whose zone is not the machine's own has
    ''' Unspecified kind, so .NET treats it as machine-local time when converting back.
    ''' </summary>
    Public Shared Function ReturnDTAsREALUniversalTime(ByVal _value As DateTime)
        ' set correct time zone
        Dim Timezone As Integer = My.Application.INI("TimeZone", "")
        Dim my_TimeZoneCode As String = "US Eastern Standard Time"

        'If there is no time zone set, default to eastern standard time
        Select Case Timezone
            Case -4 ' Est
                my_TimeZoneCode = "US Eastern Standard Time"
            Case -5 ' CST
                my_TimeZoneCode = "Central Standard Time"
            Case -6 ' MST
                my_TimeZoneCode = "Mountain Standard Time"
            Case -7 ' PST
                my_TimeZoneCode = "US Mountain Standard Time"
                If My.Application.INI("DisableDST", "") = "0" Then
                    my_TimeZoneCode = "Pacific Standard Time"
                End If
        End Select

        ' convert time to the selected time zone
        Dim targetZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(my_TimeZoneCode)
        Return TimeZoneInfo.ConvertTimeFromUtc(DateAdd(DateInterval.Minute, 0, _value.ToUniversalTime), targetZone).ToUniversalTime
    End Function
End Class

Public Class SharedFunctions

    'for returning data from transmit server
    Public Shared Function getRDLCbinary(ByVal _fn As String) As String
        ' Searches the cached report table for the first row whose Filename column equals the
        ' requested name.
        For Each rep As DataRow In frmStatusMap.cachedReportBinaries.Rows
            If rep("Filename") = _fn Then
                ' Each match writes a new temp file with a random name and an .rdl extension. The
                ' caller gets the path and is responsible for the file afterwards.
                Dim filename As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName + ".rdl")

                ' load it
                Dim fileBinary() As Byte = TryCast(rep("RDLC"), Byte())
                ' for live connected systems
                If fileBinary Is Nothing Then fileBinary = Convert.FromBase64String(rep("RDLC"))

                ' save to temp file
                File.WriteAllBytes(filename, fileBinary)
                Return filename
            End If
        Next

        ' Nothing is returned when no cached row has that filename, so callers must check for it
        ' before opening a file.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a new bitmap the same size as the source, which is left unchanged. Its bottom 20
    ''' pixels are filled black, and the text is centred in that strip in the given font and colour.
    ''' </summary>
    Public Shared Function TextOnImage(_img As Image, Text As String, Format As System.Drawing.Imaging.ImageFormat, Font As Font, Color As Color, Position As Point) As Image
        Dim _SB As SolidBrush = New SolidBrush(Color)
        Dim _Size As New System.Drawing.Size
        _Size.Height = _img.Height
        _Size.Width = _img.Width

        Dim bmp As Bitmap = New Bitmap(_img, _Size)
        Dim grp As Graphics = Graphics.FromImage(bmp)

        Dim stringFormat As New StringFormat
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center

        ' The caption band spans the full width and the last 20 rows. For a 200x100 image it
        ' covers y = 80 to 100.
        Dim rect As Rectangle = New Rectangle(0, _Size.Height - 20, _Size.Width, 20)
        grp.FillRectangle(Brushes.Black, New RectangleF(0, _Size.Height - 20, _Size.Width, 20))
        grp.DrawString(Text, Font, _SB, rect, stringFormat)
        grp.Dispose()
        _SB.Dispose()
        stringFormat.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Passing no colour, or Color.Empty, compares equal to Nothing and gives a blue box.
    ''' </summary>
    Public Shared Function TextAsBox(Text As String, Optional _BGColor As Color = Nothing) As Image
        If _BGColor = Nothing Then _BGColor = Color.Blue
        Dim _SB As SolidBrush = New SolidBrush(Color.White)
        ' The label is a fixed 30x15 pixel tile with white 8pt bold Arial text. Longer text is
        ' clipped to the rectangle rather than resizing the tile.
        Dim bmp As Bitmap = New Bitmap(30, 15)
        Dim grp As Graphics = Graphics.FromImage(bmp)

        Dim stringFormat As New StringFormat
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center

        Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim _BG As SolidBrush = New SolidBrush(_BGColor)
        grp.FillRectangle(_BG, New RectangleF(0, 0, bmp.Width, bmp.Height))
        Dim boxFont As Font = New Font("Arial", 8, FontStyle.Bold)
        grp.DrawString(Text, boxFont, _SB, rect, stringFormat)
        grp.Dispose()
        boxFont.Dispose()
        stringFormat.Dispose()
        _SB.Dispose()
        _BG.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' A WMI query lists physical media, and only the first entry's SerialNumber is hashed. If
    ''' there are no entries, the hash of an empty string is returned. If anything throws, such as a
    ''' missing serial whose ToString fails, the plain machine name is returned unhashed instead.
    ''' </summary>
    Public Shared Function ReturnDriveSerial() As String
        Dim tmpstr As String
        Try
            Dim DiskSerial As String = ""
            Dim strQuery As String = "SELECT * FROM Win32_PhysicalMedia"
            Dim InfoSearch As New System.Management.ManagementObjectSearcher(strQuery)
            Dim InfoObjects As System.Management.ManagementObjectCollection = InfoSearch.Get()
            For Each tmpObj As System.Management.ManagementObject In InfoObjects
                DiskSerial = tmpObj("SerialNumber").ToString()
                Exit For 'only the first drive is used
            Next
            tmpstr = GenerateHash(DiskSerial)
        Catch ex As Exception

            tmpstr = My.Computer.Name.ToString

        End Try
        Return tmpstr
    End Function
    ''' <summary>
    ''' The text is encoded as UTF-16 bytes before hashing. The 16-byte MD5 digest always becomes a
    ''' 24-character Base64 string ending in "==".
    ''' </summary>
    Public Shared Function GenerateHash(ByVal SourceText As String) As String
        ' Create a new encoder
        Dim ue As New System.Text.UnicodeEncoding()

        ' Change SourceText into a byte array
        Dim ByteSourceText() As Byte = ue.GetBytes(SourceText)

        ' Create a new MD5 object
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()

        ' Get the ByteHash from the ByteSourceText
        Dim ByteHash() As Byte = md5.ComputeHash(ByteSourceText)

        ' Change ByteHash back into a String (Base64-encoded) and return the value
        Return Convert.ToBase64String(ByteHash)
    End Function

    ''' <summary>
    ''' Note the argument order: value first, then INI key. The value is stored encrypted, and
    ''' ReadSetting with the same key reverses it.
    ''' </summary>
    Public Shared Sub WriteSetting(ByVal _setting As String, ByVal _key As String)
        ' encrypt password
        Dim tmpS As New LogicFunctions.StringEncryption
        My.Application.INI(_key, "") = tmpS.Encrypt(_setting)
    End Sub

    Public Shared Function ReadSetting(ByVal _key As String)
        Dim tmpS As New LogicFunctions.StringEncryption
        Return tmpS.Decrypt(My.Application.INI(_key, ""))
    End Function

End Class

Public Class MyWebClient
    Inherits System.Net.WebClient

    Protected Overrides Function GetWebRequest(ByVal uri As Uri) As System.Net.WebRequest
        Dim w As System.Net.WebRequest = MyBase.GetWebRequest(uri)
        ' WebRequest.Timeout is in milliseconds and applies to every request this client makes.
        w.Timeout = 30000  ' timeout 30 seconds
        Return w
    End Function

End Class

Public Class TransparentToolstrip
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' WS_EX_TRANSPARENT = 0x20 &H20 (32)
            Dim cp As CreateParams = MyBase.CreateParams
            ' OR-ing the flag adds it while keeping every extended style the base ToolStrip
            ' already set.
            cp.ExStyle = (cp.ExStyle Or 32)
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Leaving this override empty skips the base background fill, so whatever is behind the strip
    ''' stays visible.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' do not draw background
    End Sub

End Class

' *** ENCRYPTION ROUTINE ***
'Encrypts a string using the supplied key. Returns the encrypted string.
Public Class CryptoZ
    ''' <summary>
    ''' Both providers are shared by every call. Encrypt and Decrypt set Key and Mode right before
    ''' each use, so the instance always holds the key of the latest call.
    ''' </summary>
    Private Shared DES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    Private Shared MD5 As New System.Security.Cryptography.MD5CryptoServiceProvider

    Public Shared Function MD5Hash(ByVal value As String) As Byte()
        ' The key string is encoded as ASCII, so any non-ASCII character becomes '?'. Its 16-byte
        ' MD5 digest serves as a two-part TripleDES key.
        Return MD5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(value))
    End Function

    Public Shared Function Encrypt(ByVal stringToEncrypt As String, ByVal key As String) As String
        DES.Key = MD5Hash(key)
        ' ECB needs no IV, so equal plaintext and key always produce the same ciphertext, and
        ' Decrypt needs only the key.
        DES.Mode = System.Security.Cryptography.CipherMode.ECB

        Dim Buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(stringToEncrypt)
        ' The default PKCS7 padding rounds the input up to a multiple of 8 bytes. For example,
        ' "hello" (5 bytes) becomes 8 cipher bytes, or 12 Base64 characters.
        Return Convert.ToBase64String(DES.CreateEncryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
    End Function

    'Decrypts a string using the supplied key. Returns the decrypted string. 
    Public Shared Function Decrypt(ByVal encryptedString As String, ByVal key As String) As String
        Try
            DES.Key = MD5Hash(key)
            DES.Mode = System.Security.Cryptography.CipherMode.ECB

            ' Malformed Base64, a wrong key or bad padding all throw here and land in the Catch
            ' block.
            Dim Buffer As Byte() = Convert.FromBase64String(encryptedString)

            Return System.Text.Encoding.UTF8.GetString(DES.CreateDecryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
        Catch
            ' On any decryption failure the user is warned, then every *.xml and *.xmlE file in
            ' the application folder is deleted. Exit is requested and Nothing is returned, and
            ' the caller still receives that Nothing before the application shuts down.
            MessageBox.Show("Settings were downloaded incorrectly, the software will shutdown in attempt to repair them.", "Dispatcher", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Dim folder As New DirectoryInfo(My.Application.Info.DirectoryPath)
            For Each cacheFile As FileInfo In folder.GetFiles("*.xml")
                cacheFile.Delete()
            Next
            For Each cacheFile As FileInfo In folder.GetFiles("*.xmlE")
                cacheFile.Delete()
            Next
            Application.Exit()
            Return Nothing
        End Try

    End Function

End Class
