<?xml version="1.0" encoding="UTF-8"?>
<!-- Day-end list of GLS: the list of VersandabschlussDHL.xsl under this carrier's name. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:import href="VersandabschlussDHL.xsl"/>
  <xsl:variable name="Paketdienst">GLS</xsl:variable>
</xsl:stylesheet>
