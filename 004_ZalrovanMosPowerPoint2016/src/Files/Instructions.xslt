<?xml version="1.0" encoding="utf-8"?>
<!--
  Task instructions shown in the command form (Work\Instructions.html).
  Input: DataSetUtility.NewInstructionsDataSet - one Test row, one Project row and its Task rows,
  each with IsComplete, IsReserve, IsReaded and Index added. Contents already holds &nbsp;,
  &yen; and <br/> as text, so it is written unescaped, as is the script (the HTML is written
  through an XmlWriter, which would escape its "<").
  CommandForm reads the hidden inputs task_iscomplete_/task_isreserve_/task_isreaded_{Task.Id}
  (value 1 or 0) and calls practice() in practice mode, or applyStatus(json) and
  changeTab(taskNumber) in real mode.
-->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>

  <xsl:template match="/MosDataSet">
    <html>
      <head>
        <meta http-equiv="Content-Type" content="text/html; charset=utf-8"/>
        <title><xsl:value-of select="Project/Name"/></title>
        <script type="text/javascript"><xsl:text disable-output-escaping="yes"><![CDATA[
// Sets the hidden input (and its check box) of one status for the task with that number.
function setStatus(kind, number, on) {
  var task = document.getElementById('task' + number);
  if (!task) return;
  var inputs = task.getElementsByTagName('input');
  for (var i = 0; i < inputs.length; i++) {
    if (inputs[i].id.indexOf('task_' + kind + '_') == 0) inputs[i].value = on ? '1' : '0';
    if (inputs[i].id == kind + number) inputs[i].checked = on;
  }
}
// Practice mode: one task, no tabs and no status check boxes.
function practice() {
  var divs = document.getElementsByTagName('div');
  for (var i = 0; i < divs.length; i++) {
    if (divs[i].className == 'real') divs[i].style.display = 'none';
  }
}
// Real mode: json is the array of the project's task statuses (IsComplete, IsReserve, IsReaded, Index).
function applyStatus(json) {
  var statuses = eval('(' + json + ')');
  for (var i = 0; i < statuses.length; i++) {
    var s = statuses[i];
    setStatus('iscomplete', s.Index, s.IsComplete);
    setStatus('isreserve', s.Index, s.IsReserve);
    setStatus('isreaded', s.Index, s.IsReaded);
  }
}
// Shows the task with that number only; a shown task counts as read.
function changeTab(taskNumber) {
  var divs = document.getElementsByTagName('div');
  for (var i = 0; i < divs.length; i++) {
    if (divs[i].className == 'task') divs[i].style.display = (divs[i].id == 'task' + taskNumber) ? '' : 'none';
  }
  setStatus('isreaded', taskNumber, true);
}
]]></xsl:text></script>
      </head>
      <body>
        <h3><xsl:value-of select="Project/Name"/></h3>
        <div class="real">
          <xsl:for-each select="Task">
            <xsl:sort select="Number" data-type="number"/>
            <a href="#" onclick="changeTab({Number}); return false;">タスク<xsl:value-of select="Number"/></a>
            <xsl:text> </xsl:text>
          </xsl:for-each>
        </div>
        <xsl:for-each select="Task">
          <xsl:sort select="Number" data-type="number"/>
          <div class="task" id="task{Number}">
            <xsl:if test="position() != 1">
              <xsl:attribute name="style">display: none</xsl:attribute>
            </xsl:if>
            <h4>タスク<xsl:value-of select="Number"/></h4>
            <p><xsl:value-of select="Contents" disable-output-escaping="yes"/></p>
            <input type="hidden" id="task_iscomplete_{Id}" value="{number(IsComplete = 'true')}"/>
            <input type="hidden" id="task_isreserve_{Id}" value="{number(IsReserve = 'true')}"/>
            <input type="hidden" id="task_isreaded_{Id}" value="{number(IsReaded = 'true')}"/>
            <div class="real">
              <label>
                <input type="checkbox" id="iscomplete{Number}" onclick="setStatus('iscomplete', {Number}, this.checked)">
                  <xsl:if test="IsComplete = 'true'"><xsl:attribute name="checked">checked</xsl:attribute></xsl:if>
                </input>解答済み</label>
              <xsl:text> </xsl:text>
              <label>
                <input type="checkbox" id="isreserve{Number}" onclick="setStatus('isreserve', {Number}, this.checked)">
                  <xsl:if test="IsReserve = 'true'"><xsl:attribute name="checked">checked</xsl:attribute></xsl:if>
                </input>あとで見直す</label>
            </div>
          </div>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
