<?xml version="1.0" encoding="UTF-8"?>
<!-- Article label (Profile.FOPEtikettenVorlage): article number and text, batch, quantity, one label per PosNr,
     repeated Pos_Etikettenanzahl times. Pallet labels (frmEtikett.ExportLxXML4Pallettlabel) carry the article as
     Artikel_Kurzbez and the batch as Artikel_Charge. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:template match="/">
    <fo:root font-family="Helvetica" font-size="10pt">
      <fo:layout-master-set>
        <fo:simple-page-master master-name="Etikett" page-height="50mm" page-width="100mm" margin="4mm">
          <fo:region-body/>
        </fo:simple-page-master>
      </fo:layout-master-set>
      <fo:page-sequence master-reference="Etikett">
        <fo:flow flow-name="xsl-region-body">
          <xsl:apply-templates select="Data/Auftrag/Auftragspos/PosNr"/>
        </fo:flow>
      </fo:page-sequence>
    </fo:root>
  </xsl:template>
  <xsl:template match="PosNr">
    <xsl:param name="anzahl" select="Pos_Etikettenanzahl"/>
    <fo:block break-after="page">
      <fo:block font-size="14pt" font-weight="bold"><xsl:value-of select="Artikel_NR"/></fo:block>
      <fo:block><xsl:value-of select="Artikel_Text"/><xsl:if test="not(string(Artikel_NR))"><xsl:value-of select="Artikel_Kurzbez"/></xsl:if></fo:block>
      <xsl:call-template name="charge"/>
      <fo:block>Menge: <xsl:value-of select="concat(Menge, ' ', Einheit)"/></fo:block>
    </fo:block>
    <xsl:if test="$anzahl &gt; 1">
      <xsl:apply-templates select=".">
        <xsl:with-param name="anzahl" select="$anzahl - 1"/>
      </xsl:apply-templates>
    </xsl:if>
  </xsl:template>
  <xsl:template name="charge">
    <fo:block>Charge: <xsl:value-of select="concat(Pos_Charge, Artikel_Charge)"/></fo:block>
  </xsl:template>
</xsl:stylesheet>
