<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picESSTelrilor = New System.Windows.Forms.PictureBox()
        Me.picBOSTelrilor = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblInfo4 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.picWAGTelrilor = New System.Windows.Forms.PictureBox()
        Me.picTelrilor = New System.Windows.Forms.PictureBox()
        CType(Me.picESSTelrilor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBOSTelrilor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWAGTelrilor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTelrilor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(69, 358)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 15)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "®"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(82, 363)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "EventView"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 363)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "TELRILOR"
        '
        'picESSTelrilor
        '
        Me.picESSTelrilor.Location = New System.Drawing.Point(271, 616)
        Me.picESSTelrilor.Name = "picESSTelrilor"
        Me.picESSTelrilor.Size = New System.Drawing.Size(509, 325)
        Me.picESSTelrilor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picESSTelrilor.TabIndex = 22
        Me.picESSTelrilor.TabStop = False
        Me.picESSTelrilor.Visible = False
        '
        'picBOSTelrilor
        '
        Me.picBOSTelrilor.Location = New System.Drawing.Point(165, 574)
        Me.picBOSTelrilor.Name = "picBOSTelrilor"
        Me.picBOSTelrilor.Size = New System.Drawing.Size(509, 325)
        Me.picBOSTelrilor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBOSTelrilor.TabIndex = 21
        Me.picBOSTelrilor.TabStop = False
        Me.picBOSTelrilor.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(12, 926)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(99, 25)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblInfo4
        '
        Me.lblInfo4.AutoSize = True
        Me.lblInfo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo4.Location = New System.Drawing.Point(10, 386)
        Me.lblInfo4.Name = "lblInfo4"
        Me.lblInfo4.Size = New System.Drawing.Size(55, 15)
        Me.lblInfo4.TabIndex = 19
        Me.lblInfo4.Text = "lblInfo4"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(395, 406)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(99, 25)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblInfo3
        '
        Me.lblInfo3.AutoSize = True
        Me.lblInfo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo3.Location = New System.Drawing.Point(10, 410)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Size = New System.Drawing.Size(55, 15)
        Me.lblInfo3.TabIndex = 17
        Me.lblInfo3.Text = "lblInfo3"
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo2.Location = New System.Drawing.Point(165, 363)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(55, 15)
        Me.lblInfo2.TabIndex = 16
        Me.lblInfo2.Text = "lblInfo2"
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo1.Location = New System.Drawing.Point(10, 338)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(55, 15)
        Me.lblInfo1.TabIndex = 15
        Me.lblInfo1.Text = "lblInfo1"
        '
        'picWAGTelrilor
        '
        Me.picWAGTelrilor.Image = Global.EventViewerNUx.My.Resources.Resources.WAGTelrilor2
        Me.picWAGTelrilor.Location = New System.Drawing.Point(62, 534)
        Me.picWAGTelrilor.Name = "picWAGTelrilor"
        Me.picWAGTelrilor.Size = New System.Drawing.Size(509, 325)
        Me.picWAGTelrilor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picWAGTelrilor.TabIndex = 14
        Me.picWAGTelrilor.TabStop = False
        Me.picWAGTelrilor.Visible = False
        '
        'picTelrilor
        '
        Me.picTelrilor.Location = New System.Drawing.Point(-1, -1)
        Me.picTelrilor.Name = "picTelrilor"
        Me.picTelrilor.Size = New System.Drawing.Size(509, 325)
        Me.picTelrilor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picTelrilor.TabIndex = 13
        Me.picTelrilor.TabStop = False
        '
        'frmInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(506, 443)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picESSTelrilor)
        Me.Controls.Add(Me.picBOSTelrilor)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblInfo4)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblInfo3)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo1)
        Me.Controls.Add(Me.picWAGTelrilor)
        Me.Controls.Add(Me.picTelrilor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmInfo"
        CType(Me.picESSTelrilor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBOSTelrilor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWAGTelrilor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTelrilor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picESSTelrilor As System.Windows.Forms.PictureBox
    Friend WithEvents picBOSTelrilor As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblInfo4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents picWAGTelrilor As System.Windows.Forms.PictureBox
    Friend WithEvents picTelrilor As System.Windows.Forms.PictureBox
End Class
