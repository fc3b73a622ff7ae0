<?xml version="1.0" encoding="utf-8"?>
<!-- The report e-mail of an unattended run, over the Email document that modMain.SendEmail
     builds. The subject is set through the urn:XsltExtensions object. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"
                xmlns:ext="urn:XsltExtensions" exclude-result-prefixes="ext">
  <xsl:output method="html" indent="yes" />

  <xsl:template match="/Email">
    <xsl:variable name="type">
      <xsl:choose>
        <xsl:when test="Stats/Type = 'F'">End-of-Day</xsl:when>
        <xsl:otherwise>Intermediate</xsl:otherwise>
      </xsl:choose>
    </xsl:variable>
    <xsl:value-of select="ext:SetSubject(concat('AIF Aggregator ', $type, ' run: ', Stats/SuccessCount, ' cheques processed, ', Stats/FailCount, ' failed'))" />
    <html>
      <body>
        <h2>AIF Aggregator <xsl:value-of select="$type" /> run</h2>
        <p>
          Cheques processed: <xsl:value-of select="Stats/SuccessCount" /><br />
          Cheques failed: <xsl:value-of select="Stats/FailCount" />
        </p>
        <xsl:if test="Stats/FailCount &gt; 0">
          <h3>Failures</h3>
          <table border="1">
            <xsl:for-each select="FailCounts/*">
              <tr><td><xsl:value-of select="name()" /></td><td><xsl:value-of select="." /></td></tr>
            </xsl:for-each>
          </table>
        </xsl:if>
        <xsl:if test="BadFiles/File">
          <h3>Bad files</h3>
          <table border="1">
            <tr><th>File</th><th>Reason</th></tr>
            <xsl:for-each select="BadFiles/File">
              <tr><td><xsl:value-of select="FileName" /></td><td><xsl:value-of select="FailureReason" /></td></tr>
            </xsl:for-each>
          </table>
        </xsl:if>
        <xsl:if test="NewDevices/Device">
          <h3>New devices</h3>
          <ul><xsl:for-each select="NewDevices/Device"><li><xsl:value-of select="." /></li></xsl:for-each></ul>
        </xsl:if>
        <xsl:if test="AcceptedDevices/Device">
          <h3>Accepted devices</h3>
          <ul><xsl:for-each select="AcceptedDevices/Device"><li><xsl:value-of select="." /></li></xsl:for-each></ul>
        </xsl:if>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
