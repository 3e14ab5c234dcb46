''' <summary>
''' Dialog titled from frmStrings.Label1 that closes with OK when the start-date button is clicked.
''' </summary>
Public Class frmFolderDetails

    Private Sub btnSetStartDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStartDate.Click
        ' Setting DialogResult closes a modally shown form.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmFolderDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Forms.frmStrings.Label1.Text
    End Sub
End Class
