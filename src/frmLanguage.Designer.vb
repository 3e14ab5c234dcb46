<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLanguage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLanguage))
        Me.btnGerman = New System.Windows.Forms.Button
        Me.btnEnglish = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnGerman
        '
        Me.btnGerman.Image = My.Resources.Resources.FLG2GERM
        resources.ApplyResources(Me.btnGerman, "btnGerman")
        Me.btnGerman.Name = "btnGerman"
        Me.btnGerman.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGerman.UseVisualStyleBackColor = True
        '
        'btnEnglish
        '
        Me.btnEnglish.Image = My.Resources.Resources.FLG2UK
        resources.ApplyResources(Me.btnEnglish, "btnEnglish")
        Me.btnEnglish.Name = "btnEnglish"
        Me.btnEnglish.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnEnglish.UseVisualStyleBackColor = True
        '
        'frmLanguage
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnGerman)
        Me.Controls.Add(Me.btnEnglish)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLanguage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnGerman As System.Windows.Forms.Button
    Friend WithEvents btnEnglish As System.Windows.Forms.Button
End Class
