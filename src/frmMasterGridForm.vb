''' <summary>
''' A base window for grid screens that lays out a banner, a comment area, three logos and a
''' right-aligned button row, all set through properties before it is shown. Load copies the stored
''' settings onto the controls and then calls ResizeMasterForm, which places everything at fixed
''' offsets from the form's current size; every Resize repeats that placement. Add and Edit only
''' raise events for the owning code to handle, while OK and Cancel set DialogResult and close the
''' window. Button visibility and text setters also update their control at once, but caption,
''' comment, logo and top-area settings only take effect at Load.
''' </summary>
Public Class frmMasterGridForm

#Region "Private Declarations"

    'Form properties
    Private mstrFormCaption As String = ""
    Private mstrFormComment As String = ""
    Private mblnMelvizaLogoVisible As Boolean = False
    Private mblnMELRETIXLogoVisible As Boolean = False
    Private mblnFenbeNixLogoVisible As Boolean = False
    Private mblnTopBitsVisible As Boolean = False
    ''' <summary>
    ''' Drives two heights at Load: the banner gets this value and the comment panel 10 less, so the
    ''' default 60 gives 60 and 50.
    ''' </summary>
    Private mintTopBitsHeight As Integer = 60

    'Allows comments stuff always to be hidden
    Private mblnCommentsButtonAlwaysHidden As Boolean

    Private ReadOnly mintMasterWorkFormSize As sseMasterWorkFormSize
    Private ReadOnly mintMinWidth As Integer
    Private ReadOnly mintMinHeight As Integer

    'Buttons
    Private mstrWebHelpURL As String
    Private mblnHelpButtonVisible As Boolean = False
    Private mblnCommentButtonVisible As Boolean = False
    Private mblnAddButtonVisible As Boolean = False
    Private mblnEditButtonVisible As Boolean = False
    Private mblnOKButtonVisible As Boolean = False
    ''' <summary>
    ''' Only Cancel starts visible, so a window that sets nothing shows just a Cancel button.
    ''' </summary>
    Private mblnCancelButtonVisible As Boolean = True
    ''' <summary>
    ''' The ampersand marks the access-key letter, so "&amp;Help" shows as Help with H reachable by
    ''' Alt+H.
    ''' </summary>
    Private mstrHelpButtonText As String = "&Help"
    Private mstrCommentButtonText As String = "C&omment"
    Private mstrAddButtonText As String = "&Add"
    Private mstrEditButtonText As String = "&Edit"
    Private mstrOKButtonText As String = "&OK"
    Private mstrCancelButtonText As String = "&Cancel"

    'Events
    Public Event TakeAddActionNow()
    ''' <summary>
    ''' Raised with no arguments, so handlers must read whatever state they need from the form or
    ''' grid themselves.
    ''' </summary>
    Public Event TakeEditActionNow()

#End Region

