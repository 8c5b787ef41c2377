Imports System.Text.RegularExpressions

''' <summary>
''' Text checks and formatting for addresses, phone numbers and fixed-width export records. A
''' module, so the functions can also be called without the module name.
''' </summary>
Public Module RegexUtilities

    Private ReadOnly reEmail As New Regex("^[\w!#$%&'*+/=?^`{|}~-]+(\.[\w!#$%&'*+/=?^`{|}~-]+)*@([\w-]+\.)+[\w-]{2,}$")
    Private ReadOnly reZugang As New Regex("^(?<vorn>\w+://[^:@/]*:)(?<passwd>.*)(?<hinten>@[^@]*)$")

    ''' <summary>
    ''' True for one address such as "max.mustermann@example.de"; surrounding spaces are ignored.
    ''' Empty text, a missing domain part or several addresses in one field give False.
    ''' </summary>
    Public Function IsValidEmail(email As String) As Boolean
        If String.IsNullOrEmpty(email) Then Return False
        Return reEmail.IsMatch(email.Trim)
    End Function

    ''' <summary>
    ''' Cuts or fills text to exactly laenge characters, as fixed-width records need. Numbers are
    ''' filled on the left ("42" with "0"c to 5 gives "00042"); with linksbuendig the text stays left
    ''' and is filled on the right.
    ''' </summary>
    Public Function FillWith(text As String, laenge As Integer, zeichen As Char, Optional linksbuendig As Boolean = False) As String
        If text Is Nothing Then text = ""
        If text.Length > laenge Then text = text.Substring(0, laenge)
        If linksbuendig Then
            Return text.PadRight(laenge, zeichen)
        Else
            Return text.PadLeft(laenge, zeichen)
        End If
    End Function

    ''' <summary>
    ''' Shows a transfer path without its password: "sftp://user:secret@host:22/in" becomes
    ''' "sftp://user:****@host:22/in". A folder path is returned as it is.
    ''' </summary>
    Public Function PathToTextBox(pfad As String) As String
        If String.IsNullOrEmpty(pfad) Then Return ""
        Return reZugang.Replace(pfad, "${vorn}****${hinten}")
    End Function

    ''' <summary>
    ''' Phone number in digits only for the carriers, keeping a leading "+": "+49 (0)30 / 123-45"
    ''' becomes "+493012345".
    ''' </summary>
    Public Function TelefonNr(nummer As String) As String
        If String.IsNullOrEmpty(nummer) Then Return ""
        nummer = nummer.Trim.Replace("(0)", "")
        Return If(nummer.StartsWith("+"), "+", "") & Regex.Replace(nummer, "\D", "")
    End Function

End Module
