<?xml version="1.0" encoding="utf-8"?>
<!--
  Result of one test, by project and task (Work\MarkResult.html), shown by the report panel.
  Input: DataSetUtility.NewTestResultDataSet - the bank with one TestResult row and its
  ProjectResult and TaskResult rows.
  The report panel reads the checked radio button project{Project.Id}_task{Task.Id} (the trailing
  number is the task id); a project's button calls
  window.external._test_result_confirm_button_click(ProjectResult.Id).
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>
  <xsl:key name="taskResults" match="TaskResult" use="ProjectResultId"/>
  <xsl:key name="projects" match="Project" use="Id"/>
  <xsl:key name="tasks" match="Task" use="Id"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title>採点結果</title>
      </head>
      <body>
        <xsl:for-each select="ProjectResult">
          <xsl:sort select="key('projects', ProjectId)/Number" data-type="number"/>
          <xsl:variable name="projectResult" select="."/>
          <h3>
            <xsl:value-of select="key('projects', ProjectId)/Name"/>
            <xsl:text> </xsl:text>
            <input type="button" value="解答ファイルを確認" onclick="window.external._test_result_confirm_button_click({Id});"/>
          </h3>
          <table border="1" cellspacing="0" cellpadding="4">
            <tr><th>選択</th><th>タスク</th><th>結果</th><th>問題</th></tr>
            <xsl:for-each select="key('taskResults', Id)">
              <xsl:sort select="Number" data-type="number"/>
              <tr>
                <td><input type="radio" name="task" id="project{$projectResult/ProjectId}_task{TaskId}"/></td>
                <td>タスク<xsl:value-of select="Number"/></td>
                <td>
                  <xsl:choose>
                    <xsl:when test="IsSuccess = 'true'">○</xsl:when>
                    <xsl:otherwise>×</xsl:otherwise>
                  </xsl:choose>
                </td>
                <td><xsl:value-of select="key('tasks', TaskId)/Contents"/>&#160;</td>
              </tr>
            </xsl:for-each>
          </table>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
