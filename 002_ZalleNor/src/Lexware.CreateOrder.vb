' Creates one order header row in FK_Auftrag for a customer or supplier and returns its order
' number. The customer or supplier row is looked up first, then a LexCommandBuilder collects one
' typed parameter per column: conditions, payment terms, address, head and foot texts, dates, tax
' and stock flags, and SheetNr. These parameters come from the order, that row, profile settings
' and Config values. The insert is retried by jumping back to the label Uniqness. For
' customer-side types, a second update then stores the process number on the same SheetNr.
' Failures after the lookup are reported through the Message event and main.er, not through the
' return value.
Imports ZalleNor.Structures
Imports ZalleNor.Enumerations
Imports System.Net.Http
Imports LexCom.Structures
Imports LexOffice.Classes
Imports Newtonsoft.Json
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware

	''' <summary>
	''' Returns "-1" only when no FK_Kunde or FK_Lieferant row matches order.CustomerID. In every
	''' other case it returns the order number, even when the insert or the process number update
	''' failed. Callers must check main.er to tell these apart. billingAddress is not read here.
	''' </summary>
	Public Function CreateOrder(ByVal order As IPlugin.Order, ByVal billingAddress As IPlugin.Address, ByVal shippingAddress As IPlugin.Address, appType As Type) As String
		Dim VerkäuferID As Integer
		' c counts failed inserts for the retry jump in the Catch block.
		Dim c As Integer = 0
		Dim row As DataRow = Nothing
		' ReadConfig runs before any Config value (ConfigUseNetto, the stock flags,
		' ConfigBauleistung, ConfigEGLeistung) is read below.
		ReadConfig()

		' With special code 1050 in the profile, RG and LS documents drop the order's head text,
		' so only the template text (if any) reaches Texte_Kopftext.
		If main.selectedProfile _
			.Specialcode.Contains("1050") And (appType = Type.RG Or appType = Type.LS) Then

			order.OrderInfoVor = ""
		End If

		' GT, LG, WE, ER, BA and B are treated as supplier documents and resolve against
		' FK_Lieferant; all other types resolve against FK_Kunde. The same split recurs in every
		' later Select Case.
		Select Case appType
			Case Type.GT, Type.LG, Type.WE, Type.ER, Type.BA, Type.B
				row = main.lc.GetRow("SELECT * FROM FK_Lieferant WHERE LieferantenNr='" & Replace(order.CustomerID, "'", "''") & "'")
				If row Is Nothing Then
					RaiseEvent Message("Order kann nicht angelegt werden, Kunde nicht gefunden/vorhanden", "", frmMain.LogIcons.[Error])
					Return "-1"
				End If
			Case Else
				row = main.lc.GetRow("SELECT * FROM FK_Kunde WHERE KundenNr='" & Replace(order.CustomerID, "'", "''") & "'")
				If row Is Nothing Then
					RaiseEvent Message("Order kann nicht angelegt werden, Kunde nicht gefunden/vorhanden", "", frmMain.LogIcons.[Error])
					Return "-1"
				End If
		End Select

		Dim zahlungsbedingung As DataRow
		' Payment terms are copied from the row's default condition only when the order has no
		' payment method text. An order with its own method text gets no Skonto or Ziel parameters
		' at all.
		If order.PaymentMethod.MethodText = "" Then
			zahlungsbedingung = main.lc.GetRow("SELECT * FROM FK_Zahlungsbed WHERE Name = '" & QuoteSqlValue(row("Konditionen_Zahlungsbedingung")) & "'")
		Else
			zahlungsbedingung = Nothing
		End If

		Dim auftragsNummer As String
		' Draws numbers from the number region for this type until CheckExistance no longer
		' reports an FK_Auftrag row with that number and kind. The label sits after this loop, so
		' retries reuse the same number.
		Do
			auftragsNummer = main.lc.NumberRegionNextValue(appType.ToString(), True)
		Loop While main.lc.CheckExistance("FK_Auftrag", "AuftragsNr = '" & auftragsNummer & "' AND AuftragsKennung = '" & appType & "'")
Uniqness:
		' Each retry re-enters here with main.er cleared and a fresh builder. All queries below
		' run again, including the UPDATE of the price group.
		main.er = False
		Dim pcb As New LexCommandBuilder()
		pcb.AddParameter("AuftragsNr", auftragsNummer, SADbType.VarChar)
		pcb.AddParameter("AuftragsKennung", appType, SADbType.Integer)
		Select Case appType
			Case Type.GT, Type.LG, Type.WE, Type.ER, Type.BA, Type.B
				pcb.AddParameter("LieferantenNr", row("LieferantenNr"), SADbType.VarChar)
			Case Else
				pcb.AddParameter("KundenNr", row("KundenNr"), SADbType.VarChar)
				If order.Discount > 0 Then
					' The percentage is stored scaled by 100: a Discount of 0.05 is written as 5,
					' next to the absolute DiscountAmount. Without an order discount, the
					' customer's own percentage is used and no absolute amount is set.
					pcb.AddParameter("Konditionen_Rabatt_Proz", order.Discount * 100, SADbType.Double)
					pcb.AddParameter("Konditionen_Rabatt", order.DiscountAmount, SADbType.Double)
				Else
					pcb.AddParameter("Konditionen_Rabatt_Proz", main.lc.GetValue("SELECT Konditionen_Rabatt_Proz FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'"), SADbType.Double)
				End If
		End Select
		pcb.AddParameter("KundenMatchcode", row("Matchcode"), SADbType.VarChar)
		pcb.AddParameter("BestellNr", order.ID, SADbType.VarChar)
		Select Case appType
			Case Type.GT, Type.LG, Type.WE, Type.ER, Type.BA, Type.B
				pcb.AddParameter("Kontierung_Forderungskonto", row("Kontierung_KreditorenNr"), SADbType.VarChar)
				If main.lexV >= 2019 Then
					pcb.AddParameter("Konditionen_Zahlungsart", main.lc.GetValue("SELECT Konditionen_Zahlungsart FROM FK_Lieferant WHERE LieferantenNr = '" & QuoteSqlValue(row("LieferantenNr")) & "'"), SADbType.Integer)
				End If
			Case Else
				If main.lexV >= 2019 Then
					pcb.AddParameter("Konditionen_Zahlungsart", main.lc.GetValue("SELECT Konditionen_Zahlungsart FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'"), SADbType.Integer)
				End If
			pcb.AddParameter("Kontierung_Forderungskonto", row("Kontierung_DebitorenNr"), SADbType.VarChar)
			' A customer price group of 0 is repaired in FK_Kunde to 1 before use, so the order
			' and the customer stay consistent.
			If row("Konditionen_PreisgrpNr") = 0 Then
				main.lc.ExecuteNonQuery("UPDATE FK_Kunde SET Konditionen_PreisgrpNr = 1 WHERE SheetNr = '" & QuoteSqlValue(row("SheetNr")) & "'")
				pcb.AddParameter("Konditionen_PreisgrpNr", 1, SADbType.VarChar)
			Else
				pcb.AddParameter("Konditionen_PreisgrpNr", row("Konditionen_PreisgrpNr"), SADbType.VarChar)
			End If
			' The sales representative is chosen in this order: the order's own ID if above 0,
			' otherwise the customer's lVertreterID if above 0, otherwise the column is left out.
			If order.VertreterID > 0 Then
				pcb.AddParameter("lVertreterID", order.VertreterID, SADbType.Integer)
			Else
				If main.lc.GetValue("SELECT lVertreterID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'") > 0 Then
					pcb.AddParameter("lVertreterID", main.lc.GetValue("SELECT lVertreterID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'"), SADbType.Integer)
				End If
			End If
		End Select
		pcb.AddParameter("Konditionen_Waehrung", 978, SADbType.Integer)
		' Inverts the customer's taxable flag. A row with bKontierung_Umsaetze_Steuerbar = 0
		' yields bKonditionen_keine_ust = 1, and any other value yields 0.
		pcb.AddParameter("bKonditionen_keine_ust", IIf(row("bKontierung_Umsaetze_Steuerbar") = 0, 1, 0), SADbType.Integer)
		pcb.AddParameter("szUserdefined1", order.OrderInfo, SADbType.VarChar)
		pcb.AddParameter("szUserdefined2", order.OrderInfo2, SADbType.VarChar)
		pcb.AddParameter("szUserdefined3", order.OrderInfo3, SADbType.VarChar)
		' The three extra user fields are added only for main.lexV above 2011.
		If main.lexV > 2011 Then
			pcb.AddParameter("szUserdefined4", order.OrderInfo4, SADbType.VarChar)
			pcb.AddParameter("szUserdefined5", order.OrderInfo5, SADbType.VarChar)
			pcb.AddParameter("szUserdefined6", order.OrderInfo6, SADbType.VarChar)
		End If
		If Not zahlungsbedingung Is Nothing Then
			pcb.AddParameter("Konditionen_Zahlungsbedingung", zahlungsbedingung("Name"), SADbType.VarChar)
			pcb.AddParameter("Konditionen_Skonto_Text", zahlungsbedingung("Skonto_Text_Sonstige"), SADbType.VarChar)
			pcb.AddParameter("Konditionen_Skonto_Text_Rechng", zahlungsbedingung("Skonto_Text_Rechnung"), SADbType.VarChar)
			pcb.AddParameter("Konditionen_Ziel_Tage", zahlungsbedingung("ZahlungszielTage"), SADbType.Integer)
			pcb.AddParameter("Konditionen_Skonto_Tage", zahlungsbedingung("Skonto_Tage"), SADbType.Integer)
			pcb.AddParameter("Konditionen_Skonto_Proz", zahlungsbedingung("Skonto_Proz"), SADbType.Double)
		End If
		' Prices are flagged as gross unless ConfigUseNetto is True.
		pcb.AddParameter("bKonditionen_ist_brutto", IIf(ConfigUseNetto = True, 0, 1), SADbType.Integer)
		' The address has three levels, and the first two apply only to LS. First comes the
		' order's shipping address if city, last name or company is non-empty. Next come the row's
		' Liefer_ columns under the same test. Last come the row's Anschrift_ columns. The first
		' branch sets no Anschrift_HausNr.
		If appType = Type.LS And (Not String.IsNullOrEmpty(shippingAddress.City + shippingAddress.LastName + shippingAddress.Company)) Then

			pcb.AddParameter("Anschrift_Anrede", shippingAddress.Title, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Firma", shippingAddress.Company, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Name", shippingAddress.LastName, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Vorname", shippingAddress.FirstName, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Zusatz", shippingAddress.MiddleName, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Ansprech", shippingAddress.Ansprech, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Strasse", shippingAddress.Street, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Ort", shippingAddress.City, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Plz", shippingAddress.PostCode, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Land", shippingAddress.Country, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Tel1", shippingAddress.Telephone, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Tel2", shippingAddress.Telephone2, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Fax", shippingAddress.Telefax, SADbType.VarChar)
			pcb.AddParameter("Anschrift_Email", shippingAddress.eMail, SADbType.VarChar)

		Else
			If appType = Type.LS And Not String.IsNullOrEmpty(row("Liefer_Ort") & row("Liefer_Name") & row("Liefer_Firma")) Then
				pcb.AddParameter("Anschrift_Anrede", row("Liefer_Anrede"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Firma", row("Liefer_Firma"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Name", row("Liefer_Name"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Vorname", row("Liefer_Vorname"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Zusatz", row("Liefer_Zusatz"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Ansprech", row("Liefer_Ansprech"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Strasse", row("Liefer_Strasse"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_HausNr", row("Liefer_HausNr"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Ort", row("Liefer_Ort"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Plz", row("Liefer_Plz"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Land", row("Liefer_Land"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Tel1", row("Liefer_Tel1"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Tel2", row("Liefer_Tel2"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Fax", row("Liefer_Fax"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Email", row("Liefer_Email"), SADbType.VarChar)
			Else
				pcb.AddParameter("Anschrift_Anrede", row("Anschrift_Anrede"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Firma", row("Anschrift_Firma"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Name", row("Anschrift_Name"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Vorname", row("Anschrift_Vorname"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Zusatz", row("Anschrift_Zusatz"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Ansprech", row("Anschrift_Ansprech"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Strasse", row("Anschrift_Strasse"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_HausNr", row("Anschrift_HausNr"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Ort", row("Anschrift_Ort"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Plz", row("Anschrift_Plz"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Land", row("Anschrift_Land"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Tel1", row("Anschrift_Tel1"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Tel2", row("Anschrift_Tel2"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Fax", row("Anschrift_Fax"), SADbType.VarChar)
				pcb.AddParameter("Anschrift_Email", row("Anschrift_Email"), SADbType.VarChar)
			End If
		End If
		' Turns Nothing into an empty string so the head text concatenations below never see
		' Nothing.
		If String.IsNullOrEmpty(order.OrderInfoVor) Then
			order.OrderInfoVor = String.Empty
		End If
		' Head text combines the template for this type with the order's head text. With no
		' template, the order text alone is used. With special code 1016, the result is order
		' text, a space, the Anschrift_Name, a blank line, then the template. Otherwise it is the
		' template, a blank line, then the order text.
		If String.IsNullOrEmpty(main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lKopf FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "')")) Then
			pcb.AddParameter("Texte_Kopftext", order.OrderInfoVor, SADbType.VarChar)
		Else
			If main.selectedProfile.Specialcode.Contains("1016") Then
				pcb.AddParameter("Texte_Kopftext", order.OrderInfoVor & " " & row("Anschrift_Name") & vbNewLine & vbNewLine & main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lKopf FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "')"), SADbType.VarChar)
			Else
				pcb.AddParameter("Texte_Kopftext", main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lKopf FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "')") & vbNewLine & vbNewLine & order.OrderInfoVor, SADbType.VarChar)
			End If

		End If
		' The Version column is written only for main.lexV of 2021.5 or higher.
		If main.lexV >= 2021.5 Then
			pcb.AddParameter("Version", "553648146", SADbType.Integer)
		End If

		' Foot text follows a fixed rule. With no order foot text, the template is used alone.
		' Without a template, the order text is used alone. Otherwise the template, a blank line,
		' then the order text. IIf evaluates all its arguments, so all three template queries run
		' on every call.
		pcb.AddParameter("Texte_Fusstext", IIf(String.IsNullOrEmpty(order.OrderInfoNach), main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "')"), IIf(String.IsNullOrEmpty(main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "')")), "", main.lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & appType & "' )") & vbNewLine & vbNewLine) & order.OrderInfoNach), SADbType.VarChar)
		' The delivery date comes from the order only when the profile enables it; otherwise
		' today's date is used.
		If main.selectedProfile.WandelnLieferdatum Then
			pcb.AddParameter("tsLieferTermin", order.OrderDeliveryDate, SADbType.DateTime)
		Else
			pcb.AddParameter("tsLieferTermin", Now.Date, SADbType.DateTime)
		End If
		' The order date is taken only when the profile enables it and its year is after 2020. An
		' order dated in 2020, or left at a default date, gets today's date instead.
		If main.selectedProfile.WandelnAuftragsdatum And order.OrderDate.Year > 2020 Then
			pcb.AddParameter("Datum_erfassung", order.OrderDate, SADbType.DateTime)
		Else
			pcb.AddParameter("Datum_erfassung", Now.Date, SADbType.DateTime)
		End If
		pcb.AddParameter("System_created", Now, SADbType.DateTime)
		pcb.AddParameter("System_created_user", "ZalleNor", SADbType.VarChar)
		pcb.AddParameter("System_updated", Now, SADbType.DateTime)
		pcb.AddParameter("System_updated_user", "ZalleNor", SADbType.VarChar)
		pcb.AddParameter("dftSummen_Gegeben", 0, SADbType.Integer)
		pcb.AddParameter("lSammelRgnOrderUp", 0, SADbType.Integer)
		pcb.AddParameter("lAbschlagRgnOrderUp", 0, SADbType.Integer)
		pcb.AddParameter("lHerkunft", 2, SADbType.Integer)
		If Not (String.IsNullOrEmpty(order.OrderProjektNr)) Then
			pcb.AddParameter("ProjektNr", order.OrderProjektNr, SADbType.VarChar)
		End If
		Select Case appType
			Case Type.GT, Type.LG, Type.WE, Type.ER, Type.BA, Type.B
			Case Else
				If main.lc.GetValue("SELECT lKundengruppenID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'") > 0 Then
					pcb.AddParameter("lKundengruppenID", main.lc.GetValue("SELECT lKundengruppenID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'"), SADbType.Integer)
				End If
				If main.lc.GetValue("SELECT lBranchenID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'") > 0 Then
					pcb.AddParameter("lBranchenID", main.lc.GetValue("SELECT lBranchenID FROM FK_Kunde WHERE KundenNr = '" & QuoteSqlValue(row("KundenNr")) & "'"), SADbType.Integer)
				End If
		End Select
		' The two 13b columns receive the row's lKontierungFrage_13b value. This happens for value
		' 1 under ConfigBauleistung and for value 2 under ConfigEGLeistung. Since one value cannot
		' match both, at most one pair is added.
		If ConfigBauleistung And row("lKontierungFrage_13b") = 1 Then
			pcb.AddParameter("lKontierungFrage_13b", row("lKontierungFrage_13b"), SADbType.Integer)
			pcb.AddParameter("bKontierungUmkehr_13b", row("lKontierungFrage_13b"), SADbType.Integer)
		End If
		If ConfigEGLeistung And row("lKontierungFrage_13b") = 2 Then
			pcb.AddParameter("lKontierungFrage_13b", row("lKontierungFrage_13b"), SADbType.Integer)
			pcb.AddParameter("bKontierungUmkehr_13b", row("lKontierungFrage_13b"), SADbType.Integer)
		End If
		' bStatus_lagergebucht is 1 in these cases: RG when ConfigStockItemOnBill or
		' ConfigStockItemDirektrechnung is set, LS when ConfigStockItemOnBill is False, WE always,
		' and ER when ConfigStockItemDirekteingangsrechnung is set. Every other combination writes
		' 0.
		If ConfigStockItemOnBill And appType = Type.RG Then
			pcb.AddParameter("bStatus_lagergebucht", 1, SADbType.Integer)
		Else
			If ConfigStockItemDirektrechnung And appType = Type.RG Then
				pcb.AddParameter("bStatus_lagergebucht", 1, SADbType.Integer)
			Else
				If appType = Type.LS And ConfigStockItemOnBill = False Then
					pcb.AddParameter("bStatus_lagergebucht", 1, SADbType.Integer)
				Else
					If appType = Type.WE Then
						pcb.AddParameter("bStatus_lagergebucht", 1, SADbType.Integer)
					Else
						If appType = Type.ER And ConfigStockItemDirekteingangsrechnung Then
							pcb.AddParameter("bStatus_lagergebucht", 1, SADbType.Integer)
						Else
							pcb.AddParameter("bStatus_lagergebucht", 0, SADbType.Integer)
						End If
					End If
				End If
			End If
		End If

		If appType = Type.RG Then
			pcb.AddParameter("bStatus_bezahlt", order.OrderStatusBezahlt, SADbType.Integer)

		End If

		' SheetNr is the current maximum plus one and is recomputed on each retry. The update at
		' the end uses it to find the row just inserted.
		Dim z As Integer = main.lc.GetMax("FK_Auftrag", "SheetNr") + 1

		pcb.AddParameter("SheetNr", z, SADbType.Integer)
		Dim sc As Sap.Data.SQLAnywhere.SACommand
		sc = pcb.InsertCommand("FK_Auftrag")
		Try
			RaiseEvent Message("Erstelle Auftrag", "", frmMain.LogIcons.Info)
			main.lc.ExecuteNonQuery(sc)
			RaiseEvent Message("Auftrag " & auftragsNummer & " erstellt", "", frmMain.LogIcons.Success)
		Catch ex As Exception
			' Allows 101 insert attempts. c goes from 0 to 100 through the retries, and the
			' failure that finds c at 100 sets main.er and reports the error instead of jumping
			' back.
			If c < 100 Then
				c += 1
				GoTo Uniqness
			Else
				main.er = True
				RaiseEvent Message("Error 1216, Auftrag " & auftragsNummer & " nicht erstellt, " & ex.Message, "", frmMain.LogIcons.[Error])
			End If
		End Try

		' Only customer-side types get a process number. Supplier-side types, whether or not the
		' insert succeeded, fall through and return the order number.
		Select Case appType
			Case Type.GT, Type.LG, Type.WE, Type.ER, Type.BA, Type.B
			Case Else
				If main.er Then Return auftragsNummer
				' A VorgangNr carried by the order is reused. Otherwise NewProcessID is given the
				' new SheetNr and the type.
				If order.VorgangNr > 0 Then
					VerkäuferID = order.VorgangNr
				Else
					VerkäuferID = NewProcessID(CInt(z), CInt(appType))
				End If

				pcb = New LexCommandBuilder()
				pcb.AddParameter("VorgangNr", VerkäuferID, SADbType.Integer)
				' Only VorgangNr is updated, on the row selected by SheetNr = z. A failure sets
				' main.er but still returns the order number.
				sc = pcb.UpdateCommand("FK_Auftrag", "SheetNr=" & z)
				Try
					main.lc.ExecuteNonQuery(sc)
				Catch ex As Exception
					main.er = True
					RaiseEvent Message("Vorgangsnummer nicht erstellt, " & ex.Message, "", frmMain.LogIcons.[Error])
				End Try
		End Select

		Return auftragsNummer
	End Function

	''' <summary>
	''' Doubles single quotes so a value can sit inside a quoted SQL literal. Convert.ToString turns
	''' Nothing and DBNull into an empty string, so missing columns yield ''.
	''' </summary>
	Private Shared Function QuoteSqlValue(ByVal value As Object) As String
		Return Replace(Convert.ToString(value), "'", "''")
	End Function

End Class
