<?xml version="1.0" encoding="utf-8"?>
<!-- A guidance note's body XML (inside <tmp>) to the block that the guidance page shows for it:
     title, who added and updated it, the body, and Edit / Delete, which call the program
     (window.external) with the note's id; a project note also names the item it belongs to. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" omit-xml-declaration="yes" />

  <xsl:param name="strCommentID" />
  <xsl:param name="strCommentTitle" />
  <xsl:param name="strDateAdded" />
  <xsl:param name="strAddedBy" />
  <xsl:param name="strAddedByDID" />
  <xsl:param name="strCommentIsPrivate" />
  <xsl:param name="strCommentIsImportant" />
  <xsl:param name="strDateUpdated" />
  <xsl:param name="strUpdatedBy" />
  <xsl:param name="strUpdatedByDID" />
  <xsl:param name="strCommentIsProject" />
  <xsl:param name="strCommentParentEntityID" />
  <xsl:param name="strCommentParentEntityType" />

  <xsl:variable name="apos">'</xsl:variable>

  <xsl:template match="/tmp">
    <xsl:variable name="strArgs">
      <xsl:value-of select="concat($apos, $strCommentID, $apos)" />
      <xsl:if test="$strCommentIsProject = '1'">
        <xsl:value-of select="concat(',', $apos, $strCommentParentEntityID, $apos, ',', $apos, $strCommentParentEntityType, $apos)" />
      </xsl:if>
    </xsl:variable>
    <xsl:variable name="strKind">
      <xsl:choose>
        <xsl:when test="$strCommentIsProject = '1'">Project</xsl:when>
        <xsl:otherwise></xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <div id="{$strCommentID}" class="userComment">
      <xsl:if test="$strCommentIsImportant = '1'"><xsl:attribute name="class">userComment important</xsl:attribute></xsl:if>
      <h4 class="commentTitle">
        <xsl:value-of select="$strCommentTitle" />
        <xsl:if test="$strCommentIsPrivate = '1'"> (private)</xsl:if>
      </h4>
      <div class="commentInfo">
        <xsl:value-of select="concat('Added by ', $strAddedByDID, ' on ', $strDateAdded)" />
        <xsl:if test="string($strUpdatedByDID) != ''">
          <xsl:value-of select="concat('; updated by ', $strUpdatedByDID, ' on ', $strDateUpdated)" />
        </xsl:if>
      </div>
      <div class="commentBody"><xsl:apply-templates /></div>
      <div class="commentActions">
        <a href="javascript:void(0)" onclick="window.external.OnEdit{$strKind}CommentClick({$strArgs})">Edit</a>
        <xsl:text> | </xsl:text>
        <a href="javascript:void(0)" data-title="{$strCommentTitle}" onclick="window.external.OnDelete{$strKind}CommentClick({$strArgs}, this.getAttribute('data-title'))">Delete</a>
      </div>
    </div>
  </xsl:template>

  <xsl:template match="Body"><xsl:apply-templates /></xsl:template>
  <xsl:template match="Brk"><br /></xsl:template>
  <xsl:template match="B"><strong><xsl:apply-templates /></strong></xsl:template>
  <xsl:template match="I"><em><xsl:apply-templates /></em></xsl:template>
  <xsl:template match="U"><u><xsl:apply-templates /></u></xsl:template>
  <xsl:template match="S"><strike><xsl:apply-templates /></strike></xsl:template>
  <xsl:template match="UL"><ul><xsl:apply-templates /></ul></xsl:template>
  <xsl:template match="OL"><ol><xsl:apply-templates /></ol></xsl:template>
  <xsl:template match="LI"><li><xsl:apply-templates /></li></xsl:template>
  <xsl:template match="Ind"><blockquote><xsl:apply-templates /></blockquote></xsl:template>
  <!-- tpe 2 is a file (ExternalLinkType.File): the program opens it. -->
  <xsl:template match="Link[@tpe = '2']">
    <a href="javascript:void(0)" data-file="{@href}" onclick="window.external.OnFileLinkClick(this.getAttribute('data-file'))"><xsl:apply-templates /></a>
  </xsl:template>
  <xsl:template match="Link">
    <a href="{@href}"><xsl:copy-of select="@target" /><xsl:apply-templates /></a>
  </xsl:template>

  <xsl:template match="*"><xsl:apply-templates /></xsl:template>
</xsl:stylesheet>
