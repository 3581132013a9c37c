<?xml version="1.0" encoding="UTF-8"?>
<!--
  Detail of one TLog element as HTML: a transaction (trans) with its header, lines, payments and
  totals, or any other top-level element of the TLog (openedTime, startTotals, openCashier...) as a
  list of its values. The "location" parameter is the user data folder, whose images folder holds
  the signature images (trpSigCap/@ref) that extractImageBinary saves.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" indent="yes" encoding="UTF-8"/>
  <xsl:param name="location" select="''"/>

  <xsl:template match="trans">
    <div>
      <h3><xsl:value-of select="@type"/> - Tick# <xsl:value-of select="trHeader/trTickNum/trSeq"/></h3>
      <table>
        <tr><td>Register</td><td><xsl:value-of select="trHeader/trTickNum/posNum"/></td></tr>
        <tr><td>Date</td><td><xsl:value-of select="trHeader/date"/></td></tr>
        <tr><td>Cashier</td><td><xsl:value-of select="trHeader/cashier"/></td></tr>
        <xsl:for-each select="trHeader/period">
          <tr><td><xsl:value-of select="@name"/></td><td><xsl:value-of select="@seq"/></td></tr>
        </xsl:for-each>
      </table>
      <xsl:for-each select="trValue/trjText">
        <p><b><xsl:value-of select="@type"/>: </b><xsl:value-of select="."/></p>
      </xsl:for-each>
      <xsl:if test="trLines/trLine">
        <table border="1" cellspacing="0" cellpadding="2">
          <tr><th>Description</th><th>Department</th><th>Qty</th><th>Price</th><th>Total</th></tr>
          <xsl:for-each select="trLines/trLine">
            <tr>
              <td><xsl:value-of select="trlDesc"/></td>
              <td><xsl:value-of select="trlDept"/></td>
              <td><xsl:value-of select="trlQty"/></td>
              <td><xsl:value-of select="trlUnitPrice"/></td>
              <td><xsl:value-of select="trlLineTot"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </xsl:if>
      <table>
        <xsl:if test="trValue/trTotNoTax"><tr><td>Subtotal</td><td><xsl:value-of select="trValue/trTotNoTax"/></td></tr></xsl:if>
        <xsl:if test="trValue/trTotTax"><tr><td>Tax</td><td><xsl:value-of select="trValue/trTotTax"/></td></tr></xsl:if>
        <xsl:if test="trValue/trCurrTot"><tr><td><b>Total</b></td><td><b><xsl:value-of select="trValue/trCurrTot"/></b></td></tr></xsl:if>
      </table>
      <xsl:if test="trPaylines/trPayline">
        <table border="1" cellspacing="0" cellpadding="2">
          <tr><th>Payment</th><th>Amount</th><th>Card</th><th>Signature</th></tr>
          <xsl:for-each select="trPaylines/trPayline">
            <tr>
              <td><xsl:value-of select="trpPaycode"/> (<xsl:value-of select="@type"/>)</td>
              <td><xsl:value-of select="trpAmt"/></td>
              <td><xsl:value-of select="trpCardInfo/trpcCCName"/>&#160;<xsl:value-of select="trpCardInfo/trpcAccount"/></td>
              <td>
                <xsl:for-each select="trpSigCap[@ref]">
                  <img src="{$location}/images/{@ref}" alt="Signature"/>
                </xsl:for-each>
              </td>
            </tr>
          </xsl:for-each>
        </table>
      </xsl:if>
    </div>
  </xsl:template>

  <xsl:template match="*">
    <div>
      <h3><xsl:value-of select="name()"/></h3>
      <table>
        <xsl:for-each select="descendant-or-self::*[not(*)]">
          <tr><td><xsl:value-of select="name()"/></td><td><xsl:value-of select="."/></td></tr>
        </xsl:for-each>
      </table>
    </div>
  </xsl:template>

</xsl:stylesheet>
