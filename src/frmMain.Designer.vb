<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.objDateTimePickerStartDay = New System.Windows.Forms.DateTimePicker
        Me.objDateTimePickerPreload = New System.Windows.Forms.DateTimePicker
        Me.fraPeriodOfTime = New System.Windows.Forms.GroupBox
        Me.btnSelectDate = New System.Windows.Forms.Button
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.lstStartDay = New System.Windows.Forms.ListBox
        Me.optOneWeek = New System.Windows.Forms.RadioButton
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblPeriodOfTime = New System.Windows.Forms.Label
        Me.optOneDay = New System.Windows.Forms.RadioButton
        Me.objFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.btnOpenFolder = New System.Windows.Forms.Button
        Me.fraFolder = New System.Windows.Forms.GroupBox
        Me.lblNumOfFiles = New System.Windows.Forms.Label
        Me.lblFoundFilesLeg = New System.Windows.Forms.Label
        Me.lblFolder = New System.Windows.Forms.Label
        Me.objFileSystemWatcher = New System.IO.FileSystemWatcher
        Me.objBackgroundWorkerCheckfile = New System.ComponentModel.BackgroundWorker
        Me.Gridview1 = New System.Windows.Forms.DataGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KopierenInZwischenablageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AllesKopierenInZwischenablageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.fraEventFilter = New System.Windows.Forms.GroupBox
        Me.picFilterIntern = New System.Windows.Forms.PictureBox
        Me.picFilterFaults = New System.Windows.Forms.PictureBox
        Me.picFilterAlarms = New System.Windows.Forms.PictureBox
        Me.chkHighlighter = New System.Windows.Forms.CheckBox
        Me.chkFilterIntern = New System.Windows.Forms.CheckBox
        Me.chkFilterAlarms = New System.Windows.Forms.CheckBox
        Me.chkFilterFaults = New System.Windows.Forms.CheckBox
        Me.chkFilterStates = New System.Windows.Forms.CheckBox
        Me.objProgressBar = New System.Windows.Forms.ProgressBar
        Me.objMonthCalendar = New System.Windows.Forms.MonthCalendar
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ProgrammToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.KopierenInZwischenablageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllesKopierenInZwischenablageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SpracheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblStatus = New System.Windows.Forms.Label
        Me.picInfoClickable = New System.Windows.Forms.PictureBox
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.picNone = New System.Windows.Forms.PictureBox
        Me.picOK = New System.Windows.Forms.PictureBox
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.fraPeriodOfTime.SuspendLayout()
        Me.fraFolder.SuspendLayout()
        CType(Me.objFileSystemWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Gridview1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.fraEventFilter.SuspendLayout()
        CType(Me.picFilterIntern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFilterFaults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFilterAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picInfoClickable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objDateTimePickerStartDay
        '
        resources.ApplyResources(Me.objDateTimePickerStartDay, "objDateTimePickerStartDay")
        Me.objDateTimePickerStartDay.Name = "objDateTimePickerStartDay"
        '
        'objDateTimePickerPreload
        '
        resources.ApplyResources(Me.objDateTimePickerPreload, "objDateTimePickerPreload")
        Me.objDateTimePickerPreload.Name = "objDateTimePickerPreload"
        '
        'fraPeriodOfTime
        '
        Me.fraPeriodOfTime.Controls.Add(Me.btnSelectDate)
        Me.fraPeriodOfTime.Controls.Add(Me.btnPrevious)
        Me.fraPeriodOfTime.Controls.Add(Me.btnNext)
        Me.fraPeriodOfTime.Controls.Add(Me.lstStartDay)
        Me.fraPeriodOfTime.Controls.Add(Me.optOneWeek)
        Me.fraPeriodOfTime.Controls.Add(Me.lblStart)
        Me.fraPeriodOfTime.Controls.Add(Me.lblPeriodOfTime)
        Me.fraPeriodOfTime.Controls.Add(Me.optOneDay)
        resources.ApplyResources(Me.fraPeriodOfTime, "fraPeriodOfTime")
        Me.fraPeriodOfTime.Name = "fraPeriodOfTime"
        Me.fraPeriodOfTime.TabStop = False
        '
        'btnSelectDate
        '
        resources.ApplyResources(Me.btnSelectDate, "btnSelectDate")
        Me.btnSelectDate.Name = "btnSelectDate"
        Me.btnSelectDate.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lstStartDay
        '
        Me.lstStartDay.FormattingEnabled = True
        resources.ApplyResources(Me.lstStartDay, "lstStartDay")
        Me.lstStartDay.Name = "lstStartDay"
        Me.lstStartDay.SelectionMode = System.Windows.Forms.SelectionMode.None
        '
        'optOneWeek
        '
        resources.ApplyResources(Me.optOneWeek, "optOneWeek")
        Me.optOneWeek.Name = "optOneWeek"
        Me.optOneWeek.UseVisualStyleBackColor = True
        '
        'lblStart
        '
        resources.ApplyResources(Me.lblStart, "lblStart")
        Me.lblStart.Name = "lblStart"
        '
        'lblPeriodOfTime
        '
        resources.ApplyResources(Me.lblPeriodOfTime, "lblPeriodOfTime")
        Me.lblPeriodOfTime.Name = "lblPeriodOfTime"
        '
        'optOneDay
        '
        resources.ApplyResources(Me.optOneDay, "optOneDay")
        Me.optOneDay.Checked = True
        Me.optOneDay.Name = "optOneDay"
        Me.optOneDay.TabStop = True
        Me.optOneDay.UseVisualStyleBackColor = True
        '
        'btnOpenFolder
        '
        resources.ApplyResources(Me.btnOpenFolder, "btnOpenFolder")
        Me.btnOpenFolder.Name = "btnOpenFolder"
        Me.btnOpenFolder.UseVisualStyleBackColor = True
        '
        'fraFolder
        '
        Me.fraFolder.Controls.Add(Me.lblNumOfFiles)
        Me.fraFolder.Controls.Add(Me.lblFoundFilesLeg)
        Me.fraFolder.Controls.Add(Me.lblFolder)
        Me.fraFolder.Controls.Add(Me.btnOpenFolder)
        resources.ApplyResources(Me.fraFolder, "fraFolder")
        Me.fraFolder.Name = "fraFolder"
        Me.fraFolder.TabStop = False
        '
        'lblNumOfFiles
        '
        resources.ApplyResources(Me.lblNumOfFiles, "lblNumOfFiles")
        Me.lblNumOfFiles.Name = "lblNumOfFiles"
        '
        'lblFoundFilesLeg
        '
        resources.ApplyResources(Me.lblFoundFilesLeg, "lblFoundFilesLeg")
        Me.lblFoundFilesLeg.Name = "lblFoundFilesLeg"
        '
        'lblFolder
        '
        resources.ApplyResources(Me.lblFolder, "lblFolder")
        Me.lblFolder.Name = "lblFolder"
        '
        'objFileSystemWatcher
        '
        Me.objFileSystemWatcher.EnableRaisingEvents = True
        Me.objFileSystemWatcher.SynchronizingObject = Me
        '
        'objBackgroundWorkerCheckfile
        '
        Me.objBackgroundWorkerCheckfile.WorkerSupportsCancellation = True
        '
        'Gridview1
        '
        Me.Gridview1.AllowUserToAddRows = False
        Me.Gridview1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Gridview1.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.Gridview1, "Gridview1")
        Me.Gridview1.Name = "Gridview1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierenInZwischenablageToolStripMenuItem1, Me.AllesKopierenInZwischenablageToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'KopierenInZwischenablageToolStripMenuItem1
        '
        Me.KopierenInZwischenablageToolStripMenuItem1.Image = My.Resources.Resources.CopyOne
        Me.KopierenInZwischenablageToolStripMenuItem1.Name = "KopierenInZwischenablageToolStripMenuItem1"
        resources.ApplyResources(Me.KopierenInZwischenablageToolStripMenuItem1, "KopierenInZwischenablageToolStripMenuItem1")
        '
        'AllesKopierenInZwischenablageToolStripMenuItem1
        '
        Me.AllesKopierenInZwischenablageToolStripMenuItem1.Image = My.Resources.Resources.CopyAll
        Me.AllesKopierenInZwischenablageToolStripMenuItem1.Name = "AllesKopierenInZwischenablageToolStripMenuItem1"
        resources.ApplyResources(Me.AllesKopierenInZwischenablageToolStripMenuItem1, "AllesKopierenInZwischenablageToolStripMenuItem1")
        '
        'fraEventFilter
        '
        Me.fraEventFilter.Controls.Add(Me.picFilterIntern)
        Me.fraEventFilter.Controls.Add(Me.picFilterFaults)
        Me.fraEventFilter.Controls.Add(Me.picFilterAlarms)
        Me.fraEventFilter.Controls.Add(Me.chkHighlighter)
        Me.fraEventFilter.Controls.Add(Me.chkFilterIntern)
        Me.fraEventFilter.Controls.Add(Me.chkFilterAlarms)
        Me.fraEventFilter.Controls.Add(Me.chkFilterFaults)
        Me.fraEventFilter.Controls.Add(Me.chkFilterStates)
        resources.ApplyResources(Me.fraEventFilter, "fraEventFilter")
        Me.fraEventFilter.Name = "fraEventFilter"
        Me.fraEventFilter.TabStop = False
        '
        'picFilterIntern
        '
        Me.picFilterIntern.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.picFilterIntern, "picFilterIntern")
        Me.picFilterIntern.Name = "picFilterIntern"
        Me.picFilterIntern.TabStop = False
        '
        'picFilterFaults
        '
        Me.picFilterFaults.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.picFilterFaults, "picFilterFaults")
        Me.picFilterFaults.Name = "picFilterFaults"
        Me.picFilterFaults.TabStop = False
        '
        'picFilterAlarms
        '
        Me.picFilterAlarms.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.picFilterAlarms, "picFilterAlarms")
        Me.picFilterAlarms.Name = "picFilterAlarms"
        Me.picFilterAlarms.TabStop = False
        '
        'chkHighlighter
        '
        resources.ApplyResources(Me.chkHighlighter, "chkHighlighter")
        Me.chkHighlighter.Checked = True
        Me.chkHighlighter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHighlighter.Name = "chkHighlighter"
        Me.chkHighlighter.UseVisualStyleBackColor = True
        '
        'chkFilterIntern
        '
        resources.ApplyResources(Me.chkFilterIntern, "chkFilterIntern")
        Me.chkFilterIntern.Checked = True
        Me.chkFilterIntern.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterIntern.Name = "chkFilterIntern"
        Me.chkFilterIntern.UseVisualStyleBackColor = True
        '
        'chkFilterAlarms
        '
        resources.ApplyResources(Me.chkFilterAlarms, "chkFilterAlarms")
        Me.chkFilterAlarms.Checked = True
        Me.chkFilterAlarms.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterAlarms.Name = "chkFilterAlarms"
        Me.chkFilterAlarms.UseVisualStyleBackColor = True
        '
        'chkFilterFaults
        '
        resources.ApplyResources(Me.chkFilterFaults, "chkFilterFaults")
        Me.chkFilterFaults.Checked = True
        Me.chkFilterFaults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterFaults.Name = "chkFilterFaults"
        Me.chkFilterFaults.UseVisualStyleBackColor = True
        '
        'chkFilterStates
        '
        resources.ApplyResources(Me.chkFilterStates, "chkFilterStates")
        Me.chkFilterStates.Checked = True
        Me.chkFilterStates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterStates.Name = "chkFilterStates"
        Me.chkFilterStates.UseVisualStyleBackColor = True
        '
        'objProgressBar
        '
        resources.ApplyResources(Me.objProgressBar, "objProgressBar")
        Me.objProgressBar.MarqueeAnimationSpeed = 25
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'objMonthCalendar
        '
        resources.ApplyResources(Me.objMonthCalendar, "objMonthCalendar")
        Me.objMonthCalendar.MaxSelectionCount = 1
        Me.objMonthCalendar.Name = "objMonthCalendar"
        Me.objMonthCalendar.ShowToday = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgrammToolStripMenuItem, Me.BearbeitenToolStripMenuItem, Me.EinstellungenToolStripMenuItem, Me.FrageToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'ProgrammToolStripMenuItem
        '
        Me.ProgrammToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeendenToolStripMenuItem})
        Me.ProgrammToolStripMenuItem.Name = "ProgrammToolStripMenuItem"
        resources.ApplyResources(Me.ProgrammToolStripMenuItem, "ProgrammToolStripMenuItem")
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Image = My.Resources.Resources.Close
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        resources.ApplyResources(Me.BeendenToolStripMenuItem, "BeendenToolStripMenuItem")
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierenInZwischenablageToolStripMenuItem, Me.AllesKopierenInZwischenablageToolStripMenuItem})
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        resources.ApplyResources(Me.BearbeitenToolStripMenuItem, "BearbeitenToolStripMenuItem")
        '
        'KopierenInZwischenablageToolStripMenuItem
        '
        Me.KopierenInZwischenablageToolStripMenuItem.Image = My.Resources.Resources.CopyOne
        Me.KopierenInZwischenablageToolStripMenuItem.Name = "KopierenInZwischenablageToolStripMenuItem"
        resources.ApplyResources(Me.KopierenInZwischenablageToolStripMenuItem, "KopierenInZwischenablageToolStripMenuItem")
        '
        'AllesKopierenInZwischenablageToolStripMenuItem
        '
        Me.AllesKopierenInZwischenablageToolStripMenuItem.Image = My.Resources.Resources.CopyAll
        Me.AllesKopierenInZwischenablageToolStripMenuItem.Name = "AllesKopierenInZwischenablageToolStripMenuItem"
        resources.ApplyResources(Me.AllesKopierenInZwischenablageToolStripMenuItem, "AllesKopierenInZwischenablageToolStripMenuItem")
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpracheToolStripMenuItem})
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        resources.ApplyResources(Me.EinstellungenToolStripMenuItem, "EinstellungenToolStripMenuItem")
        '
        'SpracheToolStripMenuItem
        '
        Me.SpracheToolStripMenuItem.Image = My.Resources.Resources.Globe
        Me.SpracheToolStripMenuItem.Name = "SpracheToolStripMenuItem"
        resources.ApplyResources(Me.SpracheToolStripMenuItem, "SpracheToolStripMenuItem")
        '
        'FrageToolStripMenuItem
        '
        Me.FrageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem})
        Me.FrageToolStripMenuItem.Name = "FrageToolStripMenuItem"
        resources.ApplyResources(Me.FrageToolStripMenuItem, "FrageToolStripMenuItem")
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Image = My.Resources.Resources.Info
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        resources.ApplyResources(Me.InfoToolStripMenuItem, "InfoToolStripMenuItem")
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'picInfoClickable
        '
        Me.picInfoClickable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picInfoClickable.Image = My.Resources.Resources.Info_big
        resources.ApplyResources(Me.picInfoClickable, "picInfoClickable")
        Me.picInfoClickable.Name = "picInfoClickable"
        Me.picInfoClickable.TabStop = False
        '
        'picInfo
        '
        Me.picInfo.Image = My.Resources.Resources.Info_big
        resources.ApplyResources(Me.picInfo, "picInfo")
        Me.picInfo.Name = "picInfo"
        Me.picInfo.TabStop = False
        '
        'picNone
        '
        Me.picNone.Image = My.Resources.Resources.None
        resources.ApplyResources(Me.picNone, "picNone")
        Me.picNone.Name = "picNone"
        Me.picNone.TabStop = False
        '
        'picOK
        '
        Me.picOK.Image = My.Resources.Resources.OK
        resources.ApplyResources(Me.picOK, "picOK")
        Me.picOK.Name = "picOK"
        Me.picOK.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Image = My.Resources.Resources.WAGLogo2
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabStop = False
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picInfoClickable)
        Me.Controls.Add(Me.picInfo)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.picNone)
        Me.Controls.Add(Me.picOK)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.objMonthCalendar)
        Me.Controls.Add(Me.objProgressBar)
        Me.Controls.Add(Me.fraEventFilter)
        Me.Controls.Add(Me.objDateTimePickerPreload)
        Me.Controls.Add(Me.objDateTimePickerStartDay)
        Me.Controls.Add(Me.Gridview1)
        Me.Controls.Add(Me.fraFolder)
        Me.Controls.Add(Me.fraPeriodOfTime)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.fraPeriodOfTime.ResumeLayout(False)
        Me.fraPeriodOfTime.PerformLayout()
        Me.fraFolder.ResumeLayout(False)
        Me.fraFolder.PerformLayout()
        CType(Me.objFileSystemWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Gridview1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.fraEventFilter.ResumeLayout(False)
        Me.fraEventFilter.PerformLayout()
        CType(Me.picFilterIntern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFilterFaults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFilterAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picInfoClickable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objDateTimePickerStartDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents objDateTimePickerPreload As System.Windows.Forms.DateTimePicker
    Friend WithEvents fraPeriodOfTime As System.Windows.Forms.GroupBox
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents optOneWeek As System.Windows.Forms.RadioButton
    Friend WithEvents optOneDay As System.Windows.Forms.RadioButton
    Friend WithEvents lblPeriodOfTime As System.Windows.Forms.Label
    Friend WithEvents objFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnOpenFolder As System.Windows.Forms.Button
    Friend WithEvents fraFolder As System.Windows.Forms.GroupBox
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents objFileSystemWatcher As System.IO.FileSystemWatcher
    Friend WithEvents objBackgroundWorkerCheckfile As System.ComponentModel.BackgroundWorker
    Friend WithEvents Gridview1 As System.Windows.Forms.DataGridView
    Friend WithEvents fraEventFilter As System.Windows.Forms.GroupBox
    Friend WithEvents picFilterIntern As System.Windows.Forms.PictureBox
    Friend WithEvents picFilterFaults As System.Windows.Forms.PictureBox
    Friend WithEvents picFilterAlarms As System.Windows.Forms.PictureBox
    Friend WithEvents chkHighlighter As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterIntern As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterAlarms As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterFaults As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterStates As System.Windows.Forms.CheckBox
    Friend WithEvents objProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents objMonthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnSelectDate As System.Windows.Forms.Button
    Friend WithEvents lstStartDay As System.Windows.Forms.ListBox
    Friend WithEvents lblNumOfFiles As System.Windows.Forms.Label
    Friend WithEvents lblFoundFilesLeg As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ProgrammToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpracheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents picNone As System.Windows.Forms.PictureBox
    Friend WithEvents picOK As System.Windows.Forms.PictureBox
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents picInfoClickable As System.Windows.Forms.PictureBox
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KopierenInZwischenablageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllesKopierenInZwischenablageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KopierenInZwischenablageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllesKopierenInZwischenablageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

End Class
