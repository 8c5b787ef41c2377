Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Public Class Serializer
    ''' <summary>
    ''' Serializes this profile to the designated file.
    ''' </summary>
    ''' <param name="file">The absolute path to the file containing a serialization of this profile.</param>
    Public Shared Sub SerializeProfile(profile As Object, file As String)
        ' Late-bound assignment: the object must expose a writable Lizenztyp member, and the
        ' current license type overwrites whatever the profile held.
        profile.Lizenztyp = lic.License.LicenseType
        Chargeneintrag(profile)

        Dim xs As New XmlSerializer(GetType(Profile))
        ' FileMode.Create truncates an existing file, so the previous profile is replaced.
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Create)
        xs.Serialize(fs, profile)
        fs.Close()

    End Sub
    Public Shared Sub SerializeProfile(profile As Object, file As String, type As System.Type)
        profile.Lizenztyp = lic.License.LicenseType
        Dim xs As New XmlSerializer(type)
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Create)
        xs.Serialize(fs, profile)
        fs.Close()

    End Sub

    Public Shared Sub SerializeProfile(profile As Object, file As String, type As System.Type, ns As String, _Replace As String, _with As String)
        Dim xs As XmlSerializer
        Dim ms As New MemoryStream()
        Dim sw As New StreamWriter(ms)

        ' ns becomes the default namespace of the written XML.
        xs = New XmlSerializer(type, ns)
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Create)
        xs.Serialize(sw, profile)
        Dim str As String = System.Text.Encoding.UTF8.GetString(ms.ToArray(), 0, CInt(ms.Length))
        ' Plain text replacement over the whole XML, so element names and namespace declarations
        ' are affected too.
        str = Replace(str, _Replace, _with)
        ' The serializer escapes an ampersand in text; this turns the escaped form back into a
        ' character reference.
        str = Replace(str, "&amp;#x85;", "&#x85;")
        ' Written as UTF-8, matching the StreamWriter's default encoding that produced the text.
        Dim data = System.Text.Encoding.UTF8.GetBytes(str.ToCharArray, 0, str.Length)
        fs.Write(data, 0, data.Length)
        fs.Close()

    End Sub

    ''' <summary>
    ''' Constructs a profile from a serialization of this profile type.
    ''' </summary>
    ''' <param name="file">The absolute path to the file containing a serialization of this profile.</param>
    ''' <returns>A profile with the parameters from the serialization.</returns>
    Public Shared Function DeSerializeProfile(file As String) As Profile

        Dim xs As New XmlSerializer(GetType(Profile))
        ' FileMode.Open requires the file to exist; IO and XML errors propagate to the caller.
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Open)
        Dim o As Profile = CType(xs.Deserialize(fs), Profile)
        fs.Close()
        Chargeneintrag(o)
        Return o

    End Function

    ''' <summary>
    ''' The batch entry settings of the profile loaded or saved last (after the Pack settings) hold for the
    ''' order positions: the parts and their order, the separator and the required parts.
    ''' </summary>
    Private Shared Sub Chargeneintrag(p As Profile)
        IPluginLP.item.Chargenaufbau = {p.Chargengererierung1, p.Chargengererierung2, p.Chargengererierung3, p.Chargengererierung4}
        IPluginLP.item.Chargentrennzeichen = p.ChargengererierungTrennzeichen
        IPluginLP.item.ChargenPruefung = {p.ChargenCheckTeil1, p.ChargenCheckTeil2, p.ChargenCheckTeil3, p.ChargenCheckTeil4}
    End Sub
    Public Shared Function DeSerializeProfile(file As String, type As System.Type) As Object

        Dim xs As New XmlSerializer(type)
        Dim fs As New System.IO.FileStream(file, IO.FileMode.Open)
        Dim o As Object = xs.Deserialize(fs)
        fs.Close()
        Return o

    End Function

End Class
