''' <summary>
''' Date-picker dialog where choosing a date returns OK and Cancel returns Cancel; on load the form
''' is sized so the calendar has equal side margins.
''' </summary>
Public Class frmCalendar

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub objMonthCalendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles objMonthCalendar.DateSelected
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub frmCalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bordersize As Integer
        Dim calborder As Integer
        Me.Text = My.Forms.frmStrings.Label1.Text
        ' One side's frame thickness; e.g. Width 200 and client width 184 give 8.
        bordersize = (Me.Width - Me.ClientSize.Width) / 2
        calborder = Me.objMonthCalendar.Left
        ' Two frames plus the calendar's left gap on both sides; e.g. 8, 10 and calendar width 180
        ' give 216.
        Me.Width = (2 * bordersize + (2 * calborder)) + Me.objMonthCalendar.ClientSize.Width
        Me.btnCancel.Left = (Me.ClientSize.Width - Me.btnCancel.ClientSize.Width) / 2
    End Sub

End Class
