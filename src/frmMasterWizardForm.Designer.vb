<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasterWizardForm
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
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.flpComment = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.picMelviza = New System.Windows.Forms.PictureBox()
        Me.picFenbeNix = New System.Windows.Forms.PictureBox()
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.picMELRETIX = New System.Windows.Forms.PictureBox()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpComment.SuspendLayout()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpButtons.SuspendLayout()
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picBanner
        '
        Me.picBanner.BackColor = System.Drawing.Color.White
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(460, 60)
        Me.picBanner.TabIndex = 4
        Me.picBanner.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(57, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'btnFinish
        '
        Me.btnFinish.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinish.Location = New System.Drawing.Point(253, 3)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(57, 23)
        Me.btnFinish.TabIndex = 0
        Me.btnFinish.Text = "Finish"
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(127, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(57, 23)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "<<Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(190, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(57, 23)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next>>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(12, 397)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(88, 2)
        Me.lblLine.TabIndex = 19
        Me.lblLine.Text = "line"
        '
        'flpComment
        '
        Me.flpComment.BackColor = System.Drawing.Color.White
        Me.flpComment.Controls.Add(Me.lblComment)
        Me.flpComment.Location = New System.Drawing.Point(6, 6)
        Me.flpComment.Name = "flpComment"
        Me.flpComment.Size = New System.Drawing.Size(220, 48)
        Me.flpComment.TabIndex = 20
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
        'picMelviza
        '
        Me.picMelviza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picMelviza.Image = My.Resources.Resources.MelvizaTiny
        Me.picMelviza.Location = New System.Drawing.Point(12, 402)
        Me.picMelviza.Name = "picMelviza"
        Me.picMelviza.Size = New System.Drawing.Size(121, 44)
        Me.picMelviza.TabIndex = 21
        Me.picMelviza.TabStop = False
        '
        'picFenbeNix
        '
        Me.picFenbeNix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picFenbeNix.Image = My.Resources.Resources.P_Ex_Logo_and_Icon_32x32
        Me.picFenbeNix.Location = New System.Drawing.Point(12, 402)
        Me.picFenbeNix.Name = "picFenbeNix"
        Me.picFenbeNix.Size = New System.Drawing.Size(167, 33)
        Me.picFenbeNix.TabIndex = 22
        Me.picFenbeNix.TabStop = False
        '
        'flpButtons
        '
        Me.flpButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpButtons.Controls.Add(Me.btnCancel)
        Me.flpButtons.Controls.Add(Me.btnFinish)
        Me.flpButtons.Controls.Add(Me.btnNext)
        Me.flpButtons.Controls.Add(Me.btnBack)
        Me.flpButtons.Controls.Add(Me.btnHelp)
        Me.flpButtons.Controls.Add(Me.btnComment)
        Me.flpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flpButtons.Location = New System.Drawing.Point(211, 407)
        Me.flpButtons.Name = "flpButtons"
        Me.flpButtons.Size = New System.Drawing.Size(376, 30)
        Me.flpButtons.TabIndex = 26
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Location = New System.Drawing.Point(71, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(50, 23)
        Me.btnHelp.TabIndex = 27
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnComment
        '
        Me.btnComment.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnComment.Location = New System.Drawing.Point(6, 3)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(59, 23)
        Me.btnComment.TabIndex = 5
        Me.btnComment.Text = "C&omment"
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
        'frmMasterWizardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(592, 446)
        Me.Controls.Add(Me.picMELRETIX)
        Me.Controls.Add(Me.picFenbeNix)
        Me.Controls.Add(Me.picMelviza)
        Me.Controls.Add(Me.flpButtons)
        Me.Controls.Add(Me.flpComment)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.picBanner)
        Me.MinimumSize = New System.Drawing.Size(600, 480)
        Me.Name = "frmMasterWizardForm"
        Me.Text = "Master Wizard Form"
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpComment.ResumeLayout(False)
        Me.flpComment.PerformLayout()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpButtons.ResumeLayout(False)
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents flpComment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents picMelviza As System.Windows.Forms.PictureBox
    Friend WithEvents picFenbeNix As System.Windows.Forms.PictureBox
    Private WithEvents btnFinish As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnBack As System.Windows.Forms.Button
    Private WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents btnComment As System.Windows.Forms.Button
    Private WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents picMELRETIX As System.Windows.Forms.PictureBox
End Class
