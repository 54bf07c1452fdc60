<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasterDialog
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
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAction = New System.Windows.Forms.Button()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.flpComment = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.picFenbeNix = New System.Windows.Forms.PictureBox()
        Me.picMelviza = New System.Windows.Forms.PictureBox()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.picMELRETIX = New System.Windows.Forms.PictureBox()
        Me.flpComment.SuspendLayout()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpButtons.SuspendLayout()
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(39, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(50, 23)
        Me.btnHelp.TabIndex = 24
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(207, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(151, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(50, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnAction
        '
        Me.btnAction.Location = New System.Drawing.Point(95, 3)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(50, 23)
        Me.btnAction.TabIndex = 0
        Me.btnAction.Text = "&Action"
        Me.btnAction.UseVisualStyleBackColor = True
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(12, 277)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(88, 2)
        Me.lblLine.TabIndex = 15
        Me.lblLine.Text = "line"
        '
        'flpComment
        '
        Me.flpComment.BackColor = System.Drawing.Color.White
        Me.flpComment.Controls.Add(Me.lblComment)
        Me.flpComment.Location = New System.Drawing.Point(6, 6)
        Me.flpComment.Name = "flpComment"
        Me.flpComment.Size = New System.Drawing.Size(220, 30)
        Me.flpComment.TabIndex = 17
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.BackColor = System.Drawing.Color.White
        Me.lblComment.Location = New System.Drawing.Point(3, 0)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(61, 13)
        Me.lblComment.TabIndex = 4
        Me.lblComment.Text = "lblComment"
        '
        'picFenbeNix
        '
        Me.picFenbeNix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picFenbeNix.Image = My.Resources.Resources.P_Ex_Logo_and_Icon_32x32
        Me.picFenbeNix.Location = New System.Drawing.Point(12, 283)
        Me.picFenbeNix.Name = "picFenbeNix"
        Me.picFenbeNix.Size = New System.Drawing.Size(167, 33)
        Me.picFenbeNix.TabIndex = 19
        Me.picFenbeNix.TabStop = False
        '
        'picMelviza
        '
        Me.picMelviza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picMelviza.Image = My.Resources.Resources.MelvizaTiny
        Me.picMelviza.Location = New System.Drawing.Point(12, 282)
        Me.picMelviza.Name = "picMelviza"
        Me.picMelviza.Size = New System.Drawing.Size(121, 44)
        Me.picMelviza.TabIndex = 18
        Me.picMelviza.TabStop = False
        '
        'picBanner
        '
        Me.picBanner.BackColor = System.Drawing.Color.White
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(440, 40)
        Me.picBanner.TabIndex = 2
        Me.picBanner.TabStop = False
        '
        'flpButtons
        '
        Me.flpButtons.Controls.Add(Me.btnCancel)
        Me.flpButtons.Controls.Add(Me.btnOK)
        Me.flpButtons.Controls.Add(Me.btnAction)
        Me.flpButtons.Controls.Add(Me.btnHelp)
        Me.flpButtons.Controls.Add(Me.btnComment)
        Me.flpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flpButtons.Location = New System.Drawing.Point(203, 287)
        Me.flpButtons.Name = "flpButtons"
        Me.flpButtons.Size = New System.Drawing.Size(260, 30)
        Me.flpButtons.TabIndex = 25
        '
        'btnComment
        '
        Me.btnComment.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnComment.Location = New System.Drawing.Point(7, 3)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(26, 23)
        Me.btnComment.TabIndex = 25
        Me.btnComment.Text = "?"
        Me.btnComment.UseVisualStyleBackColor = True
        '
        'picMELRETIX
        '
        Me.picMELRETIX.Image = My.Resources.Resources.MELRETIX
        Me.picMELRETIX.Location = New System.Drawing.Point(12, 282)
        Me.picMELRETIX.Name = "picMELRETIX"
        Me.picMELRETIX.Size = New System.Drawing.Size(126, 45)
        Me.picMELRETIX.TabIndex = 28
        Me.picMELRETIX.TabStop = False
        '
        'frmMasterDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(474, 328)
        Me.Controls.Add(Me.picMELRETIX)
        Me.Controls.Add(Me.picFenbeNix)
        Me.Controls.Add(Me.picMelviza)
        Me.Controls.Add(Me.flpButtons)
        Me.Controls.Add(Me.flpComment)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.picBanner)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMasterDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Master Dialog"
        Me.flpComment.ResumeLayout(False)
        Me.flpComment.PerformLayout()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpButtons.ResumeLayout(False)
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents flpComment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picMelviza As System.Windows.Forms.PictureBox
    Friend WithEvents picFenbeNix As System.Windows.Forms.PictureBox
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents picMELRETIX As PictureBox
    Public WithEvents lblComment As Label
End Class
