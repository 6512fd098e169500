<?xml version="1.0" encoding="utf-8"?>
<!--
  Practice panel task list (Work\Tasks.html).
  Input: DataSetUtility.NewTaskDataSet - the chosen Test row, its Project rows and their Task rows.
  PracticePanel reads the ticked checkboxes whose id is project{Project.Id}_task{Task.Id}; the
  trailing number is taken as the task id.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>
  <xsl:key name="tasks" match="Task" use="ProjectId"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title><xsl:value-of select="Test/Name"/></title>
      </head>
      <body>
        <xsl:for-each select="Project">
          <xsl:sort select="Number" data-type="number"/>
          <h3>プロジェクト<xsl:value-of select="Number"/></h3>
          <xsl:for-each select="key('tasks', Id)">
            <xsl:sort select="Number" data-type="number"/>
            <p>
              <input type="checkbox" id="project{ProjectId}_task{Id}"/>
              <label for="project{ProjectId}_task{Id}">タスク<xsl:value-of select="Number"/>: <xsl:value-of select="Contents"/></label>
            </p>
          </xsl:for-each>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
