''' <summary>
''' Declares a Friend class, visible only in its assembly, with no members.
''' </summary>
Friend Class frmExportProject

End Class
