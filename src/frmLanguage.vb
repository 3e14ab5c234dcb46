''' <summary>
''' Stores the picked language in My.Settings.CultureNumber (1 German, 2 English). frmMain applies it
''' at the next start.
''' </summary>
Public Class frmLanguage

    Private Sub btnGerman_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGerman.Click
        My.Settings.CultureNumber = 1
        Me.Close()
    End Sub

    Private Sub btnEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnglish.Click
        My.Settings.CultureNumber = 2
        Me.Close()
    End Sub

End Class
