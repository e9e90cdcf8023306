<?xml version="1.0" encoding="utf-8"?>
<!-- A guidance note as typed in the editor (the HTML of its mainDiv, inside <tmp>) to the note's
     body XML: <Body> holding text, <Brk/> line breaks, <B>, <I>, <U>, <S>, <UL>/<OL>/<LI>,
     <Ind> (indented) and <Link href tpe target>. Other tags are dropped and their text kept. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" />

  <xsl:template match="/tmp">
    <Body><xsl:apply-templates /></Body>
  </xsl:template>

  <xsl:template match="BR|br"><Brk /></xsl:template>
  <xsl:template match="STRONG|strong|B|b"><B><xsl:apply-templates /></B></xsl:template>
  <xsl:template match="EM|em|I|i"><I><xsl:apply-templates /></I></xsl:template>
  <xsl:template match="U|u"><U><xsl:apply-templates /></U></xsl:template>
  <xsl:template match="STRIKE|strike|S|s"><S><xsl:apply-templates /></S></xsl:template>
  <xsl:template match="UL|ul"><UL><xsl:apply-templates /></UL></xsl:template>
  <xsl:template match="OL|ol"><OL><xsl:apply-templates /></OL></xsl:template>
  <xsl:template match="LI|li"><LI><xsl:apply-templates /></LI></xsl:template>
  <xsl:template match="BLOCKQUOTE|blockquote"><Ind><xsl:apply-templates /></Ind></xsl:template>
  <xsl:template match="A|a">
    <Link>
      <xsl:copy-of select="@href|@tpe|@target" />
      <xsl:apply-templates />
    </Link>
  </xsl:template>

  <xsl:template match="*"><xsl:apply-templates /></xsl:template>
</xsl:stylesheet>