#Region "Form Events"
    
    ''' <summary>
    ''' Order matters here: btnComment visibility is first derived from TopBitsVisible and then
    ''' CommentsButtonAlwaysHidden may force it off; the stored CommentButtonVisible value is not
    ''' consulted, so this overrides it.
    ''' </summary>
    Private Sub frmMasterGridForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = mstrFormCaption
        Me.lblComment.Text = mstrFormComment
        Me.picMelviza.Visible = Me.MelvizaLogoVisible
        Me.picMELRETIX.Visible = Me.MELRETIXLogoVisible
        Me.picFenbeNix.Visible = Me.FenbeNixLogoVisible
        Me.picBanner.Visible = Me.TopBitsVisible
        Me.picBanner.Height = Me.TopBitsHeight
        Me.flpComment.Visible = Me.TopBitsVisible
        Me.lblComment.Visible = Me.TopBitsVisible
        ' With the default TopBitsHeight of 60 the comment panel becomes 50 high, leaving a 10
        ' pixel margin under the banner.
        Me.flpComment.Height = Me.TopBitsHeight - 10
        ' The comment button shows only when the top area is hidden, because the comment text is
        ' then not on screen and the button is the way to read it.
        Me.btnComment.Visible = Not Me.TopBitsVisible

        ' Checked after the line above so it wins whatever TopBitsVisible says.
        If Me.CommentsButtonAlwaysHidden = True Then
            Me.btnComment.Visible = False
        End If

        Me.btnOK.Visible = Me.OKButtonVisible
        Me.btnCancel.Visible = Me.CancelButtonVisible
        Me.btnAdd.Visible = Me.AddButtonVisible
        Me.btnEdit.Visible = Me.EditButtonVisible
        Me.btnHelp.Visible = Me.HelpButtonVisible

        Me.btnComment.Text = Me.CommentButtonText
        Me.btnOK.Text = Me.OKButtonText
        Me.btnCancel.Text = Me.CancelButtonText
        Me.btnAdd.Text = Me.AddButtonText
        Me.btnEdit.Text = Me.EditButtonText
        Me.btnHelp.Text = Me.HelpButtonText

        ' None of the assignments above move anything, so the layout is computed once here against
        ' the size the form has at load.
        ResizeMasterForm()

    End Sub

    Private Sub frmMasterGridForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ResizeMasterForm()

    End Sub

    ''' <summary>
    ''' Positions are taken from Me.Width and Me.Height, the outer size including borders, with
    ''' fixed pixel offsets. For a 600 by 400 form: banner 600 wide, comment panel 576 wide, logos
    ''' at top 320, button panel at top 325, line at left 10, 565 wide, top 315.
    ''' </summary>
    Private Sub ResizeMasterForm()

        'Banner piece size
        picBanner.Width = Me.Width        

        'Resize comment banner on top right
        flpComment.Width = Me.Width - 24

        'Move logo on lower left
        picMelviza.Top = Me.Height - 80

        'Move MELRETIX logo on lower left
        picMELRETIX.Top = Me.Height - 80

        'Move FenbeNix logo on lower left
        picFenbeNix.Top = Me.Height - 80

        'Move buttons on lower right (top has line and buttons hang from below it
        flpButtons.Top = Me.Height - 75
        ' Right-aligns the button panel 25 pixels from the edge using its width at the moment of
        ' the call; with a 300 wide panel on a 600 wide form its left becomes 275.
        flpButtons.Left = Me.Width - (flpButtons.Width + 25)

        'Line position
        lblLine.Left = 10
        lblLine.Width = Me.Width - 35
        ' Keeps the separator 10 pixels above the buttons, which also puts it 5 pixels above the
        ' logos.
        lblLine.Top = flpButtons.Top - 10

    End Sub

    Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click

        ' Reads the label rather than FormComment, so it shows whatever Load put there even while
        ' the label itself is hidden.
        MessageBox.Show(lblComment.Text, "Comments for this screen/tab", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' Goes through ShowWebHelp, which does nothing when no URL has been set.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        'Call WebHelp
        ShowWebHelp()

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' If no owner has attached a handler, the click has no effect.
        RaiseEvent TakeAddActionNow()

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        RaiseEvent TakeEditActionNow()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Setting DialogResult lets a caller of ShowDialog read which button closed the window;
        ' Close also ends a window shown modelessly.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' These enable and disable helpers only change Enabled and leave visibility alone, so a hidden
    ''' button stays hidden when enabled.
    ''' </summary>
    Public Sub EnableOKButton()

        'Enable OK button
        btnOK.Enabled = True

    End Sub

    Public Sub DisableOKButton()

        'Disable OK button
        btnOK.Enabled = False

    End Sub

    Public Sub EnableAddButton()

        'Enable Add button
        btnAdd.Enabled = True

    End Sub

    Public Sub DisableAddButton()

        'Disable Add button
        btnAdd.Enabled = False

    End Sub

    Public Sub EnableEditButton()

        'Enable Edit button
        btnEdit.Enabled = True

    End Sub

    Public Sub DisableEditButton()

        'Disable Edit button
        btnEdit.Enabled = False

    End Sub

    ''' <summary>
    ''' In Visual Basic a Nothing string compares equal to "", so an unset URL also skips the call.
    ''' Otherwise the string goes to Process.Start unchanged, which hands it to the shell's default
    ''' handler.
    ''' </summary>
    Public Sub ShowWebHelp()

        If Me.mstrWebHelpURL <> "" Then
            System.Diagnostics.Process.Start(mstrWebHelpURL)
        End If

    End Sub


#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Applied to Me.Text only at Load; setting it after the window has loaded does not change the
    ''' title bar.
    ''' </summary>
    Public Property FormCaption() As String
        Get
            Return mstrFormCaption
        End Get
        Set(ByVal value As String)
            mstrFormCaption = value
        End Set
    End Property

    Public Property FormComment() As String
        Get
            Return mstrFormComment
        End Get
        Set(ByVal value As String)
            mstrFormComment = value
        End Set
    End Property

    ''' <summary>
    ''' The three logo flags are read only at Load and have no effect when changed afterwards.
    ''' </summary>
    Public Property MelvizaLogoVisible() As Boolean
        Get
            Return mblnMelvizaLogoVisible
        End Get
        Set(ByVal value As Boolean)
            mblnMelvizaLogoVisible = value
        End Set
    End Property

    Public Property MELRETIXLogoVisible() As Boolean
        Get
            Return mblnMELRETIXLogoVisible
        End Get
        Set(ByVal value As Boolean)
            mblnMELRETIXLogoVisible = value
        End Set
    End Property

    Public Property FenbeNixLogoVisible() As Boolean
        Get
            Return mblnFenbeNixLogoVisible
        End Get
        Set(ByVal value As Boolean)
            mblnFenbeNixLogoVisible = value
        End Set
    End Property

    ''' <summary>
    ''' One flag shows or hides the banner, comment panel and comment label together, and hides the
    ''' comment button whenever it is set.
    ''' </summary>
    Public Property TopBitsVisible() As Boolean
        Get
            Return mblnTopBitsVisible
        End Get
        Set(ByVal value As Boolean)
            mblnTopBitsVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without any range check; Load uses it directly and subtracts 10 for the comment
    ''' panel.
    ''' </summary>
    Public Property TopBitsHeight() As Integer
        Get
            Return mintTopBitsHeight
        End Get
        Set(ByVal value As Integer)
            mintTopBitsHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Read only at Load, where it overrides the comment button visibility chosen from
    ''' TopBitsVisible.
    ''' </summary>
    Public Property CommentsButtonAlwaysHidden() As Boolean
        Get
            Return mblnCommentsButtonAlwaysHidden
        End Get
        Set(ByVal value As Boolean)
            mblnCommentsButtonAlwaysHidden = value
        End Set
    End Property

    ' Comment button
    Public Property CommentButtonVisible() As Boolean
        Get
            Return mblnCommentButtonVisible
        End Get
        Set(ByVal value As Boolean)
            ' Takes effect on the button at once, but a value set before Load is overwritten when
            ' Load recomputes btnComment.Visible.
            mblnCommentButtonVisible = value
            btnComment.Visible = mblnCommentButtonVisible
        End Set
    End Property

    ' Help button
    Public Property HelpButtonVisible() As Boolean
        Get
            Return mblnHelpButtonVisible
        End Get
        Set(ByVal value As Boolean)
            ' The visibility setters write through to the button immediately, so they work after
            ' Load too, and Load reapplies the stored value for a window configured before
            ' showing.
            mblnHelpButtonVisible = value
            btnHelp.Visible = mblnHelpButtonVisible
        End Set
    End Property

    ' Add button
    Public Property AddButtonVisible() As Boolean
        Get
            Return mblnAddButtonVisible
        End Get
        Set(ByVal value As Boolean)
            mblnAddButtonVisible = value
            btnAdd.Visible = mblnAddButtonVisible
        End Set
    End Property

    ' Edit button
    Public Property EditButtonVisible() As Boolean
        Get
            Return mblnEditButtonVisible
        End Get
        Set(ByVal value As Boolean)
            mblnEditButtonVisible = value
            btnEdit.Visible = mblnEditButtonVisible
        End Set
    End Property

    ' OK button
    Public Property OKButtonVisible() As Boolean
        Get
            Return mblnOKButtonVisible
        End Get
        Set(ByVal value As Boolean)
            mblnOKButtonVisible = value
            btnOK.Visible = mblnOKButtonVisible
        End Set
    End Property

    ' Cancel button
    Public Property CancelButtonVisible() As Boolean
        Get
            Return mblnCancelButtonVisible
        End Get
        Set(ByVal value As Boolean)
            mblnCancelButtonVisible = value
            btnCancel.Visible = mblnCancelButtonVisible
        End Set
    End Property

    ' Comment text
    Public Property CommentButtonText() As String
        Get
            Return mstrCommentButtonText
        End Get
        Set(ByVal value As String)
            ' The text setters follow the same write-through pattern; Load copies each stored text
            ' onto its button again.
            mstrCommentButtonText = value
            btnComment.Text = mstrCommentButtonText
        End Set
    End Property

    ' Help text
    Public Property HelpButtonText() As String
        Get
            Return mstrHelpButtonText
        End Get
        Set(ByVal value As String)
            mstrHelpButtonText = value
            btnHelp.Text = mstrHelpButtonText
        End Set
    End Property

    ' Add text
    Public Property AddButtonText() As String
        Get
            Return mstrAddButtonText
        End Get
        Set(ByVal value As String)
            mstrAddButtonText = value
            btnAdd.Text = mstrAddButtonText
        End Set
    End Property

    ' Edit text
    Public Property EditButtonText() As String
        Get
            Return mstrEditButtonText
        End Get
        Set(ByVal value As String)
            mstrEditButtonText = value
            btnEdit.Text = mstrEditButtonText
        End Set
    End Property

    ' OK text
    Public Property OKButtonText() As String
        Get
            Return mstrOKButtonText
        End Get
        Set(ByVal value As String)
            mstrOKButtonText = value
            btnOK.Text = mstrOKButtonText
        End Set
    End Property

    ' Cancel text
    Public Property CancelButtonText() As String
        Get
            Return mstrCancelButtonText
        End Get
        Set(ByVal value As String)
            mstrCancelButtonText = value
            btnCancel.Text = mstrCancelButtonText
        End Set
    End Property

    Public Property WebHelpURL() As String
        Get
            Return mstrWebHelpURL
        End Get
        Set(ByVal value As String)
            ' Stored as given with no validation; ShowWebHelp passes it straight to Process.Start.
            mstrWebHelpURL = value
        End Set
    End Property

#End Region
End Class
