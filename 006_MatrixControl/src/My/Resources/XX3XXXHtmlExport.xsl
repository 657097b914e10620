<?xml version="1.0" encoding="utf-8"?>
<!-- HTML export of a matrix configuration (Main.HtmlExportCurrConfig): transforms the XML that
     config.vb SaveXX3XXXCurrParamsIntoXmlDoc writes in display mode. The texts shown are the values
     and the "label" attributes, already in the program's language. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes" />

  <xsl:template match="/MATRIX">
    <html>
      <head>
        <title><xsl:value-of select="GENERAL/TITLE" /></title>
      </head>
      <body>
        <h1><xsl:value-of select="GENERAL/TITLE" /></h1>
        <h2><xsl:value-of select="GENERAL/@label" /></h2>
        <table border="1" cellpadding="3">
          <xsl:for-each select="GENERAL/*[@label]">
            <tr>
              <td><xsl:value-of select="@label" /></td>
              <xsl:apply-templates select="." mode="cell" />
            </tr>
          </xsl:for-each>
        </table>
        <xsl:apply-templates select="INPUTS | OUTPUTS" />
        <xsl:apply-templates select="GROUPS" mode="list" />
        <h2><xsl:value-of select="GX3016S/@label" /></h2>
        <xsl:apply-templates select="GX3016S/GX3016" mode="list" />
        <xsl:apply-templates select="GPIS | GPOS" mode="list" />
        <xsl:apply-templates select="MOD_DETECT" />
      </body>
    </html>
  </xsl:template>

  <!-- Inputs and outputs: one row each, with its name and every labelled setting (PEQ bands,
       delay, Crystal, test signal of the outputs) -->
  <xsl:template match="INPUTS | OUTPUTS">
    <h2><xsl:value-of select="@label" /></h2>
    <table border="1" cellpadding="3">
      <tr>
        <th>&#160;</th>
        <th>&#160;</th>
        <xsl:for-each select="*[1]//*[@label]">
          <th><xsl:value-of select="@label" /></th>
        </xsl:for-each>
      </tr>
      <xsl:for-each select="*">
        <tr>
          <td><xsl:value-of select="@label" /></td>
          <td><xsl:value-of select="NAME" /></td>
          <xsl:apply-templates select=".//*[@label]" mode="cell" />
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Groups, keys of a GX3016 (under a smaller heading), GPIs, GPOs: one row each, its label
       then its values -->
  <xsl:template match="*" mode="list">
    <xsl:element name="{concat('h', count(ancestor::*) + 1)}"><xsl:value-of select="@label" /></xsl:element>
    <table border="1" cellpadding="3">
      <xsl:for-each select="* | KEYS/*">
        <xsl:if test="@label">
          <tr>
            <td><xsl:value-of select="@label" /></td>
            <xsl:apply-templates select="*" mode="cell" />
          </tr>
        </xsl:if>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- Modulation detection: a source's label is the one of its type -->
  <xsl:template match="MOD_DETECT">
    <h2><xsl:value-of select="@label" /></h2>
    <table border="1" cellpadding="3">
      <tr>
        <th>&#160;</th>
        <xsl:for-each select="SOURCE[1]/*[position() &gt; 1]">
          <th><xsl:value-of select="@label" /></th>
        </xsl:for-each>
      </tr>
      <xsl:for-each select="SOURCE">
        <tr>
          <td><xsl:value-of select="TYPE/@label" /></td>
          <xsl:apply-templates select="*[position() &gt; 1]" mode="cell" />
        </tr>
      </xsl:for-each>
    </table>
  </xsl:template>

  <!-- A value and its unit -->
  <xsl:template match="*" mode="cell">
    <td>
      <xsl:value-of select="normalize-space(.)" />
      <xsl:if test="@unit"><xsl:value-of select="concat(' ', @unit)" /></xsl:if>
      <xsl:if test="not(normalize-space(.))">&#160;</xsl:if>
    </td>
  </xsl:template>

  <xsl:template match="BAND" mode="cell">
    <td>
      <xsl:value-of select="concat(FREQUENCY, ' ', FREQUENCY/@unit, ', Q ', Q, ', ', GAIN, ' ', GAIN/@unit)" />
    </td>
  </xsl:template>

  <xsl:template match="DELAY/VALUE" mode="cell">
    <td><xsl:value-of select="concat(., ' ', ../UNIT)" /></td>
  </xsl:template>

</xsl:stylesheet>
