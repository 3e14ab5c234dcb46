''' <summary>
''' Tells the user that the new language shows after a restart.
''' </summary>
Public Class frmRestart

End Class
