<?xml version="1.0" encoding="utf-8"?>
<!--
  Answer steps (Work\AnswerMethod.html), shown by the answer form.
  Input: DataSetUtility.NewAnswerDataSet - a copy of the bank holding only the chosen tasks, their
  projects and their numbered AnswerMethod rows. The notes are already folded into Contents
  (<br/>, &yen; as text), so it is written unescaped.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>
  <xsl:key name="answers" match="AnswerMethod" use="TaskId"/>
  <xsl:key name="projects" match="Project" use="Id"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title>解答</title>
      </head>
      <body>
        <xsl:for-each select="Task">
          <h3><xsl:value-of select="key('projects', ProjectId)/Name"/> タスク<xsl:value-of select="Number"/></h3>
          <p><xsl:value-of select="Contents"/></p>
          <table border="0" cellpadding="4">
            <xsl:for-each select="key('answers', Id)">
              <xsl:sort select="Number" data-type="number"/>
              <tr>
                <td valign="top"><xsl:value-of select="Number"/>.</td>
                <td><xsl:value-of select="Contents" disable-output-escaping="yes"/></td>
              </tr>
            </xsl:for-each>
          </table>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
