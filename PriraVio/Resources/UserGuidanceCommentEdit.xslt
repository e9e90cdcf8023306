<?xml version="1.0" encoding="utf-8"?>
<!-- A guidance note's body XML (inside <tmp>) back to the HTML that the note editor shows in its
     mainDiv; GuidanceCommentHTMLtoXML.xslt is the way back. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" />

  <xsl:template match="/tmp|Body"><xsl:apply-templates /></xsl:template>

  <xsl:template match="Brk"><BR /></xsl:template>
  <xsl:template match="B"><STRONG><xsl:apply-templates /></STRONG></xsl:template>
  <xsl:template match="I"><EM><xsl:apply-templates /></EM></xsl:template>
  <xsl:template match="U"><U><xsl:apply-templates /></U></xsl:template>
  <xsl:template match="S"><STRIKE><xsl:apply-templates /></STRIKE></xsl:template>
  <xsl:template match="UL"><UL><xsl:apply-templates /></UL></xsl:template>
  <xsl:template match="OL"><OL><xsl:apply-templates /></OL></xsl:template>
  <xsl:template match="LI"><LI><xsl:apply-templates /></LI></xsl:template>
  <xsl:template match="Ind"><BLOCKQUOTE><xsl:apply-templates /></BLOCKQUOTE></xsl:template>
  <xsl:template match="Link">
    <A>
      <xsl:copy-of select="@href|@tpe|@target" />
      <xsl:apply-templates />
    </A>
  </xsl:template>

  <xsl:template match="*"><xsl:apply-templates /></xsl:template>
</xsl:stylesheet>
