Public Class frmInfo

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Set my form title
        Me.Text = frmStrings.Label1.Text

        'Clear generic message label
        lblInfo1.Text = ""

        'Set version label
        lblInfo2.Text = frmMain.gstrAppVersion

        'Set copyright label
        lblInfo3.Text = frmMain.gstrCopyright & " " & frmMain.gstrCompany

        'Clear registration info response
        lblInfo4.Text = ""

    End Sub

    ''' <summary>
    ''' Enter reaches this through AcceptButton; btnOK sets no DialogResult, so Close is needed to
    ''' dismiss.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' btnCancel sits outside the client area, so Escape, through CancelButton, is how this runs.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub
End Class
