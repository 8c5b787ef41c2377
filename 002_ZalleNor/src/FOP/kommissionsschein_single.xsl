<?xml version="1.0" encoding="UTF-8"?>
<!-- Packing list of one order (Profile.FOPKommissionierscheinVorlage) from Packliste.GetPacklisteXMLFile: the order,
     its address and what to pick: quantity, article, batches and storage place. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:variable name="Spalte1">Pos.</xsl:variable>
  <xsl:template match="/Data/Auftrag">
    <fo:root font-family="Helvetica" font-size="10pt">
      <fo:layout-master-set>
        <fo:simple-page-master master-name="A4" page-height="297mm" page-width="210mm" margin="20mm">
          <fo:region-body/>
        </fo:simple-page-master>
      </fo:layout-master-set>
      <fo:page-sequence master-reference="A4">
        <fo:flow flow-name="xsl-region-body">
          <fo:block font-size="14pt" font-weight="bold"><xsl:value-of select="Bezug"/></fo:block>
          <xsl:for-each select="Adresse/KundeFirma | Adresse/KundeNameVorname | Adresse/KundeStrasse | Adresse/KundePLZ_ORT | Adresse/KundeLand">
            <fo:block><xsl:value-of select="."/></fo:block>
          </xsl:for-each>
          <fo:table table-layout="fixed" width="100%" space-before="5mm">
            <fo:table-column column-width="20mm"/>
            <fo:table-column column-width="30mm"/>
            <fo:table-column column-width="30mm"/>
            <fo:table-column column-width="proportional-column-width(1)"/>
            <fo:table-column column-width="30mm"/>
            <fo:table-header font-weight="bold">
              <fo:table-row>
                <fo:table-cell><fo:block><xsl:value-of select="$Spalte1"/></fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Menge</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Artikel-Nr.</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Bezeichnung / Charge</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Lagerort</fo:block></fo:table-cell>
              </fo:table-row>
            </fo:table-header>
            <fo:table-body>
              <xsl:for-each select="Auftragspos/PosNr">
                <fo:table-row>
                  <fo:table-cell><fo:block><xsl:value-of select="PositionNr"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="concat(Menge, ' ', Einheit)"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="Artikel_NR"/></fo:block></fo:table-cell>
                  <fo:table-cell>
                    <fo:block><xsl:value-of select="Artikel_Text"/></fo:block>
                    <fo:block><xsl:value-of select="Pos_Charge"/></fo:block>
                  </fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="Lagerort"/></fo:block></fo:table-cell>
                </fo:table-row>
              </xsl:for-each>
            </fo:table-body>
          </fo:table>
        </fo:flow>
      </fo:page-sequence>
    </fo:root>
  </xsl:template>
</xsl:stylesheet>
