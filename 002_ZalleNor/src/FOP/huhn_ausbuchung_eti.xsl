<?xml version="1.0" encoding="UTF-8"?>
<!-- Label of a booking out with automatic batch choice (frmLager.LagerbuchnungAutoChargeHuhn): the article label
     with the batches taken and their quantities in place of the one batch. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:import href="etikett.xsl"/>
  <xsl:template name="charge">
    <xsl:for-each select="Chargen/Charge">
      <fo:block>Charge: <xsl:value-of select="concat(hm, ' = ', Menge)"/></fo:block>
    </xsl:for-each>
  </xsl:template>
</xsl:stylesheet>
