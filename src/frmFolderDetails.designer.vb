<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFolderDetails
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFolderDetails))
        Me.objMonthCalendar = New System.Windows.Forms.MonthCalendar
        Me.btnSetStartDate = New System.Windows.Forms.Button
        Me.lblNumOfFilesLeg = New System.Windows.Forms.Label
        Me.lblNumOfFiles = New System.Windows.Forms.Label
        Me.lblDateOfFiles = New System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'objMonthCalendar
        '
        Me.objMonthCalendar.AccessibleDescription = Nothing
        Me.objMonthCalendar.AccessibleName = Nothing
        resources.ApplyResources(Me.objMonthCalendar, "objMonthCalendar")
        Me.objMonthCalendar.BackgroundImage = Nothing
        Me.objMonthCalendar.Font = Nothing
        Me.objMonthCalendar.MaxSelectionCount = 1
        Me.objMonthCalendar.Name = "objMonthCalendar"
        '
        'btnSetStartDate
        '
        Me.btnSetStartDate.AccessibleDescription = Nothing
        Me.btnSetStartDate.AccessibleName = Nothing
        resources.ApplyResources(Me.btnSetStartDate, "btnSetStartDate")
        Me.btnSetStartDate.BackgroundImage = Nothing
        Me.btnSetStartDate.Font = Nothing
        Me.btnSetStartDate.Name = "btnSetStartDate"
        Me.btnSetStartDate.UseVisualStyleBackColor = True
        '
        'lblNumOfFilesLeg
        '
        Me.lblNumOfFilesLeg.AccessibleDescription = Nothing
        Me.lblNumOfFilesLeg.AccessibleName = Nothing
        resources.ApplyResources(Me.lblNumOfFilesLeg, "lblNumOfFilesLeg")
        Me.lblNumOfFilesLeg.Font = Nothing
        Me.lblNumOfFilesLeg.Name = "lblNumOfFilesLeg"
        '
        'lblNumOfFiles
        '
        Me.lblNumOfFiles.AccessibleDescription = Nothing
        Me.lblNumOfFiles.AccessibleName = Nothing
        resources.ApplyResources(Me.lblNumOfFiles, "lblNumOfFiles")
        Me.lblNumOfFiles.Name = "lblNumOfFiles"
        '
        'lblDateOfFiles
        '
        Me.lblDateOfFiles.AccessibleDescription = Nothing
        Me.lblDateOfFiles.AccessibleName = Nothing
        resources.ApplyResources(Me.lblDateOfFiles, "lblDateOfFiles")
        Me.lblDateOfFiles.Font = Nothing
        Me.lblDateOfFiles.Name = "lblDateOfFiles"
        '
        'lblInfo
        '
        Me.lblInfo.AccessibleDescription = Nothing
        Me.lblInfo.AccessibleName = Nothing
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Font = Nothing
        Me.lblInfo.Name = "lblInfo"
        '
        'frmFolderDetails
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblNumOfFiles)
        Me.Controls.Add(Me.objMonthCalendar)
        Me.Controls.Add(Me.lblNumOfFilesLeg)
        Me.Controls.Add(Me.lblDateOfFiles)
        Me.Controls.Add(Me.btnSetStartDate)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFolderDetails"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objMonthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnSetStartDate As System.Windows.Forms.Button
    Friend WithEvents lblNumOfFilesLeg As System.Windows.Forms.Label
    Friend WithEvents lblNumOfFiles As System.Windows.Forms.Label
    Friend WithEvents lblDateOfFiles As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
