<?xml version="1.0" encoding="utf-8"?>
<!--
  Printable test report (Work\ReportDocument.html), shown and printed by the print panel.
  Input: DataSetUtility.NewReportDataSet - the bank and results plus the tables Header (Title,
  TestNumber, Name, TestDate, Point), TestResultSummary (ProjectLabel, TaskNumber, IsValid,
  IsFirst, IsLast) and TestResultSectionSummary (IsValid, Width 0-403, SectionName, SectionNumber).
  The section bars use XsltResource\ReportDocument\bar.png, copied beside Work at start.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title><xsl:value-of select="Header/Title"/></title>
      </head>
      <body>
        <h2><xsl:value-of select="Header/Title"/></h2>
        <table border="0" cellpadding="4">
          <tr><td>テスト</td><td>模擬テスト<xsl:value-of select="Header/TestNumber"/></td></tr>
          <tr><td>氏名</td><td><xsl:value-of select="Header/Name"/>&#160;</td></tr>
          <tr><td>実施日時</td><td><xsl:value-of select="substring(Header/TestDate, 1, 10)"/><xsl:text> </xsl:text><xsl:value-of select="substring(Header/TestDate, 12, 5)"/></td></tr>
          <tr><td>得点</td><td><xsl:value-of select="Header/Point"/></td></tr>
        </table>

        <h3>プロジェクト別の結果</h3>
        <table border="1" cellspacing="0" cellpadding="4">
          <tr><th>プロジェクト</th><th>タスク</th><th>結果</th></tr>
          <xsl:for-each select="TestResultSummary">
            <tr>
              <td><xsl:if test="IsFirst = 'true'"><xsl:value-of select="ProjectLabel"/></xsl:if>&#160;</td>
              <td>タスク<xsl:value-of select="TaskNumber"/></td>
              <td><xsl:call-template name="mark"/></td>
            </tr>
          </xsl:for-each>
        </table>

        <h3>章別の正答率</h3>
        <table border="1" cellspacing="0" cellpadding="4">
          <tr><th>章</th><th>正答率</th><th>結果</th></tr>
          <xsl:for-each select="TestResultSectionSummary">
            <tr>
              <td><xsl:value-of select="SectionName"/></td>
              <td width="410">
                <xsl:if test="Width &gt; 0">
                  <img src="../XsltResource/ReportDocument/bar.png" width="{Width}" height="12" alt=""/>
                </xsl:if>&#160;</td>
              <td><xsl:call-template name="mark"/></td>
            </tr>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>

  <xsl:template name="mark">
    <xsl:choose>
      <xsl:when test="IsValid = 'true'">○</xsl:when>
      <xsl:otherwise>×</xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
