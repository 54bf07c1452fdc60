<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMasterMessage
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
        Me.picFenbeNix = New System.Windows.Forms.PictureBox()
        Me.picMelviza = New System.Windows.Forms.PictureBox()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.lblAppBuild = New System.Windows.Forms.Label()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.picMELRETIX = New System.Windows.Forms.PictureBox()
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpButtons.SuspendLayout()
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picFenbeNix
        '
        Me.picFenbeNix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picFenbeNix.Image = My.Resources.Resources.P_Ex_Logo_and_Icon_32x32
        Me.picFenbeNix.Location = New System.Drawing.Point(12, 281)
        Me.picFenbeNix.Name = "picFenbeNix"
        Me.picFenbeNix.Size = New System.Drawing.Size(167, 33)
        Me.picFenbeNix.TabIndex = 27
        Me.picFenbeNix.TabStop = False
        '
        'picMelviza
        '
        Me.picMelviza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picMelviza.Image = My.Resources.Resources.MelvizaTiny
        Me.picMelviza.Location = New System.Drawing.Point(12, 280)
        Me.picMelviza.Name = "picMelviza"
        Me.picMelviza.Size = New System.Drawing.Size(121, 44)
        Me.picMelviza.TabIndex = 26
        Me.picMelviza.TabStop = False
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(12, 275)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(88, 2)
        Me.lblLine.TabIndex = 25
        Me.lblLine.Text = "line"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(72, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnEmail
        '
        Me.btnEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEmail.Location = New System.Drawing.Point(6, 3)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(60, 23)
        Me.btnEmail.TabIndex = 2
        Me.btnEmail.Text = "&Email"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel1.TabIndex = 33
        '
        'lblAppName
        '
        Me.lblAppName.AutoSize = True
        Me.lblAppName.BackColor = System.Drawing.Color.White
        Me.lblAppName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAppName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppName.ForeColor = System.Drawing.Color.Black
        Me.lblAppName.Location = New System.Drawing.Point(6, 6)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppName.Size = New System.Drawing.Size(93, 16)
        Me.lblAppName.TabIndex = 6
        Me.lblAppName.Text = "Program Name"
        '
        'lblAppBuild
        '
        Me.lblAppBuild.AutoSize = True
        Me.lblAppBuild.BackColor = System.Drawing.Color.White
        Me.lblAppBuild.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAppBuild.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppBuild.ForeColor = System.Drawing.Color.Black
        Me.lblAppBuild.Location = New System.Drawing.Point(6, 24)
        Me.lblAppBuild.Name = "lblAppBuild"
        Me.lblAppBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppBuild.Size = New System.Drawing.Size(72, 13)
        Me.lblAppBuild.TabIndex = 31
        Me.lblAppBuild.Text = "Program Build"
        '
        'picBanner
        '
        Me.picBanner.BackColor = System.Drawing.Color.White
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(462, 44)
        Me.picBanner.TabIndex = 34
        Me.picBanner.TabStop = False
        '
        'flpButtons
        '
        Me.flpButtons.Controls.Add(Me.btnOK)
        Me.flpButtons.Controls.Add(Me.btnEmail)
        Me.flpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flpButtons.Location = New System.Drawing.Point(450, 285)
        Me.flpButtons.Name = "flpButtons"
        Me.flpButtons.Size = New System.Drawing.Size(135, 30)
        Me.flpButtons.TabIndex = 36
        '
        'picMELRETIX
        '
        Me.picMELRETIX.Image = My.Resources.Resources.MELRETIX
        Me.picMELRETIX.Location = New System.Drawing.Point(13, 280)
        Me.picMELRETIX.Name = "picMELRETIX"
        Me.picMELRETIX.Size = New System.Drawing.Size(126, 45)
        Me.picMELRETIX.TabIndex = 38
        Me.picMELRETIX.TabStop = False
        '
        'frmMasterMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(592, 326)
        Me.Controls.Add(Me.picMELRETIX)
        Me.Controls.Add(Me.picMelviza)
        Me.Controls.Add(Me.picFenbeNix)
        Me.Controls.Add(Me.lblAppName)
        Me.Controls.Add(Me.lblAppBuild)
        Me.Controls.Add(Me.flpButtons)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.picBanner)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMasterMessage"
        Me.Text = "frmMasterMessage"
        CType(Me.picFenbeNix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMelviza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpButtons.ResumeLayout(False)
        CType(Me.picMELRETIX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picFenbeNix As System.Windows.Forms.PictureBox
    Friend WithEvents picMelviza As System.Windows.Forms.PictureBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblAppName As System.Windows.Forms.Label
    Public WithEvents lblAppBuild As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnEmail As Button
    Friend WithEvents picBanner As PictureBox
    Friend WithEvents flpButtons As FlowLayoutPanel
    Friend WithEvents picMELRETIX As PictureBox
End Class
