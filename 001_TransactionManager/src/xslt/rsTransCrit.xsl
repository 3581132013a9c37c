<?xml version="1.0" encoding="UTF-8"?>
<!-- Transaction Viewer: the transaction criteria of tviewConfig.xml as rows of criteria, filterfld, dataFld. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="xml" indent="yes"/>
  <xsl:template match="/">
    <rows>
      <xsl:for-each select="tviewConfig/transCriteria/criteria">
        <row>
          <criteria><xsl:value-of select="."/></criteria>
          <filterfld><xsl:value-of select="@filterfld"/></filterfld>
          <dataFld><xsl:value-of select="@dataFld"/></dataFld>
        </row>
      </xsl:for-each>
    </rows>
  </xsl:template>
</xsl:stylesheet>
