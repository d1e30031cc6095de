''' <summary>
''' A form class with no code beyond what Form provides.
''' </summary>
Public Class frmDOCtoDOC

End Class
