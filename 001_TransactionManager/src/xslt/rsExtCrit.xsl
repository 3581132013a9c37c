<?xml version="1.0" encoding="UTF-8"?>
<!--
  Transaction Viewer: the extended criteria of tviewConfig.xml as the rows of the criteria grid.
  Columns 0, 1 and 2 are the grid's Filter, Oper and Value (the operator and value the user picks,
  empty at first); then filterfld and oper, the list of operators offered (hidden).
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" indent="yes"/>
  <xsl:template match="/">
    <rows>
      <xsl:for-each select="tviewConfig/extCriteria/criteria">
        <row>
          <criteria><xsl:value-of select="."/></criteria>
          <operator/>
          <value/>
          <filterfld><xsl:value-of select="@filterfld"/></filterfld>
          <oper><xsl:value-of select="@oper"/></oper>
        </row>
      </xsl:for-each>
    </rows>
  </xsl:template>
</xsl:stylesheet>
