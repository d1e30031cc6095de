''' <summary>
''' A second hidden workbook holder, beside frmDOC, so that two workbooks stay open at once.
''' </summary>
Public Class frmSPG
    Inherits frmDOC

End Class
