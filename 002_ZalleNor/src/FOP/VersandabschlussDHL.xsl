<?xml version="1.0" encoding="UTF-8"?>
<!-- Day-end list of a carrier (frmVersand's Versandabschluss, VersandabschlussXML): date, parcel count, one line per
     parcel (none when the list is empty). The other carriers' lists import this one with their name. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:variable name="Paketdienst">DHL</xsl:variable>
  <xsl:template match="/VersandabschlussXML/Versandliste">
    <fo:root font-family="Helvetica" font-size="9pt">
      <fo:layout-master-set>
        <fo:simple-page-master master-name="A4" page-height="297mm" page-width="210mm" margin="15mm">
          <fo:region-body/>
        </fo:simple-page-master>
      </fo:layout-master-set>
      <fo:page-sequence master-reference="A4">
        <fo:flow flow-name="xsl-region-body">
          <fo:block font-size="14pt" font-weight="bold">Versandabschluss <xsl:value-of select="$Paketdienst"/></fo:block>
          <fo:block space-after="5mm"><xsl:value-of select="Datum"/>, Pakete: <xsl:value-of select="Parcelcount"/></fo:block>
          <xsl:if test="Parcellist/Parcel">
          <fo:table table-layout="fixed" width="100%">
            <fo:table-column column-width="10mm"/>
            <fo:table-column column-width="22mm"/>
            <fo:table-column column-width="42mm"/>
            <fo:table-column column-width="proportional-column-width(1)"/>
            <fo:table-column column-width="25mm"/>
            <fo:table-header font-weight="bold">
              <fo:table-row>
                <fo:table-cell><fo:block>Nr.</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Auftrag</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Paket-Nr.</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Empfänger</fo:block></fo:table-cell>
                <fo:table-cell><fo:block>Versandart</fo:block></fo:table-cell>
              </fo:table-row>
            </fo:table-header>
            <fo:table-body>
              <xsl:for-each select="Parcellist/Parcel">
                <fo:table-row>
                  <fo:table-cell><fo:block><xsl:value-of select="PosNo"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="AuftragsNo"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="ParcelNo"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="concat(Empf, ', ', Str, ', ', Land, '-', PLZ, ' ', Ort)"/></fo:block></fo:table-cell>
                  <fo:table-cell><fo:block><xsl:value-of select="Versandart"/></fo:block></fo:table-cell>
                </fo:table-row>
              </xsl:for-each>
            </fo:table-body>
          </fo:table>
          </xsl:if>
        </fo:flow>
      </fo:page-sequence>
    </fo:root>
  </xsl:template>
</xsl:stylesheet>
