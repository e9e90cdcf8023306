<?xml version="1.0" encoding="utf-8"?>
<!-- ScopeXmlToHtml: page XML of the scope (the outline of the job) to the HTML of the editor page (ids and classes that clsUIManager and the
     page's script read). SyvoNo's editor reads the same files from this folder. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">

  <xsl:variable name="blockPrefix" select="'SystemContentBlock_'"/>

  <xsl:template match="/QUAVOVEXPage">
    <div id="page" class="SCOPE">
      <xsl:apply-templates select="Ents"/>
    </div>
  </xsl:template>

  <xsl:output method="html" omit-xml-declaration="yes" indent="no"/>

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

  <!-- A keyword value on its own (UpdatedKeyword): the HTML that goes inside its KWVal_ cell. -->
  <xsl:template match="/Txt">
    <xsl:apply-templates select="node()" mode="value"/>
  </xsl:template>

  <!-- A clause item on its own (AddKeywordItem): one row; EntID is filled in by clsUIManager. -->
  <xsl:template match="/Pr">
    <xsl:apply-templates select="." mode="row">
      <xsl:with-param name="entID" select="''"/>
      <xsl:with-param name="level" select="0"/>
    </xsl:apply-templates>
  </xsl:template>

  <!-- A group of clauses: its heading, then its clauses and its own groups. -->
  <xsl:template match="Ents">
    <xsl:variable name="key">
      <xsl:choose>
        <xsl:when test="@cde"><xsl:value-of select="@cde"/></xsl:when>
        <xsl:otherwise>0</xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <div id="Ents_{$key}" class="Ents">
      <div id="HeadingItem_{$key}" class="HeadingItem">
        <xsl:value-of select="@ttl"/>
        <!-- An empty heading holds one space (AddItem tests for it), so that it is no empty element. -->
        <xsl:if test="string(@ttl) = ''"><xsl:text> </xsl:text></xsl:if>
      </div>
      <xsl:if test="EBdyU/Pr">
        <table class="KWTable" cellspacing="0" cellpadding="0">
          <tbody>
            <xsl:apply-templates select="EBdyU/Pr" mode="row">
              <xsl:with-param name="entID" select="''"/>
              <xsl:with-param name="level" select="0"/>
            </xsl:apply-templates>
          </tbody>
        </table>
      </xsl:if>
      <xsl:apply-templates select="Ent | Ents"/>
    </div>
  </xsl:template>

  <!-- One clause: its number and title, then its clause items. -->
  <xsl:template match="Ent">
    <xsl:variable name="id" select="ID"/>
    <xsl:variable name="status">
      <xsl:choose>
        <xsl:when test="isExcluded = 'true'">Excluded</xsl:when>
        <xsl:when test="isParked = 'true'">Parked</xsl:when>
        <xsl:otherwise>Active</xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <div id="{$blockPrefix}{$id}" class="ContentBlock {$status}" EntID="{$id}" GuidanceID="{GncID}">
      <xsl:if test="$status = 'Parked' and $bParkedVisible != 'true'">
        <xsl:attribute name="style">display:none</xsl:attribute>
      </xsl:if>
      <div id="SystemTitleBlock_{$id}" class="TitleBlock">
        <span id="ClsIcon_{$id}" class="ClsIcon"><xsl:text> </xsl:text></span>
        <span id="ClsTtle_{$id}" class="ClsNum">
          <xsl:value-of select="CawsNot"/><xsl:value-of select="PInf/ClsSuf"/>
        </span>
        <xsl:text> </xsl:text>
        <span id="Ttle_{$id}" class="Ttle" EntID="{$id}" contentEditable="{$editable}">
          <xsl:value-of select="PInf/Ttl"/>
        </span>
        <xsl:if test="Schedule/@isSchedule = 'true'">
          <span id="ClsSchedule_{$id}" class="ClsSchedule" schedID="{Schedule/@schedID}">
            <xsl:value-of select="Schedule"/>
          </span>
        </xsl:if>
      </div>
      <table id="KWTable_{$id}" class="KWTable" cellspacing="0" cellpadding="0">
        <tbody>
          <xsl:apply-templates select="EBdyU/Pr | EBdy/Pr" mode="row">
            <xsl:with-param name="entID" select="$id"/>
            <xsl:with-param name="level" select="0"/>
          </xsl:apply-templates>
        </tbody>
      </table>
      <xsl:if test="PEnts/RlEnt">
        <div id="PEntsRow_{$id}" class="PEnts">
          <span id="PEntsVal_{$id}" class="PEntsVal">
            <xsl:for-each select="PEnts/RlEnt">
              <xsl:if test="position() &gt; 1">, </xsl:if>
              <xsl:apply-templates select="." mode="value"/>
            </xsl:for-each>
          </span>
        </div>
      </xsl:if>
    </div>
  </xsl:template>

  <!-- One clause item: a row with its bullet, name, value and the optional information column. -->
  <xsl:template match="Pr" mode="row">
    <xsl:param name="entID"/>
    <xsl:param name="level"/>
    <xsl:variable name="kid">
      <xsl:choose>
        <xsl:when test="id"><xsl:value-of select="id"/></xsl:when>
        <xsl:otherwise>CLA_<xsl:value-of select="@id"/></xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:variable name="status">
      <xsl:choose>
        <xsl:when test="isExcluded = 'true' or @isx = 'true'">Excluded</xsl:when>
        <xsl:when test="isParked = 'true'">Parked</xsl:when>
        <xsl:otherwise>Visible</xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:variable name="bullet">
      <xsl:choose>
        <xsl:when test="$intBulletOverride &gt; -1"><xsl:value-of select="$intBulletOverride"/></xsl:when>
        <xsl:otherwise><xsl:value-of select="$level"/></xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <tr id="KWRow_{$kid}" class="KWRow {$status}" EntID="{$entID}" GuidanceID="{GncID}" status="{status}" level="{$level}">
      <xsl:if test="$status != 'Visible' and $bParkedVisible != 'true'">
        <xsl:attribute name="style">display:none</xsl:attribute>
      </xsl:if>
      <td id="KWBullet_{$kid}" class="KWBullet bullet{$bullet}"></td>
      <td id="KWName_{$kid}" class="KWName" EntID="{$entID}" contentEditable="{$editable}">
        <xsl:value-of select="PrN/Txt"/>
      </td>
      <td id="KWVal_{$kid}" class="KWVal" EntID="{$entID}" contentEditable="{$editable}">
        <xsl:apply-templates select="PrV/Txt/node()" mode="value"/>
      </td>
      <td id="KWModified_{$kid}" class="KWModified optional"></td>
    </tr>
    <xsl:apply-templates select="PrV/Pr" mode="row">
      <xsl:with-param name="entID" select="$entID"/>
      <xsl:with-param name="level" select="$level + 1"/>
    </xsl:apply-templates>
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

  <!-- Items of the page that have no place in the HTML. -->
  <xsl:template match="PInf | Not | CawsNot | GncID | SchTbl"/>

</xsl:stylesheet>
