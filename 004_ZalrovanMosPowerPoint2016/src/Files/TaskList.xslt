<?xml version="1.0" encoding="utf-8"?>
<!--
  Real-mode review page (Work\TaskList.html).
  Input: DataSetUtility.NewTaskListDataSet - every Test row, the projects of the running test and
  their Task rows with IsComplete, IsReserve, IsReaded and Index added.
  A task link calls window.external._taskList_TaskSelected('project{Project.Id}_task{Task.Id}').
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>
  <xsl:key name="tasks" match="Task" use="ProjectId"/>
  <xsl:key name="tests" match="Test" use="Id"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title>レビューページ</title>
      </head>
      <body>
        <h3><xsl:value-of select="key('tests', Project/TestId)/Name"/> レビューページ</h3>
        <table border="1" cellspacing="0" cellpadding="4">
          <tr><th>プロジェクト</th><th>タスク</th><th>解答済み</th><th>あとで見直す</th><th>既読</th></tr>
          <xsl:for-each select="Project">
            <xsl:sort select="Number" data-type="number"/>
            <xsl:variable name="project" select="."/>
            <xsl:for-each select="key('tasks', Id)">
              <xsl:sort select="Number" data-type="number"/>
              <tr>
                <td><xsl:value-of select="$project/Name"/></td>
                <td>
                  <a href="#" onclick="window.external._taskList_TaskSelected('project{ProjectId}_task{Id}'); return false;">タスク<xsl:value-of select="Number"/></a>
                </td>
                <td><xsl:call-template name="mark"><xsl:with-param name="value" select="IsComplete"/></xsl:call-template></td>
                <td><xsl:call-template name="mark"><xsl:with-param name="value" select="IsReserve"/></xsl:call-template></td>
                <td><xsl:call-template name="mark"><xsl:with-param name="value" select="IsReaded"/></xsl:call-template></td>
              </tr>
            </xsl:for-each>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>

  <xsl:template name="mark">
    <xsl:param name="value"/>
    <xsl:choose>
      <xsl:when test="$value = 'true'">●</xsl:when>
      <xsl:otherwise>-</xsl:otherwise>
    </xsl:choose>
  </xsl:template>
</xsl:stylesheet>
