<?xml version="1.0" encoding="UTF-8"?>
<!-- Packing list of several orders (Profile.FOPKommissionierscheinVorlageMulti): as for one order, with the order
     number of each position in the first column. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:fo="http://www.w3.org/1999/XSL/Format">
  <xsl:import href="kommissionsschein_single.xsl"/>
  <xsl:variable name="Spalte1">Auftrag</xsl:variable>
</xsl:stylesheet>
