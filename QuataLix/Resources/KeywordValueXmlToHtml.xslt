<?xml version="1.0" encoding="utf-8"?>
<!-- KeywordValueXmlToHtml: a keyword value (page XML, <Txt>...</Txt>) to the HTML shown in its KWVal_ cell. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" omit-xml-declaration="yes" indent="no"/>

  <xsl:template match="/*">
    <xsl:apply-templates select="." mode="value"/>
  </xsl:template>

  <!-- The inline content of a keyword value (page XML) as HTML. -->
  <xsl:template match="text()" mode="value"><xsl:value-of select="."/></xsl:template>
  <xsl:template match="Txt" mode="value"><xsl:apply-templates select="node()" mode="value"/></xsl:template>
  <xsl:template match="Bd" mode="value"><b><xsl:apply-templates select="node()" mode="value"/></b></xsl:template>
  <xsl:template match="It" mode="value"><i><xsl:apply-templates select="node()" mode="value"/></i></xsl:template>
  <xsl:template match="Und" mode="value"><u><xsl:apply-templates select="node()" mode="value"/></u></xsl:template>
  <xsl:template match="Strk" mode="value"><strike><xsl:apply-templates select="node()" mode="value"/></strike></xsl:template>
  <xsl:template match="Sb" mode="value"><sub><xsl:apply-templates select="node()" mode="value"/></sub></xsl:template>
  <xsl:template match="Sp" mode="value"><sup><xsl:apply-templates select="node()" mode="value"/></sup></xsl:template>
  <xsl:template match="Brk" mode="value"><br/></xsl:template>
  <xsl:template match="Sym" mode="value"><span class="symbol"><xsl:apply-templates select="node()" mode="value"/></span></xsl:template>
  <xsl:template match="Fnt" mode="value"><span class="Fnt"><xsl:apply-templates select="node()" mode="value"/></span></xsl:template>
  <xsl:template match="RlEnt" mode="value">
    <a id="RlEnt_{@id}" class="RlEnt" href="nbso://RlEnt/?id={@id}" contentEditable="false">
      <xsl:if test="@missing = 'True' or @missing = 'true'"><xsl:attribute name="class">RlEnt Missing</xsl:attribute></xsl:if>
      <xsl:value-of select="Txt"/>
    </a>
  </xsl:template>
  <xsl:template match="EL" mode="value">
    <a id="EL_{@id}" class="EL" href="nbso://EL/?id={@id}&amp;src={Src}&amp;tpe={Tpe}&amp;tpe2={Tpe2}" contentEditable="false"><xsl:value-of select="Txt"/></a>
  </xsl:template>
  <xsl:template match="Man | Spa | Doc" mode="value">
    <a id="{local-name()}_{@id}" class="{local-name()}" href="nbso://{local-name()}/?id={@id}&amp;type={@type}" contentEditable="false"><xsl:value-of select="."/></a>
  </xsl:template>
  <xsl:template match="Spc" mode="value">
    <a class="Spc" href="nbso://Spc/?tpe={@tpe | @id}" contentEditable="false"><xsl:value-of select="."/></a>
  </xsl:template>
  <xsl:template match="SharedByItem" mode="value"><span class="SharedByItem"><xsl:value-of select="."/></span></xsl:template>
  <xsl:template match="*" mode="value"><xsl:apply-templates select="node()" mode="value"/></xsl:template>

</xsl:stylesheet>
