<?xml version="1.0" encoding="utf-8"?>
<!-- Shows a separator page or a header/footer as HTML in the editors: each text element becomes
     a paragraph, each image an img. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" />
  <xsl:template match="/">
    <div class="page"><xsl:apply-templates select="*/*" /></div>
  </xsl:template>
  <xsl:template match="HFImg">
    <img src="{@src}" />
  </xsl:template>
  <xsl:template match="*">
    <p data-name="{local-name()}"><xsl:value-of select="text()" /><xsl:apply-templates select="*" /></p>
  </xsl:template>
</xsl:stylesheet>
