''' <summary>
''' Never shown. Holds the program's texts as labels, each applied from this form's resources for
''' the current UI culture.
''' </summary>
Public Class frmStringsTRS

End Class
