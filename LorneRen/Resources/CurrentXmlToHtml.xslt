<?xml version="1.0" encoding="utf-8"?>
<!-- A clause's XML (Ents/Ent, its items as Pr elements in EBdy, sub-items nested in PrV) to the
     HTML of the restructure preview: the clause title, then one row per item with its name, its
     value and, after a restructure (bPostRestructure), the note of what happened to it. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" />

  <xsl:param name="resPath" />
  <xsl:param name="intBulletOverride" />
  <xsl:param name="strLoggedInUserID" />
  <xsl:param name="strCurrentMachineName" />
  <xsl:param name="bIsReadOnly" />
  <xsl:param name="intCurrentServiceLevel" />
  <xsl:param name="bShowValidate" />
  <xsl:param name="bPostRestructure" />
  <xsl:param name="isOfficeMasterEditor" />

  <xsl:template match="/">
    <xsl:apply-templates select="//Ent" />
  </xsl:template>

  <xsl:template match="Ent">
    <div class="clause" id="{ID}">
      <h3><xsl:value-of select="concat(CawsNot, ' ', PInf/Ttl)" /></h3>
      <table class="items">
        <xsl:apply-templates select="EBdy/Pr">
          <xsl:with-param name="intLevel" select="0" />
        </xsl:apply-templates>
      </table>
    </div>
  </xsl:template>

  <xsl:template match="Pr">
    <xsl:param name="intLevel" />
    <tr id="{id}">
      <xsl:attribute name="class">
        <xsl:choose>
          <xsl:when test="isVisible = 'false' or isParked = 'true' or @isx = 'true'">kw hiddenKw</xsl:when>
          <xsl:otherwise>kw</xsl:otherwise>
        </xsl:choose>
      </xsl:attribute>
      <td style="padding-left: {4 + $intLevel * 16}px"><xsl:value-of select="PrN/Txt" /></td>
      <td>
        <xsl:text>#PlaceHolder#</xsl:text>
        <xsl:for-each select="PrV/node()[not(self::Pr) and not(self::SEnts)]">
          <xsl:value-of select="normalize-space(.)" />
        </xsl:for-each>
        <xsl:for-each select="PrV/SEnts/RlEnt">
          <xsl:if test="position() &gt; 1">, </xsl:if>
          <xsl:value-of select="Txt" />
        </xsl:for-each>
      </td>
      <xsl:if test="$bPostRestructure = 'true'">
        <td class="optionalCol validateNote">#PlaceHolder#<xsl:value-of select="ValidateNote" /></td>
      </xsl:if>
    </tr>
    <xsl:apply-templates select="PrV/Pr">
      <xsl:with-param name="intLevel" select="$intLevel + 1" />
    </xsl:apply-templates>
  </xsl:template>
</xsl:stylesheet>
