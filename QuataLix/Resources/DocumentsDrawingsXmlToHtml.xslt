<?xml version="1.0" encoding="utf-8"?>
<!-- DocumentsDrawingsXmlToHtml: the page XML of the drawings and documents to the rows of the project-details editor. Each value cell is
     KWVal_<Type|ID|SubType>, the id that clsOMManger.ProjectDetailsItemUpdated reads back. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:param name="resPath" select="''"/>
  <xsl:param name="intBulletOverride" select="-1"/>
  <xsl:param name="strLoggedInUserID" select="''"/>
  <xsl:param name="strCurrentMachineName" select="''"/>
  <xsl:param name="bIsReadOnly" select="'false'"/>
  <xsl:param name="intCurrentServiceLevel" select="0"/>
  <xsl:param name="bShowValidate" select="'false'"/>
  <xsl:param name="bParkedVisible" select="'false'"/>

  <xsl:variable name="editable">
    <xsl:choose>
      <xsl:when test="$bIsReadOnly = 'true'">false</xsl:when>
      <xsl:otherwise>true</xsl:otherwise>
    </xsl:choose>
  </xsl:variable>


  <xsl:template match="/QUAVOVEXPage">
    <div id="page" class="PROJECTDETAILS DRAWINGSANDDOCUMENTS">
      <xsl:apply-templates select="*"/>
    </div>
  </xsl:template>

  <!-- Any other element is a container of the items below it. -->
  <xsl:template match="*">
    <xsl:apply-templates select="*"/>
  </xsl:template>

  <!-- A row added on its own (AddGenericItem). -->
  <xsl:template match="/Ent">
    <xsl:apply-templates select="." mode="item"/>
  </xsl:template>
  <xsl:template match="Ent">
    <xsl:apply-templates select="." mode="item"/>
  </xsl:template>

  <xsl:template match="Ents">
    <div id="Ents_{@cde}" class="Ents">
      <div id="HeadingItem_{@cde}" class="HeadingItem"><xsl:value-of select="@ttl"/><xsl:if test="string(@ttl) = ''"><xsl:text> </xsl:text></xsl:if></div>
      <xsl:apply-templates select="Ents | Ent | Pr"/>
    </div>
  </xsl:template>

  <xsl:template match="Ent" mode="item">
    <table id="GenRow_{@id}" class="GenRow KWTable" cellspacing="0" cellpadding="0">
      <tbody>
        <xsl:apply-templates select=".//Pr" mode="generic"/>
      </tbody>
    </table>
  </xsl:template>

  <xsl:template match="Pr">
    <table class="KWTable" cellspacing="0" cellpadding="0">
      <tbody>
        <xsl:apply-templates select="." mode="generic"/>
      </tbody>
    </table>
  </xsl:template>

  <xsl:template match="Pr" mode="generic">
    <xsl:variable name="id"><xsl:choose><xsl:when test="contains(ancestor::Ent[1]/@id, '|')"><xsl:value-of select="ancestor::Ent[1]/@id"/></xsl:when><xsl:otherwise>DrawAndDoc|<xsl:value-of select="ancestor::Ent[1]/@id"/>|<xsl:value-of select="@id"/></xsl:otherwise></xsl:choose></xsl:variable>
    <tr id="KWRow_{$id}" class="KWRow">
      <td id="KWName_{$id}" class="KWName"><xsl:value-of select="PrN/Txt"/></td>
      <td id="KWVal_{$id}" class="KWVal" EntID="" contentEditable="{$editable}">
        <xsl:apply-templates select="PrV/Txt/node()" mode="value"/>
      </td>
    </tr>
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


  <xsl:template match="PInf"/>
</xsl:stylesheet>
