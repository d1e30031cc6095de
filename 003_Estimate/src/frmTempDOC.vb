''' <summary>Never shown: its view holds a workbook that frmDOC reads values from.</summary>
Public Class frmTempDOC

End Class
