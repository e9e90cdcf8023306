<?xml version="1.0" encoding="utf-8"?>
<!-- HtmlToPageXml: the HTML of a keyword value cell (KWVal_…), wrapped by clsTranslator in <tmp>, back to
     the page XML of the keyword value (<Txt>…</Txt>). Tag names may come in either case from the browser.
     SyvoNo's editor reads the same file from this folder. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="no"/>

  <xsl:variable name="upper" select="'ABCDEFGHIJKLMNOPQRSTUVWXYZ'"/>
  <xsl:variable name="lower" select="'abcdefghijklmnopqrstuvwxyz'"/>

  <xsl:template match="/*">
    <Txt><xsl:apply-templates select="node()"/></Txt>
  </xsl:template>

  <xsl:template match="text()"><xsl:value-of select="."/></xsl:template>

  <xsl:template match="*">
    <xsl:variable name="tag" select="translate(local-name(), $upper, $lower)"/>
    <xsl:variable name="class" select="translate(@class | @CLASS | @className, $upper, $lower)"/>
    <xsl:choose>
      <xsl:when test="$tag = 'b' or $tag = 'strong'"><Bd><xsl:apply-templates select="node()"/></Bd></xsl:when>
      <xsl:when test="$tag = 'i' or $tag = 'em'"><It><xsl:apply-templates select="node()"/></It></xsl:when>
      <xsl:when test="$tag = 'u'"><Und><xsl:apply-templates select="node()"/></Und></xsl:when>
      <xsl:when test="$tag = 'strike' or $tag = 's'"><Strk><xsl:apply-templates select="node()"/></Strk></xsl:when>
      <xsl:when test="$tag = 'sub'"><Sb><xsl:apply-templates select="node()"/></Sb></xsl:when>
      <xsl:when test="$tag = 'sup'"><Sp><xsl:apply-templates select="node()"/></Sp></xsl:when>
      <xsl:when test="$tag = 'br'"><Brk/></xsl:when>
      <xsl:when test="$tag = 'span' and $class = 'symbol'"><Sym><xsl:apply-templates select="node()"/></Sym></xsl:when>
      <xsl:when test="$tag = 'a' and starts-with($class, 'rlent')">
        <RlEnt id="{substring-after(@id | @ID, '_')}"><Txt><xsl:value-of select="."/></Txt></RlEnt>
      </xsl:when>
      <xsl:otherwise><xsl:apply-templates select="node()"/></xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
