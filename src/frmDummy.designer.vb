<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDummy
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
        Me.txtItemPrice = New System.Windows.Forms.TextBox()
        Me.txtItemQuantity = New System.Windows.Forms.TextBox()
        Me.lblItemPrice = New System.Windows.Forms.Label()
        Me.lblItemQuantity = New System.Windows.Forms.Label()
        Me.btnItemAddItem = New System.Windows.Forms.Button()
        Me.cboItemItemID = New System.Windows.Forms.ComboBox()
        Me.lblItemItemID = New System.Windows.Forms.Label()
        Me.gbRecipientEmail = New System.Windows.Forms.GroupBox()
        Me.btnManageContacts = New System.Windows.Forms.Button()
        Me.txtEmailThisAddress = New System.Windows.Forms.TextBox()
        Me.rbEmailThisAddress = New System.Windows.Forms.RadioButton()
        Me.nudDocRef = New System.Windows.Forms.NumericUpDown()
        Me.rbEmailFromProactisDocRef = New System.Windows.Forms.RadioButton()
        Me.rbEmailFromProactisAccount = New System.Windows.Forms.RadioButton()
        Me.chkOneMailForAccount = New System.Windows.Forms.CheckBox()
        Me.nudAccRef = New System.Windows.Forms.NumericUpDown()
        Me.rbEmailFromProactisAccRef = New System.Windows.Forms.RadioButton()
        Me.rbMultipleContacts = New System.Windows.Forms.RadioButton()
        Me.rbEmailFromDreamAccount = New System.Windows.Forms.RadioButton()
        Me.dtpDelyDate = New System.Windows.Forms.DateTimePicker()
        Me.lblDelyDate = New System.Windows.Forms.Label()
        Me.chkShowACinAccountCombos = New System.Windows.Forms.CheckBox()
        Me.chkGenericItem = New System.Windows.Forms.CheckBox()
        Me.chkCarriageItem = New System.Windows.Forms.CheckBox()
        Me.chkSA = New System.Windows.Forms.CheckBox()
        Me.chkST = New System.Windows.Forms.CheckBox()
        Me.chkPU = New System.Windows.Forms.CheckBox()
        Me.gbRecipientEmail.SuspendLayout()
        CType(Me.nudDocRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAccRef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtItemPrice
        '
        Me.txtItemPrice.Location = New System.Drawing.Point(623, 208)
        Me.txtItemPrice.Name = "txtItemPrice"
        Me.txtItemPrice.Size = New System.Drawing.Size(61, 20)
        Me.txtItemPrice.TabIndex = 11
        '
        'txtItemQuantity
        '
        Me.txtItemQuantity.Location = New System.Drawing.Point(556, 208)
        Me.txtItemQuantity.Name = "txtItemQuantity"
        Me.txtItemQuantity.Size = New System.Drawing.Size(61, 20)
        Me.txtItemQuantity.TabIndex = 10
        '
        'lblItemPrice
        '
        Me.lblItemPrice.AutoSize = True
        Me.lblItemPrice.Location = New System.Drawing.Point(620, 192)
        Me.lblItemPrice.Name = "lblItemPrice"
        Me.lblItemPrice.Size = New System.Drawing.Size(31, 13)
        Me.lblItemPrice.TabIndex = 12
        Me.lblItemPrice.Text = "Price"
        '
        'lblItemQuantity
        '
        Me.lblItemQuantity.AutoSize = True
        Me.lblItemQuantity.Location = New System.Drawing.Point(553, 192)
        Me.lblItemQuantity.Name = "lblItemQuantity"
        Me.lblItemQuantity.Size = New System.Drawing.Size(46, 13)
        Me.lblItemQuantity.TabIndex = 13
        Me.lblItemQuantity.Text = "Quantity"
        '
        'btnItemAddItem
        '
        Me.btnItemAddItem.Location = New System.Drawing.Point(687, 206)
        Me.btnItemAddItem.Name = "btnItemAddItem"
        Me.btnItemAddItem.Size = New System.Drawing.Size(82, 23)
        Me.btnItemAddItem.TabIndex = 14
        Me.btnItemAddItem.Text = "Add to basket"
        Me.btnItemAddItem.UseVisualStyleBackColor = True
        '
        'cboItemItemID
        '
        Me.cboItemItemID.FormattingEnabled = True
        Me.cboItemItemID.Location = New System.Drawing.Point(150, 208)
        Me.cboItemItemID.Name = "cboItemItemID"
        Me.cboItemItemID.Size = New System.Drawing.Size(398, 21)
        Me.cboItemItemID.TabIndex = 9
        '
        'lblItemItemID
        '
        Me.lblItemItemID.AutoSize = True
        Me.lblItemItemID.Location = New System.Drawing.Point(84, 211)
        Me.lblItemItemID.Name = "lblItemItemID"
        Me.lblItemItemID.Size = New System.Drawing.Size(60, 13)
        Me.lblItemItemID.TabIndex = 8
        Me.lblItemItemID.Text = "Select Item"
        '
        'gbRecipientEmail
        '
        Me.gbRecipientEmail.Controls.Add(Me.btnManageContacts)
        Me.gbRecipientEmail.Controls.Add(Me.txtEmailThisAddress)
        Me.gbRecipientEmail.Controls.Add(Me.rbEmailThisAddress)
        Me.gbRecipientEmail.Controls.Add(Me.nudDocRef)
        Me.gbRecipientEmail.Controls.Add(Me.rbEmailFromProactisDocRef)
        Me.gbRecipientEmail.Controls.Add(Me.rbEmailFromProactisAccount)
        Me.gbRecipientEmail.Controls.Add(Me.chkOneMailForAccount)
        Me.gbRecipientEmail.Controls.Add(Me.nudAccRef)
        Me.gbRecipientEmail.Controls.Add(Me.rbEmailFromProactisAccRef)
        Me.gbRecipientEmail.Controls.Add(Me.rbMultipleContacts)
        Me.gbRecipientEmail.Controls.Add(Me.rbEmailFromDreamAccount)
        Me.gbRecipientEmail.Location = New System.Drawing.Point(26, 12)
        Me.gbRecipientEmail.Name = "gbRecipientEmail"
        Me.gbRecipientEmail.Size = New System.Drawing.Size(368, 133)
        Me.gbRecipientEmail.TabIndex = 15
        Me.gbRecipientEmail.TabStop = False
        Me.gbRecipientEmail.Text = "Message to..."
        '
        'btnManageContacts
        '
        Me.btnManageContacts.Location = New System.Drawing.Point(140, 105)
        Me.btnManageContacts.Name = "btnManageContacts"
        Me.btnManageContacts.Size = New System.Drawing.Size(57, 23)
        Me.btnManageContacts.TabIndex = 9
        Me.btnManageContacts.Text = "Manage"
        Me.btnManageContacts.UseVisualStyleBackColor = True
        '
        'txtEmailThisAddress
        '
        Me.txtEmailThisAddress.Location = New System.Drawing.Point(102, 84)
        Me.txtEmailThisAddress.Name = "txtEmailThisAddress"
        Me.txtEmailThisAddress.Size = New System.Drawing.Size(229, 20)
        Me.txtEmailThisAddress.TabIndex = 7
        '
        'rbEmailThisAddress
        '
        Me.rbEmailThisAddress.AutoSize = True
        Me.rbEmailThisAddress.Location = New System.Drawing.Point(8, 85)
        Me.rbEmailThisAddress.Name = "rbEmailThisAddress"
        Me.rbEmailThisAddress.Size = New System.Drawing.Size(88, 17)
        Me.rbEmailThisAddress.TabIndex = 6
        Me.rbEmailThisAddress.TabStop = True
        Me.rbEmailThisAddress.Text = "This address:"
        Me.rbEmailThisAddress.UseVisualStyleBackColor = True
        '
        'nudDocRef
        '
        Me.nudDocRef.Location = New System.Drawing.Point(233, 62)
        Me.nudDocRef.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.nudDocRef.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudDocRef.Name = "nudDocRef"
        Me.nudDocRef.Size = New System.Drawing.Size(40, 20)
        Me.nudDocRef.TabIndex = 5
        Me.nudDocRef.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbEmailFromProactisDocRef
        '
        Me.rbEmailFromProactisDocRef.AutoSize = True
        Me.rbEmailFromProactisDocRef.Location = New System.Drawing.Point(8, 62)
        Me.rbEmailFromProactisDocRef.Name = "rbEmailFromProactisDocRef"
        Me.rbEmailFromProactisDocRef.Size = New System.Drawing.Size(212, 17)
        Me.rbEmailFromProactisDocRef.TabIndex = 4
        Me.rbEmailFromProactisDocRef.TabStop = True
        Me.rbEmailFromProactisDocRef.Text = "Email from Proactis document reference"
        Me.rbEmailFromProactisDocRef.UseVisualStyleBackColor = True
        '
        'rbEmailFromProactisAccount
        '
        Me.rbEmailFromProactisAccount.AutoSize = True
        Me.rbEmailFromProactisAccount.Location = New System.Drawing.Point(171, 16)
        Me.rbEmailFromProactisAccount.Name = "rbEmailFromProactisAccount"
        Me.rbEmailFromProactisAccount.Size = New System.Drawing.Size(115, 17)
        Me.rbEmailFromProactisAccount.TabIndex = 1
        Me.rbEmailFromProactisAccount.TabStop = True
        Me.rbEmailFromProactisAccount.Text = "Email from account"
        Me.rbEmailFromProactisAccount.UseVisualStyleBackColor = True
        '
        'chkOneMailForAccount
        '
        Me.chkOneMailForAccount.AutoSize = True
        Me.chkOneMailForAccount.Location = New System.Drawing.Point(227, 109)
        Me.chkOneMailForAccount.Name = "chkOneMailForAccount"
        Me.chkOneMailForAccount.Size = New System.Drawing.Size(135, 17)
        Me.chkOneMailForAccount.TabIndex = 10
        Me.chkOneMailForAccount.Text = "Combine into one email"
        Me.chkOneMailForAccount.UseVisualStyleBackColor = True
        '
        'nudAccRef
        '
        Me.nudAccRef.Location = New System.Drawing.Point(233, 39)
        Me.nudAccRef.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.nudAccRef.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAccRef.Name = "nudAccRef"
        Me.nudAccRef.Size = New System.Drawing.Size(40, 20)
        Me.nudAccRef.TabIndex = 3
        Me.nudAccRef.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbEmailFromProactisAccRef
        '
        Me.rbEmailFromProactisAccRef.AutoSize = True
        Me.rbEmailFromProactisAccRef.Location = New System.Drawing.Point(8, 39)
        Me.rbEmailFromProactisAccRef.Name = "rbEmailFromProactisAccRef"
        Me.rbEmailFromProactisAccRef.Size = New System.Drawing.Size(204, 17)
        Me.rbEmailFromProactisAccRef.TabIndex = 2
        Me.rbEmailFromProactisAccRef.TabStop = True
        Me.rbEmailFromProactisAccRef.Text = "Email from Proactis account reference"
        Me.rbEmailFromProactisAccRef.UseVisualStyleBackColor = True
        '
        'rbMultipleContacts
        '
        Me.rbMultipleContacts.AutoSize = True
        Me.rbMultipleContacts.Location = New System.Drawing.Point(8, 108)
        Me.rbMultipleContacts.Name = "rbMultipleContacts"
        Me.rbMultipleContacts.Size = New System.Drawing.Size(126, 17)
        Me.rbMultipleContacts.TabIndex = 8
        Me.rbMultipleContacts.TabStop = True
        Me.rbMultipleContacts.Text = "Use multiple contacts"
        Me.rbMultipleContacts.UseVisualStyleBackColor = True
        '
        'rbEmailFromDreamAccount
        '
        Me.rbEmailFromDreamAccount.AutoSize = True
        Me.rbEmailFromDreamAccount.Checked = True
        Me.rbEmailFromDreamAccount.Location = New System.Drawing.Point(8, 16)
        Me.rbEmailFromDreamAccount.Name = "rbEmailFromDreamAccount"
        Me.rbEmailFromDreamAccount.Size = New System.Drawing.Size(115, 17)
        Me.rbEmailFromDreamAccount.TabIndex = 0
        Me.rbEmailFromDreamAccount.TabStop = True
        Me.rbEmailFromDreamAccount.Text = "Email from account"
        Me.rbEmailFromDreamAccount.UseVisualStyleBackColor = True
        '
        'dtpDelyDate
        '
        Me.dtpDelyDate.Location = New System.Drawing.Point(150, 235)
        Me.dtpDelyDate.Name = "dtpDelyDate"
        Me.dtpDelyDate.Size = New System.Drawing.Size(185, 20)
        Me.dtpDelyDate.TabIndex = 17
        '
        'lblDelyDate
        '
        Me.lblDelyDate.AutoSize = True
        Me.lblDelyDate.Location = New System.Drawing.Point(66, 238)
        Me.lblDelyDate.Name = "lblDelyDate"
        Me.lblDelyDate.Size = New System.Drawing.Size(69, 13)
        Me.lblDelyDate.TabIndex = 16
        Me.lblDelyDate.Text = "Delivery date"
        '
        'chkShowACinAccountCombos
        '
        Me.chkShowACinAccountCombos.AutoSize = True
        Me.chkShowACinAccountCombos.Location = New System.Drawing.Point(25, 151)
        Me.chkShowACinAccountCombos.Name = "chkShowACinAccountCombos"
        Me.chkShowACinAccountCombos.Size = New System.Drawing.Size(198, 17)
        Me.chkShowACinAccountCombos.TabIndex = 18
        Me.chkShowACinAccountCombos.Text = "Show A/C no in account dropdowns"
        Me.chkShowACinAccountCombos.UseVisualStyleBackColor = True
        '
        'chkGenericItem
        '
        Me.chkGenericItem.AutoSize = True
        Me.chkGenericItem.Location = New System.Drawing.Point(140, 292)
        Me.chkGenericItem.Name = "chkGenericItem"
        Me.chkGenericItem.Size = New System.Drawing.Size(85, 17)
        Me.chkGenericItem.TabIndex = 22
        Me.chkGenericItem.Text = "Generic item"
        Me.chkGenericItem.UseVisualStyleBackColor = True
        '
        'chkCarriageItem
        '
        Me.chkCarriageItem.AutoSize = True
        Me.chkCarriageItem.Location = New System.Drawing.Point(140, 315)
        Me.chkCarriageItem.Name = "chkCarriageItem"
        Me.chkCarriageItem.Size = New System.Drawing.Size(87, 17)
        Me.chkCarriageItem.TabIndex = 23
        Me.chkCarriageItem.Text = "Carriage item"
        Me.chkCarriageItem.UseVisualStyleBackColor = True
        '
        'chkSA
        '
        Me.chkSA.AutoSize = True
        Me.chkSA.Location = New System.Drawing.Point(29, 338)
        Me.chkSA.Name = "chkSA"
        Me.chkSA.Size = New System.Drawing.Size(74, 17)
        Me.chkSA.TabIndex = 21
        Me.chkSA.Text = "Sales item"
        Me.chkSA.UseVisualStyleBackColor = True
        '
        'chkST
        '
        Me.chkST.AutoSize = True
        Me.chkST.Location = New System.Drawing.Point(29, 315)
        Me.chkST.Name = "chkST"
        Me.chkST.Size = New System.Drawing.Size(76, 17)
        Me.chkST.TabIndex = 20
        Me.chkST.Text = "Stock item"
        Me.chkST.UseVisualStyleBackColor = True
        '
        'chkPU
        '
        Me.chkPU.AutoSize = True
        Me.chkPU.Location = New System.Drawing.Point(29, 292)
        Me.chkPU.Name = "chkPU"
        Me.chkPU.Size = New System.Drawing.Size(93, 17)
        Me.chkPU.TabIndex = 19
        Me.chkPU.Text = "Purchase item"
        Me.chkPU.UseVisualStyleBackColor = True
        '
        'frmDummy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 421)
        Me.Controls.Add(Me.chkGenericItem)
        Me.Controls.Add(Me.chkCarriageItem)
        Me.Controls.Add(Me.chkSA)
        Me.Controls.Add(Me.chkST)
        Me.Controls.Add(Me.chkPU)
        Me.Controls.Add(Me.chkShowACinAccountCombos)
        Me.Controls.Add(Me.dtpDelyDate)
        Me.Controls.Add(Me.lblDelyDate)
        Me.Controls.Add(Me.gbRecipientEmail)
        Me.Controls.Add(Me.txtItemPrice)
        Me.Controls.Add(Me.txtItemQuantity)
        Me.Controls.Add(Me.lblItemPrice)
        Me.Controls.Add(Me.lblItemQuantity)
        Me.Controls.Add(Me.btnItemAddItem)
        Me.Controls.Add(Me.cboItemItemID)
        Me.Controls.Add(Me.lblItemItemID)
        Me.Name = "frmDummy"
        Me.Text = "frmDummy"
        Me.gbRecipientEmail.ResumeLayout(False)
        Me.gbRecipientEmail.PerformLayout()
        CType(Me.nudDocRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAccRef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtItemPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtItemQuantity As System.Windows.Forms.TextBox
    Friend WithEvents lblItemPrice As System.Windows.Forms.Label
    Friend WithEvents lblItemQuantity As System.Windows.Forms.Label
    Friend WithEvents btnItemAddItem As System.Windows.Forms.Button
    Friend WithEvents cboItemItemID As System.Windows.Forms.ComboBox
    Friend WithEvents lblItemItemID As System.Windows.Forms.Label
    Friend WithEvents gbRecipientEmail As GroupBox
    Friend WithEvents btnManageContacts As Button
    Friend WithEvents txtEmailThisAddress As TextBox
    Friend WithEvents rbEmailThisAddress As RadioButton
    Friend WithEvents nudDocRef As NumericUpDown
    Friend WithEvents rbEmailFromProactisDocRef As RadioButton
    Friend WithEvents rbEmailFromProactisAccount As RadioButton
    Friend WithEvents chkOneMailForAccount As CheckBox
    Friend WithEvents nudAccRef As NumericUpDown
    Friend WithEvents rbEmailFromProactisAccRef As RadioButton
    Friend WithEvents rbMultipleContacts As RadioButton
    Friend WithEvents rbEmailFromDreamAccount As RadioButton
    Friend WithEvents dtpDelyDate As DateTimePicker
    Friend WithEvents lblDelyDate As Label
    Friend WithEvents chkShowACinAccountCombos As CheckBox
    Friend WithEvents chkGenericItem As CheckBox
    Friend WithEvents chkCarriageItem As CheckBox
    Friend WithEvents chkSA As CheckBox
    Friend WithEvents chkST As CheckBox
    Friend WithEvents chkPU As CheckBox
End Class
