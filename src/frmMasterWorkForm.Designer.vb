<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasterWorkForm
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
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.flpComment = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAction = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.picFenbeNix = New System.Windows.Forms.PictureBox()
        Me.picMelviza = New System.Windows.Forms.PictureBox()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.picMELRETIX = New System.Windows.Forms.PictureBox()
        Me.flpComment.SuspendLayout()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpButtons.SuspendLayout()
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(12, 694)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(88, 2)
        Me.lblLine.TabIndex = 20
        Me.lblLine.Text = "line"
        '
        'lblComment
        '
        Me.lblComment.AutoSize = true
        Me.lblComment.BackColor = System.Drawing.Color.White
        Me.lblComment.Location = New System.Drawing.Point(3, 0)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(61, 13)
        Me.lblComment.TabIndex = 4
        Me.lblComment.Text = "lblComment"
        '
        'flpComment
        '
        Me.flpComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.flpComment.BackColor = System.Drawing.Color.White
        Me.flpComment.Controls.Add(Me.lblComment)
        Me.flpComment.Location = New System.Drawing.Point(6, 6)
        Me.flpComment.Name = "flpComment"
        Me.flpComment.Size = New System.Drawing.Size(974, 30)
        Me.flpComment.TabIndex = 21
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(197, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(59, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(262, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnAction
        '
        Me.btnAction.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAction.Location = New System.Drawing.Point(132, 3)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(59, 23)
        Me.btnAction.TabIndex = 1
        Me.btnAction.Text = "&Action"
        Me.btnAction.UseVisualStyleBackColor = true
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Location = New System.Drawing.Point(67, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(59, 23)
        Me.btnHelp.TabIndex = 0
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = true
        '
        'btnComment
        '
        Me.btnComment.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnComment.Location = New System.Drawing.Point(2, 3)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(59, 23)
        Me.btnComment.TabIndex = 0
        Me.btnComment.Text = "C&omment"
        Me.btnComment.UseVisualStyleBackColor = true
        '
        'picFenbeNix
        '
        Me.picFenbeNix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.picFenbeNix.Image = My.Resources.Resources.P_Ex_Logo_and_Icon_32x32
        Me.picFenbeNix.Location = New System.Drawing.Point(12, 699)
        Me.picFenbeNix.Name = "picFenbeNix"
        Me.picFenbeNix.Size = New System.Drawing.Size(167, 33)
        Me.picFenbeNix.TabIndex = 23
        Me.picFenbeNix.TabStop = false
        '
        'picMelviza
        '
        Me.picMelviza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.picMelviza.Image = My.Resources.Resources.MelvizaTiny
        Me.picMelviza.Location = New System.Drawing.Point(12, 699)
        Me.picMelviza.Name = "picMelviza"
        Me.picMelviza.Size = New System.Drawing.Size(121, 44)
        Me.picMelviza.TabIndex = 22
        Me.picMelviza.TabStop = false
        '
        'picBanner
        '
        Me.picBanner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.picBanner.BackColor = System.Drawing.Color.White
        Me.picBanner.Location = New System.Drawing.Point(-1, 1)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(993, 44)
        Me.picBanner.TabIndex = 19
        Me.picBanner.TabStop = false
        '
        'flpButtons
        '
        Me.flpButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.flpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpButtons.Controls.Add(Me.btnCancel)
        Me.flpButtons.Controls.Add(Me.btnOK)
        Me.flpButtons.Controls.Add(Me.btnAction)
        Me.flpButtons.Controls.Add(Me.btnHelp)
        Me.flpButtons.Controls.Add(Me.btnComment)
        Me.flpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flpButtons.Location = New System.Drawing.Point(595, 704)
        Me.flpButtons.Name = "flpButtons"
        Me.flpButtons.Size = New System.Drawing.Size(325, 30)
        Me.flpButtons.TabIndex = 26
        Me.flpButtons.WrapContents = false
        '
        'picMELRETIX
        '
        Me.picMELRETIX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.picMELRETIX.Image = My.Resources.Resources.MELRETIX
        Me.picMELRETIX.Location = New System.Drawing.Point(6, 701)
        Me.picMELRETIX.Name = "picMELRETIX"
        Me.picMELRETIX.Size = New System.Drawing.Size(126, 45)
        Me.picMELRETIX.TabIndex = 28
        Me.picMELRETIX.TabStop = false
        '
        'frmMasterWorkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(992, 745)
        Me.Controls.Add(Me.picMELRETIX)
        Me.Controls.Add(Me.picFenbeNix)
        Me.Controls.Add(Me.picMelviza)
        Me.Controls.Add(Me.flpButtons)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.flpComment)
        Me.Controls.Add(Me.picBanner)
        Me.Name = "frmMasterWorkForm"
        Me.Text = "frmMasterWorkForm"
        Me.flpComment.ResumeLayout(false)
        Me.flpComment.PerformLayout
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit
        Me.flpButtons.ResumeLayout(false)
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents flpComment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picMelviza As System.Windows.Forms.PictureBox
    Friend WithEvents picFenbeNix As System.Windows.Forms.PictureBox
    Private WithEvents btnHelp As System.Windows.Forms.Button
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnAction As System.Windows.Forms.Button
    Private WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents picMELRETIX As System.Windows.Forms.PictureBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
End Class
