Imports Microsoft.Win32
Imports System.Management
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Shared utilities that reduce machine identifiers (a disk signature, the board serial, the
''' Windows product key) to MD5 hex strings, post requests to the licence server and register
''' software in the per-user registry.
''' </summary>
Public Class Helper

    ''' <summary>
    ''' Gibt die erste gefundene HDD Seriennummer zurück
    ''' </summary>
    ''' <param name="HDD_idx">Index</param>
    ''' <returns>String</returns>
    Public Shared Function GetHDDSerial(HDD_idx As Integer) As String
        ' Any WMI failure is swallowed and returned as an empty string, which is the same result
        ' as finding no matching drive.
        Try

            Dim moc As Management.ManagementObjectCollection
            Dim mos As New Management.ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            moc = mos.Get()

            For Each mo As ManagementObject In moc
                ' Index is compared late-bound against the requested drive number, and for the
                ' matching drive the Signature property is what gets hashed, not a serial number.
                If mo("Index") = HDD_idx Then
                    If mo("Signature") IsNot Nothing Then
                        Return MD5StringHash(mo("Signature").ToString)
                    End If
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetHWSerialNumber() As String
        Try
            Dim moc As Management.ManagementObjectCollection
            Dim mos As New Management.ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BaseBoard")
            moc = mos.Get()

            For Each mo As ManagementObject In moc
                ' Only the first board row is used. A Nothing SerialNumber makes ToString throw,
                ' and the Catch turns that into an empty string.
                Return MD5StringHash(mo.Properties("SerialNumber").Value.ToString)
            Next
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Gibt einen Hash des Windowsaktivierungskeys zurück
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetProductKey() As String

        Dim regKey As RegistryKey = Nothing

        ' The 64-bit view is opened explicitly so that a 32-bit process on a 64-bit system reads
        ' the native key rather than the redirected one.
        If Environment.Is64BitOperatingSystem Then
            Using hklm32 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                regKey = hklm32.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", RegistryKeyPermissionCheck.ReadSubTree)
            End Using
        Else
            regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion", RegistryKeyPermissionCheck.ReadSubTree)
        End If

        Dim DigitalProductId As Byte() = DirectCast(regKey.GetValue("DigitalProductId", New Byte() {}), Byte())
        regKey.Close()
        Dim ProductKeyOffset As Integer = 52
        Dim KeyChars As Char() = "BCDFGHJKMPQRTVWXY2346789".ToCharArray()
        Dim DecodeLength As Integer = 15
        Dim DecodeStringLength As Integer = 29
        ' isWin8 is bit 3 of the byte at ProductKeyOffset + 14, so it is always 0 or 1.
        Dim isWin8 As Integer = CByte(CInt(DigitalProductId(ProductKeyOffset + 14) >> 3) And &H1)
        ' Because isWin8 is 0 or 1, isWin8 And 2 is always 0, so this line only clears bit 3 of
        ' that byte before decoding.
        DigitalProductId(ProductKeyOffset + 14) = CByte(DigitalProductId(ProductKeyOffset + 14) And &HF7 Or (isWin8 And 2) << 2)
        Dim KeyOutput As Char() = New Char(DecodeStringLength - 1) {}
        Dim HexsList As New List(Of Byte)()
        Dim i As Integer
        For i = ProductKeyOffset To 52 + DecodeLength
            HexsList.Add(DigitalProductId(i))
        Next
        Dim Cur As Integer
        Dim X As Integer
        ' The 29 characters are filled right to left. Positions 5, 11, 17 and 23 satisfy (X + 1)
        ' Mod 6 = 0 and become dashes, giving five groups of five, and every other position takes
        ' one base-24 digit.
        For X = 28 To 0 Step -1
            If (X + 1) Mod 6 = 0 Then
                KeyOutput(X) = "-"c
            Else
                Cur = 0
                ' Each digit comes from long division of the 15-byte number by 24, with entry 14
                ' as the most significant byte. Quotients are written back, so the next digit
                ' divides what is left.
                Dim Y As Integer = 14
                While Y >= 0
                    ' Cur is below 24, so Cur * 256 has zero low bits and Xor acts as addition.
                    ' For Cur = 5 and byte 200 the value is 1480, giving quotient 61 and remainder
                    ' 16.
                    Dim Temp As Integer = Cur * 256 Xor CInt(HexsList(Y))
                    HexsList(Y) = CByte(Temp \ 24)
                    Cur = Temp Mod 24
                    KeyOutput(X) = KeyChars(Cur)
                    Y -= 1
                End While
            End If
        Next
        If isWin8 = 1 Then
            Dim key As String
            Dim keypos As Integer = 0
            ' keypos ends one below the index where KeyOutput(0) is found in KeyChars, or 0 if it
            ' is found at index 0. A match at z = 3 leaves keypos = 2, and with no match it stays
            ' 23.
            For z As Integer = 0 To 23
                If KeyOutput(0) = KeyChars(z) Then Exit For
                keypos = z
            Next
            'modify string
            key = String.Join(String.Empty, KeyOutput.Skip(1)).Replace("-", String.Empty)
            ' Dropping the first character and the dashes leaves 24 characters. Inserting N at
            ' keypos gives 25, which the next line regroups into five dash-separated blocks.
            key = key.Substring(0, keypos) & "N" & key.Remove(0, keypos)
            key = key.Substring(0, 5) + "-" + key.Substring(5, 5) + "-" + key.Substring(10, 5) + "-" + key.Substring(15, 5) + "-" + key.Substring(20, 5)
            Return Helper.MD5StringHash(key)
        Else
            Return Helper.MD5StringHash(String.Join(String.Empty, New String() {New String(KeyOutput)}))
        End If

    End Function
    ''' <summary>
    ''' Liefert das Ergebnis eines Updateservers zurück
    ''' </summary>
    ''' <param name="post">POST Strin</param>
    ''' <returns>WebResult</returns>
    Public Shared Function GetWebResult(post As String) As WebResult
        Dim myWebResult As WebResult
        Dim stOutput$
        Dim stDump$

        Dim myWebRequest As HttpWebRequest
        Dim myWebResponse As HttpWebResponse
        Dim myRequestStream As Stream = Nothing

        myWebRequest = CType(WebRequest.Create(ServerUrl), HttpWebRequest)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' The body is sent as ASCII exactly as given, so callers must pass already form-encoded
        ' pairs such as action=checkversion&guid=...&.
        Dim postData As Byte() = Encoding.ASCII.GetBytes(post)

        myWebRequest.ContentLength = postData.Length
        Try
            ' Only WebException is caught, both here and at GetResponse. Either failure returns
            ' the answer +201 Critical Error with empty data.
            myRequestStream = myWebRequest.GetRequestStream()
        Catch ex As WebException
            myWebResult.answer = "+201 Critical Error"
            myWebResult.data = ""
            Return myWebResult
        End Try

        myRequestStream.Write(postData, 0, postData.Length)

        Try
            myWebResponse = CType(myWebRequest.GetResponse(), HttpWebResponse)
        Catch ex As WebException
            myRequestStream.Close()
            myWebResult.answer = "+201 Critical Error"
            myWebResult.data = ""
            Return myWebResult
        End Try

        Dim myStreamReader As New StreamReader(myWebResponse.GetResponseStream())
        stDump = myStreamReader.ReadToEnd()
        myStreamReader.Close()
        myRequestStream.Close()

        stOutput = stDump.Split(vbCrLf)(0)

        'String kürzen bis zum Ende des ersten Absatzes
        If (stOutput.Length + 2) <> stDump.Length Then
            stDump = stDump.Substring(stOutput.Length + 2)
        Else
            stDump = ""
        End If

        myWebResult.answer = stOutput
        myWebResult.data = stDump
        Return myWebResult
    End Function
    ''' <summary>
    ''' Installiert ein Produkt für den Updateservice
    ''' </summary>
    ''' <param name="guid"></param>
    ''' <param name="appname"></param>
    Public Shared Sub RegisterSoftware(guid As String, appName As String)
        Dim rw As RegistryWorker = New RegistryWorker("TormeLio\LorviLia")
        rw.Save(guid, appName, "RegisteredSoftware")
    End Sub
    ''' <summary>
    ''' Installiert ein Produkt für den Updateservice
    ''' </summary>
    ''' <param name="assembly"></param>
    ''' <param name="appname"></param>
    Public Shared Sub RegisterSoftware(assembly As Reflection.Assembly, appName As String)
        Dim rw As RegistryWorker = New RegistryWorker("TormeLio\LorviLia")
        rw.Save(GetAssemblyGUID(assembly), appName, "RegisteredSoftware")
    End Sub
    ''' <summary>
    ''' erstellt einen Hash aus einem String
    ''' </summary>
    ''' <param name="strString">RAWString</param>
    ''' <returns>String</returns>
    Public Shared Function MD5StringHash(strString As String) As String

        Dim x As New MD5CryptoServiceProvider()
        Dim bytes() As Byte
        Dim HashedString As String = ""
        Dim strTemp As String = ""


        bytes = Encoding.ASCII.GetBytes(strString)

        Dim barrByteHash As Byte() = x.ComputeHash(bytes)
        Dim i As Integer

        For i = 0 To barrByteHash.Length - 1

            strTemp = Hex(barrByteHash(i))
            ' Hex drops leading zeros, so single digits are padded: byte 10 gives A, stored as 0A.
            ' The result is always 32 uppercase hex characters.
            If Len(strTemp) = 1 Then strTemp = "0" & strTemp
            HashedString = HashedString + strTemp

        Next i

        Return HashedString
    End Function
    ''' <summary>
    ''' Gibt die GUID einer Anwendung zurück
    ''' </summary>
    ''' <param name="assembly"></param>
    ''' <returns></returns>
    Public Shared Function GetAssemblyGUID(assembly As Reflection.Assembly) As String
        Try
            ' An assembly without GuidAttribute makes index 0 throw, which is caught and returned
            ' as an empty string.
            Return CType(assembly.GetCustomAttributes(GetType(Runtime.InteropServices.GuidAttribute), False)(0), Runtime.InteropServices.GuidAttribute).Value
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Struktur für ein Webergebnis
    ''' </summary>
    Public Structure WebResult
        ''' <summary>
        ''' answer holds the first response line, a status such as +100 success or +201 Critical
        ''' Error, and data holds the rest of the text.
        ''' </summary>
        Dim answer As String
        Dim data As String
    End Structure

    Public Shared Function GetAssemblyVersion(assembly As Reflection.Assembly) As Version
        Return assembly.GetName.Version
    End Function
End Class
