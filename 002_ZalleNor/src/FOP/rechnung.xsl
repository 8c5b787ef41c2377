<?xml version="1.0" encoding="UTF-8"?>
<!-- Invoice, order confirmation and other sales documents (Profile.FOPRechnungVorlage, FOPAuftragsbestätigungVorlage)
     from frmMain.ExportLxXML: number, address, positions with prices, extra charges, taxes, total, payment terms. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:template match="/Data/Auftrag">
    <fo:root font-family="Helvetica" font-size="10pt">
      <fo:layout-master-set>
        <fo:simple-page-master master-name="A4" page-height="297mm" page-width="210mm" margin="20mm">
          <fo:region-body/>
        </fo:simple-page-master>
      </fo:layout-master-set>
      <fo:page-sequence master-reference="A4">
        <fo:flow flow-name="xsl-region-body">
          <xsl:for-each select="Adresse/KundeFirma | Adresse/KundeNameVorname | Adresse/KundeZusatz | Adresse/KundeStrasse | Adresse/KundePLZ_ORT | Adresse/KundeLand">
            <fo:block><xsl:value-of select="."/></fo:block>
          </xsl:for-each>
          <fo:block font-size="14pt" font-weight="bold" space-before="15mm"><xsl:value-of select="Betreff_NR"/></fo:block>
          <fo:block space-after="5mm">Datum <xsl:value-of select="Infoblock/Belegdatum"/>, Kunden-Nr. <xsl:value-of select="Infoblock/Kundennr"/></fo:block>
          <fo:table table-layout="fixed" width="100%">
            <fo:table-column column-width="12mm"/>
            <fo:table-column column-width="30mm"/>
            <fo:table-column column-width="proportional-column-width(1)"/>
            <fo:table-column column-width="30mm"/>
            <fo:table-column column-width="25mm"/>
            <fo:table-column column-width="25mm"/>
            <fo:table-header font-weight="bold">
              <fo:table-row>
                <fo:table-cell><fo:block>Pos.</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Artikel-Nr.</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Bezeichnung</fo:block></fo:table-cell>
                <fo:table-cell><fo:block text-align="end">Menge</fo:block></fo:table-cell>
                <fo:table-cell><fo:block text-align="end">Einzelpreis</fo:block></fo:table-cell>
                <fo:table-cell><fo:block text-align="end">Gesamt</fo:block></fo:table-cell>
              </fo:table-row>
            </fo:table-header>
            <fo:table-body>
              <xsl:for-each select="Auftragspos/PosNr">
                <fo:table-row>
                  <fo:table-cell><fo:block><xsl:value-of select="PositionNr"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="Artikel_NR"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="Artikel_Text"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block text-align="end"><xsl:value-of select="concat(Menge, ' ', Einheit)"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block text-align="end"><xsl:value-of select="Artikel_EZP"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block text-align="end"><xsl:value-of select="Artikel_GSP"/></fo:block></fo:table-cell>
                </fo:table-row>
              </xsl:for-each>
            </fo:table-body>
          </fo:table>
          <fo:block text-align="end" space-before="5mm">
            <xsl:for-each select="NBL/Nebenleistungen">
              <fo:block><xsl:value-of select="concat(Nebenleistungen_Text, ' ', Nebenleistungen_Betrag)"/></fo:block>
            </xsl:for-each>
            <fo:block><xsl:value-of select="concat(GesamtNettoText, ' ', GesamtNetto)"/></fo:block>
            <xsl:for-each select="SteuerAusgabe/Steuersatz">
              <fo:block><xsl:value-of select="concat(SteuernAusgabeNBL, ' ', SteuernAusgabe, ': ', AusgabeSteuerBetrag)"/></fo:block>
            </xsl:for-each>
            <fo:block font-weight="bold"><xsl:value-of select="concat(Gesamtbetragtext, ' ', Gesamtbetrag, ' EUR')"/></fo:block>
          </fo:block>
          <fo:block space-before="5mm" linefeed-treatment="preserve"><xsl:value-of select="translate(Zahlungsbedingung, '&#x85;', '&#10;')"/></fo:block>
        </fo:flow>
      </fo:page-sequence>
    </fo:root>
  </xsl:template>
</xsl:stylesheet>
