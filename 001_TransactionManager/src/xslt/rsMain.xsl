<?xml version="1.0" encoding="UTF-8"?>
<!--
  Transaction Viewer: one row for each trans of the TLog. The first columns are those named by
  gridColHeaders in tviewConfig.xml, in that order; the rest are hidden: deptid/catid hold the
  line's department and category numbers as comma-bounded lists (",40,12,"), deptname/catname the
  names in the same order (",FUEL,HOT BEVERAGES,"), and domposition the trans's 1-based position,
  as "//trans[n]" finds it. The inline schema types amount as a number for the filters.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:xs="http://www.w3.org/2001/XMLSchema" xmlns:msdata="urn:schemas-microsoft-com:xml-msdata">
  <xsl:output method="xml" indent="yes"/>
  <xsl:template match="/">
    <rows>
      <xs:schema id="rows">
        <xs:element name="rows" msdata:IsDataSet="true">
          <xs:complexType>
            <xs:choice minOccurs="0" maxOccurs="unbounded">
              <xs:element name="row">
                <xs:complexType>
                  <xs:sequence>
                    <xs:element name="trannum" type="xs:string" minOccurs="0"/>
                    <xs:element name="date" type="xs:string" minOccurs="0"/>
                    <xs:element name="type" type="xs:string" minOccurs="0"/>
                    <xs:element name="register" type="xs:string" minOccurs="0"/>
                    <xs:element name="cashier" type="xs:string" minOccurs="0"/>
                    <xs:element name="amount" type="xs:decimal" minOccurs="0"/>
                    <xs:element name="paycode" type="xs:string" minOccurs="0"/>
                    <xs:element name="items" type="xs:string" minOccurs="0"/>
                    <xs:element name="deptid" type="xs:string" minOccurs="0"/>
                    <xs:element name="deptname" type="xs:string" minOccurs="0"/>
                    <xs:element name="catid" type="xs:string" minOccurs="0"/>
                    <xs:element name="catname" type="xs:string" minOccurs="0"/>
                    <xs:element name="domposition" type="xs:int" minOccurs="0"/>
                  </xs:sequence>
                </xs:complexType>
              </xs:element>
            </xs:choice>
          </xs:complexType>
        </xs:element>
      </xs:schema>
      <xsl:for-each select="/*/trans">
        <row>
          <trannum><xsl:value-of select="trHeader/trTickNum/trSeq"/></trannum>
          <date><xsl:value-of select="concat(substring(trHeader/date, 1, 10), ' ', substring(trHeader/date, 12, 8))"/></date>
          <type><xsl:value-of select="@type"/></type>
          <register><xsl:value-of select="trHeader/trTickNum/posNum"/></register>
          <cashier><xsl:value-of select="trHeader/cashier"/></cashier>
          <amount><xsl:value-of select="sum(trValue/trCurrTot)"/></amount>
          <paycode><xsl:value-of select="trPaylines/trPayline[1]/trpPaycode"/></paycode>
          <items>
            <xsl:for-each select="trLines/trLine/trlDesc | trValue/trjText">
              <xsl:if test="position() &gt; 1">,</xsl:if>
              <xsl:value-of select="."/>
            </xsl:for-each>
          </items>
          <deptid>,<xsl:for-each select="trLines/trLine"><xsl:value-of select="trlDept/@number"/>,</xsl:for-each></deptid>
          <deptname>,<xsl:for-each select="trLines/trLine"><xsl:value-of select="trlDept"/>,</xsl:for-each></deptname>
          <catid>,<xsl:for-each select="trLines/trLine"><xsl:value-of select="trlCat/@number"/>,</xsl:for-each></catid>
          <catname>,<xsl:for-each select="trLines/trLine"><xsl:value-of select="trlCat"/>,</xsl:for-each></catname>
          <domposition><xsl:value-of select="count(preceding-sibling::trans) + 1"/></domposition>
        </row>
      </xsl:for-each>
    </rows>
  </xsl:template>
</xsl:stylesheet>
