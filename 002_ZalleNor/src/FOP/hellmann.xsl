<?xml version="1.0" encoding="UTF-8"?>
<!-- Shipping label of a forwarder shipment (VersandEXP, Hellmann) from VersandEXP.ExportLxXMLEXP: one label per
     parcel with its NVE, the sender, the recipient and the order number. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:template match="/Data/Auftrag">
    <fo:root font-family="Helvetica" font-size="10pt">
      <fo:layout-master-set>
        <fo:simple-page-master master-name="Label" page-height="150mm" page-width="100mm" margin="5mm">
          <fo:region-body/>
        </fo:simple-page-master>
      </fo:layout-master-set>
      <fo:page-sequence master-reference="Label">
        <fo:flow flow-name="xsl-region-body">
          <xsl:for-each select="NVENr/string">
            <fo:block break-after="page">
              <fo:block font-size="8pt">Absender</fo:block>
              <xsl:for-each select="../../Adresse/KundeFirma | ../../Adresse/KundeStrasse | ../../Adresse/KundePLZ_ORT | ../../Adresse/KundeLand">
                <fo:block><xsl:value-of select="."/></fo:block>
              </xsl:for-each>
              <fo:block font-size="8pt" space-before="8mm">Empfänger</fo:block>
              <xsl:for-each select="../../Lieferadresse/LieferFirma | ../../Lieferadresse/LieferNameVorname | ../../Lieferadresse/LieferZusatz | ../../Lieferadresse/LieferStrasse | ../../Lieferadresse/LieferPLZ_ORT | ../../Lieferadresse/LieferLand">
                <fo:block font-size="12pt"><xsl:value-of select="."/></fo:block>
              </xsl:for-each>
              <fo:block space-before="8mm">Auftrag <xsl:value-of select="../../AuftragsNr"/>, Packstück <xsl:value-of select="position()"/> von <xsl:value-of select="../../NVECount"/></fo:block>
              <fo:block font-size="14pt" font-weight="bold">NVE <xsl:value-of select="."/></fo:block>
            </fo:block>
          </xsl:for-each>
        </fo:flow>
      </fo:page-sequence>
    </fo:root>
  </xsl:template>
</xsl:stylesheet>
