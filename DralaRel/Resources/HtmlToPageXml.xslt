<?xml version="1.0" encoding="utf-8"?>
<!-- Reads the editors' HTML back: each paragraph becomes the element it was made from. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" indent="yes" />
  <xsl:template match="/">
    <Page><xsl:apply-templates select="//p[@data-name]" /></Page>
  </xsl:template>
  <xsl:template match="p">
    <xsl:element name="{@data-name}"><xsl:value-of select="text()" /></xsl:element>
  </xsl:template>
</xsl:stylesheet>
