' Builds the payment-terms text for a document by loading template text from FK_Zahlungsbed and
' filling in its placeholders from the document row. GetZahlungsbed reads the template for the
' row's Konditionen_Zahlungsbedingung name. It appends the texts of any rows named with that name
' followed by '|', in name order, and then substitutes due dates and discount amounts. When
' Kennung equals Type.RG, the Skonto_Text_Rechnung column is used; every other kind uses
' Skonto_Text_Sonstige. The two branches repeat the same steps, except that only the non-RG
' fixed-due path checks that the computed day exists in its month.
Imports System.Math
Imports System.Net.Http.Headers
Imports PdfSharp
Imports PdfSharp.Fonts
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports s2industries.ZUGFeRD
Imports System.Xml.Serialization

Partial Public Class Lexware

    ''' <summary>
    ''' The row must carry Konditionen_Zahlungsbedingung, bFixFaellig, Datum_erfassung and
    ''' Summen_gesamt, while the matched FK_Zahlungsbed row supplies the day counts and percentages
    ''' that the chosen path uses.
    ''' </summary>
    Private Function GetZahlungsbed(ByVal Kennung As Integer, ByVal row As DataRow, i As Integer) As String
        Dim Zahlungsbed As String
        If Kennung = Type.RG Then

            Dim x As String = String.Empty
            ' Single quotes in the condition name are doubled so the name stays one SQL string
            ' literal; for example, Netto 'Bau' becomes Netto ''Bau''.
            Dim z As DataRow = lc.GetRow("SELECT * FROM FK_Zahlungsbed WHERE Name = '" & Replace(Convert.ToString(row.Item("Konditionen_Zahlungsbedingung")), "'", "''") & "'")
            If Not z Is Nothing Then x = z.Item("Skonto_Text_Rechnung")

            ' Continuation rows are named '<condition>|<suffix>', and ORDER BY Name fixes the
            ' order in which their texts are appended, so 'Std|1' comes before 'Std|2'.
            Dim srownew As DataTable = lc.GetTable("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '" & Replace(Convert.ToString(row.Item("Konditionen_Zahlungsbedingung")), "'", "''") & "|%' ORDER BY Name")
            ' This test looks across the whole table, not only at this condition: if no name
            ' anywhere has a numeric part after '|', the result is empty even when the base row
            ' has text.
            Dim Existance As Boolean = lc.CheckExistance("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '%|%' AND isnumeric(substr(name,CHARINDEX('|', Name )+1)) = 1")
            If Existance = False Then
                Zahlungsbed = "" 'Wenn Prj-Schlüssel nicht im Namen enthalten, dann keinen Text ausspielen
            Else
                For Each r As DataRow In srownew.Rows
                    x = x & r.Item("Skonto_Text_Rechnung")
                Next
                ' Continuation texts alone are not enough, because without the exact-name row z
                ' there are no day counts or percentages, so the result is empty.
                If Not String.IsNullOrEmpty(x) AndAlso Not z Is Nothing Then
                    ' bFixFaellig 0 means every date counts days from Datum_erfassung; the value 1
                    ' is handled below, and any other value gives an empty result.
                    If Not String.IsNullOrEmpty(x) And row.Item("bFixFaellig") = 0 Then
                        x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("ZahlungszielTage")).ToString("dd.MM.yyyy"))
                        x = Replace(x, "#Datum/Skonto1", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("Skonto_Tage")).ToString("dd.MM.yyyy"))
                        ' For example, Summen_gesamt 1000 and Skonto_Proz 2 give Round(1000 *
                        ' 0.02, 2) = 20, so '#Skontobetrag1' becomes '20 EUR' and
                        ' '#Schlussbetrag1' becomes '980 EUR'. The subtraction binds tighter than
                        ' &, so the amount is computed before ' EUR' is appended.
                        x = Replace(x, "#Skontobetrag1", Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag1", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Datum/Skonto2", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lSkontoTage2")).ToString("dd.MM.yyyy"))
                        x = Replace(x, "#Skontobetrag2", Math.Round(row.Item("Summen_gesamt") * (z.Item("dftSkontoProz2") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag2", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("dftSkontoProz2") / 100), 2) & " EUR")
                        ' '#Schlussbetrag' is a prefix of '#Schlussbetrag1' and '#Schlussbetrag2',
                        ' so it must be replaced last; if replaced earlier, it would turn
                        ' '#Schlussbetrag1' into '1000 EUR1'.
                        x = Replace(x, "#Schlussbetrag", row.Item("Summen_gesamt") & " EUR")
                        Zahlungsbed = x & vbNewLine & vbNewLine
                    ElseIf Not String.IsNullOrEmpty(x) And row.Item("bFixFaellig") = 1 Then
                        ' With fixed-day terms, Datum_erfassung is shifted by lTageVorlauf, and
                        ' payment falls on day lTagVonMonat of that month, or of the next month if
                        ' the shifted day is already past it. For example, 10.03. plus 10 days is
                        ' 20.03.; with lTagVonMonat 15 the date becomes 15.04., and with 25 it
                        ' stays 25.03.
                        If CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).Day > z.Item("lTagVonMonat") Then
                            ' The day number goes into the format string as literal digits, so
                            ' only month and year come from the date, and the resulting text is
                            ' not checked for being a real date here.
                            x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString(z.Item("lTagVonMonat") & ".MM.yyyy"))
                        Else
                            x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString(z.Item("lTagVonMonat") & ".MM.yyyy"))
                        End If
                        ' In this branch, '#Datum/Skonto1' and every second-tier placeholder stay
                        ' in the text unchanged.
                        x = Replace(x, "#Skontobetrag1", Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag1", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag", row.Item("Summen_gesamt") & " EUR")
                        Zahlungsbed = x & vbNewLine & vbNewLine
                    Else
                        Zahlungsbed = ""
                    End If
                Else
                    Zahlungsbed = ""
                End If
            End If
        Else
            Dim x As String = String.Empty
            Dim z As DataRow = lc.GetRow("SELECT * FROM FK_Zahlungsbed WHERE Name = '" & Replace(Convert.ToString(row.Item("Konditionen_Zahlungsbedingung")), "'", "''") & "'")
            ' This is the same lookup as the RG path, but it reads Skonto_Text_Sonstige from the
            ' base row and, below, from each continuation row.
            If Not z Is Nothing Then x = z.Item("Skonto_Text_Sonstige")

            Dim srownew As DataTable = lc.GetTable("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '" & Replace(Convert.ToString(row.Item("Konditionen_Zahlungsbedingung")), "'", "''") & "|%' ORDER BY Name")
            Dim Existance As Boolean = lc.CheckExistance("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '%|%' AND isnumeric(substr(name,CHARINDEX('|', Name )+1)) = 1")
            If Existance = False Then
                Zahlungsbed = "" 'Wenn Prj-Schlüssel nicht im Namen enthalten, dann keinen Text ausspielen
            Else
                For Each r As DataRow In srownew.Rows
                    x = x & r.Item("Skonto_Text_Sonstige")
                Next
                If Not String.IsNullOrEmpty(x) AndAlso Not z Is Nothing Then
                    If Not String.IsNullOrEmpty(x) And row.Item("bFixFaellig") = 0 Then
                        x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("ZahlungszielTage")).ToString("dd.MM.yyyy"))
                        x = Replace(x, "#Datum/Skonto1", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("Skonto_Tage")).ToString("dd.MM.yyyy"))
                        x = Replace(x, "#Skontobetrag1", Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag1", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Datum/Skonto2", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lSkontoTage2")).ToString("dd.MM.yyyy"))
                        x = Replace(x, "#Skontobetrag2", Math.Round(row.Item("Summen_gesamt") * (z.Item("dftSkontoProz2") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag2", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("dftSkontoProz2") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag", row.Item("Summen_gesamt") & " EUR")
                        Zahlungsbed = x & vbNewLine & vbNewLine
                    ElseIf Not String.IsNullOrEmpty(x) And row.Item("bFixFaellig") = 1 Then
                        ' Monatstag is the pay day used in the shifted month: lTagVonMonat if that
                        ' day exists there, otherwise 29, otherwise 28. For example, lTagVonMonat
                        ' 31 gives 29 in April and 28 in February 2023.
                        Dim Monatstag As String = 30
                        ';Geprüft es wird kein Febarustag ausgespielt, wenn monatstag Datum über den letzten möglichen Zahltag hinausgeht
                        If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString(z.Item("lTagVonMonat") & ".MM.yyyy")) = True Then
                            Monatstag = z.Item("lTagVonMonat")
                        Else
                            If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("29.MM.yyyy")) Then
                                Monatstag = 29
                            ElseIf IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("28.MM.yyyy")) Then
                                Monatstag = 28
                            End If
                        End If

                        ' The right side is a date string compared with a Date, so it is converted
                        ' to a date first; the comparison chooses between the shifted month and
                        ' the next one.
                        If CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")) > CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString(Monatstag & ".MM.yyyy") Then
                            ' The next month gets the same fallback: shifted date 31.01.2024 plus
                            ' one month is 29.02.2024, and since day 30 does not exist there,
                            ' '29.02.2024' is written.
                            If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString(z.Item("lTagVonMonat") & ".MM.yyyy")) = True Then
                                x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString(z.Item("lTagVonMonat") & ".MM.yyyy"))
                            Else
                                If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString("29.MM.yyyy")) Then
                                    x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString("29.MM.yyyy"))
                                ElseIf IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString("28.MM.yyyy")) Then
                                    x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).AddMonths(1).ToString("28.MM.yyyy"))
                                End If
                            End If
                        Else

                            ' For example, 10.02.2023 with lTageVorlauf 0 and lTagVonMonat 30 is
                            ' not past day 28, and since neither 30.02. nor 29.02.2023 exists, the
                            ' target becomes '28.02.2023'.
                            If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString(z.Item("lTagVonMonat") & ".MM.yyyy")) = True Then
                                x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString(z.Item("lTagVonMonat") & ".MM.yyyy"))
                            Else
                                If IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("29.MM.yyyy")) Then
                                    x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("29.MM.yyyy"))
                                ElseIf IsDate(CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("28.MM.yyyy")) Then
                                    x = Replace(x, "#Datum/Zahlungsziel", CDate(row.Item("Datum_erfassung")).AddDays(z.Item("lTageVorlauf")).ToString("28.MM.yyyy"))
                                End If
                            End If
                        End If

                        x = Replace(x, "#Skontobetrag1", Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag1", row.Item("Summen_gesamt") - Math.Round(row.Item("Summen_gesamt") * (z.Item("Skonto_Proz") / 100), 2) & " EUR")
                        x = Replace(x, "#Schlussbetrag", row.Item("Summen_gesamt") & " EUR")
                        Zahlungsbed = x & vbNewLine & vbNewLine
                    Else
                        Zahlungsbed = ""
                    End If
                Else
                    Zahlungsbed = ""
                End If
            End If
        End If
        ' Every branch assigns Zahlungsbed, so the result is either an empty string or the filled
        ' text followed by two line breaks.
        Return Zahlungsbed
    End Function

End Class
