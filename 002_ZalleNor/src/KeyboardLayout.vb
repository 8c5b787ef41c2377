''' <summary>
''' Scanner input: a scanner that types on a US layout while Windows reads a German one sends, for
''' example, "ß" for "-". Keylayout turns such a character back into the one on the US key.
''' </summary>
Public Class KeyboardLayout

    Public Enum klayout
        ''' <summary>
        ''' The scanner types German characters: nothing is changed.
        ''' </summary>
        de
        ''' <summary>
        ''' The scanner types on a US layout.
        ''' </summary>
        en
    End Enum

    ' Position i of deKeys is what the German layout gives for the US character at position i.
    Private Const deKeys As String = "^ß´°""§&/()=?`ü+öä#-ÜÖÄ*zyZY;:_'"
    Private Const usKeys As String = "`-=~@#^&*()_+[];'\/{:""}yzYZ<>?|"

    Public Shared Function Keylayout(zeichen As Char, layout As klayout) As Char
        If layout = klayout.en Then
            Dim i As Integer = deKeys.IndexOf(zeichen)
            If i >= 0 Then Return usKeys(i)
        End If
        Return zeichen
    End Function

End Class
