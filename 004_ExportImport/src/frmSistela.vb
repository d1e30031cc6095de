''' <summary>
''' Confirms the Sistela codes and names before Export_Sistela writes its tables.
''' </summary>
Public Class frmSistela

End Class
