Imports EventViewerNUx

Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsAndAsksForAFolder()
        Using f As New frmMain()
            ' Show raises the form's Load event, so the checks below see the window's state right
            ' after loading.
            f.Show()
            Assert.Equal("Please open a folder with log files.", f.lblStatus.Text)
            Assert.True(f.picInfo.Visible)
            ' All eight grid columns must already exist before any log folder is opened.
            Assert.Equal(8, f.Gridview1.ColumnCount)
            Assert.False(f.fraPeriodOfTime.Enabled)
        End Using
    End Sub

End Class
