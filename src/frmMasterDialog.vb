''' <summary>
''' A reusable dialog shell. The caller sets the caption, comment text, logo and banner visibility,
''' and button visibility and captions through properties, then shows the form. Load copies the
''' stored values onto the controls and lays them out, and every resize repeats that layout so the
''' banner, comment panel, logos, button row and divider line follow the form's size. OK and Cancel
''' close the form with the matching DialogResult, Action only raises TakeActionNow for the owner to
''' handle, and Help opens WebHelpURL. Button visibility and text properties also write straight to
''' their controls; caption, logo and banner settings take effect only on Load, and the comment on
''' Load or through RefreshFormComment.
''' </summary>
Public Class frmMasterDialog

    ''' <summary>
    ''' True from Load until FormClosing starts; exposed through IsLoaded.
    ''' </summary>
    Private mblnIsLoaded As Boolean
    Private mstrFormCaption As String = ""
    Private mstrFormComment As String = ""
    Private mblnMelvizaLogoVisible As Boolean = False
    Private mblnMELRETIXLogoVisible As Boolean = False
    Private mblnFenbeNixLogoVisible As Boolean = False
    Private mblnTopBitsVisible As Boolean = False
    ''' <summary>
    ''' Banner height in pixels; Load makes the comment panel 10 pixels shorter, so the default 40
    ''' gives a 30-pixel panel.
    ''' </summary>
    Private mintTopBitsHeight As Integer = 40
    ''' <summary>
    ''' When True, this overrides the banner-based choice in Load and keeps btnComment hidden either
    ''' way.
    ''' </summary>
    Private mblnCommentsButtonAlwaysHidden As Boolean
    Private mstrWebHelpURL As String

    Private mblnCommentButtonVisible As Boolean = False
    Private mblnHelpButtonVisible As Boolean = False
    Private mblnActionButtonVisible As Boolean = False
    Private mblnActionButtonDoubleWidth As Boolean = False
    Private mblnOKButtonDoubleWidth As Boolean
    Private mblnOKButtonVisible As Boolean = False
    Private mblnCancelButtonVisible As Boolean = True

    Private mstrHelpButtonText As String = "&Help"
    Private mstrCommentButtonText As String = "?"
    Private mstrActionButtonText As String = "&Action"
    Private mstrOKButtonText As String = "&OK"
    Private mstrCancelButtonText As String = "&Cancel"
    ''' <summary>
    ''' Base width for OK and Action; the double-width properties set 120 when True and 60 when
    ''' False.
    ''' </summary>
    Private ReadOnly mintButtonwidth As Integer = 60

    ''' <summary>
    ''' Applies all settings stored before the form was shown in one pass. The layout call comes
    ''' last so positions are worked out after visibility and text are set.
    ''' </summary>
    Private Sub frmMasterDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        mblnIsLoaded = True
        Me.Text = mstrFormCaption
        lblComment.Text = mstrFormComment
        Me.picMelviza.Visible = MelvizaLogoVisible
        Me.picMELRETIX.Visible = MELRETIXLogoVisible
        Me.picFenbeNix.Visible = FenbeNixLogoVisible
        Me.picBanner.Visible = TopBitsVisible
        Me.picBanner.Height = TopBitsHeight
        Me.flpComment.Visible = TopBitsVisible
        Me.lblComment.Visible = TopBitsVisible
        Me.flpComment.Height = TopBitsHeight - 10
        ' The banner and the comment button are alternatives: with the banner shown the comment is
        ' read in the label, otherwise the button shows it in a message box. This replaces any
        ' value set earlier through CommentButtonVisible.
        Me.btnComment.Visible = Not TopBitsVisible
        ' Runs after the line above so that it wins whether or not the banner is shown.
        If CommentsButtonAlwaysHidden Then Me.btnComment.Visible = False
        Me.btnOK.Visible = OKButtonVisible
        Me.btnCancel.Visible = CancelButtonVisible
        Me.btnAction.Visible = ActionButtonVisible
        Me.btnHelp.Visible = HelpButtonVisible
        btnComment.Text = CommentButtonText
        Me.btnOK.Text = OKButtonText
        Me.btnCancel.Text = CancelButtonText
        Me.btnAction.Text = ActionButtonText
        Me.btnHelp.Text = HelpButtonText
        ResizeMasterForm()
    End Sub

    ''' <summary>
    ''' Clears the flag as soon as closing starts.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mblnIsLoaded = False
    End Sub

    ''' <summary>
    ''' Keeps controls tied to the bottom and right edges in place as the form changes size.
    ''' </summary>
    Private Sub frmMasterDialog_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMasterForm()
    End Sub

    ''' <summary>
    ''' Positions are offsets from the form's outer size. For a 500x300 form they give banner width
    ''' 500, comment panel width 482, logo tops 220 and button row top 225. With a 200-wide button
    ''' row, its left edge is 275, and the divider is 465 wide at top 215.
    ''' </summary>
    Private Sub ResizeMasterForm()
        Me.picBanner.Width = Me.Width
        Me.flpComment.Width = Me.Width - 18
        Me.picMelviza.Top = Me.Height - 80
        Me.picMELRETIX.Top = Me.Height - 80
        Me.picFenbeNix.Top = Me.Height - 80
        Me.flpButtons.Top = Me.Height - 75
        ' Right-aligns the button row 25 pixels in from the right edge, so its left edge depends
        ' on the row's current width.
        Me.flpButtons.Left = Me.Width - (Me.flpButtons.Width + 25)
        Me.lblLine.Left = 10
        Me.lblLine.Width = Me.Width - 35
        ' The divider sits 10 pixels above the button row, so this must follow the line that sets
        ' flpButtons.Top.
        Me.lblLine.Top = Me.flpButtons.Top - 10
    End Sub

    ''' <summary>
    ''' FormComment only stores the text; on a loaded form, call this after changing it to update
    ''' the label.
    ''' </summary>
    Public Sub RefreshFormComment()
        Me.lblComment.Text = mstrFormComment
    End Sub


    ''' <summary>
    ''' Shows the label's text, so it reflects FormComment as of Load or the last
    ''' RefreshFormComment, even when the banner is hidden.
    ''' </summary>
    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click
        MessageBox.Show(Me.lblComment.Text, "Comments for this screen/tab", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ShowWebHelp()
    End Sub

    ''' <summary>
    ''' Setting DialogResult before Close lets a caller using ShowDialog read OK as the result.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Neither closes the form nor sets DialogResult; the owner's handler decides what the action
    ''' does.
    ''' </summary>
    Private Sub btnAction_Click(sender As Object, e As EventArgs) Handles btnAction.Click
        RaiseEvent TakeActionNow()
    End Sub

    Public Sub FocusOnCancel()
        Me.btnCancel.Focus()
    End Sub

    Public Sub AcceptButtonIsOK()
        Me.AcceptButton = Me.btnOK
    End Sub

    Public Sub EnableOKButton()
        Me.btnOK.Enabled = True
    End Sub

    Public Sub DisableOKButton()
        Me.btnOK.Enabled = False
    End Sub

    Public Sub EnableActionButton()
        Me.btnAction.Enabled = True
    End Sub

    Public Sub DisableActionButton()
        Me.btnAction.Enabled = False
    End Sub

    ''' <summary>
    ''' An unset URL is Nothing, which VB string comparison treats as equal to an empty string, so
    ''' both cases skip the launch. Any other value is passed to Process.Start.
    ''' </summary>
    Public Sub ShowWebHelp()
        If mstrWebHelpURL <> "" Then System.Diagnostics.Process.Start(mstrWebHelpURL)

    End Sub

    ''' <summary>
    ''' Raised only from btnAction_Click; handlers run before the click handler returns.
    ''' </summary>
    Public Event TakeActionNow()

#Region "Designer Properties"
    ''' <summary>
    ''' Tells callers whether Load has run and closing has not yet begun.
    ''' </summary>
    Public ReadOnly Property IsLoaded As Boolean
        Get
            Return mblnIsLoaded
        End Get
    End Property

    ''' <summary>
    ''' Stored only; Load copies it to the title bar, so a change after Load does not show.
    ''' </summary>
    Public Property FormCaption As String
        Get
            Return mstrFormCaption
        End Get
        Set(value As String)
            mstrFormCaption = value
        End Set
    End Property

    Public Property FormComment As String
        Get
            Return mstrFormComment
        End Get
        Set(value As String)
            mstrFormComment = value
        End Set
    End Property

    Public Property MelvizaLogoVisible As Boolean
        Get
            Return mblnMelvizaLogoVisible
        End Get
        Set(value As Boolean)
            mblnMelvizaLogoVisible = value
        End Set
    End Property

    Public Property MELRETIXLogoVisible As Boolean
        Get
            Return mblnMELRETIXLogoVisible
        End Get
        Set(value As Boolean)
            mblnMELRETIXLogoVisible = value
        End Set
    End Property

    Public Property FenbeNixLogoVisible As Boolean
        Get
            Return mblnFenbeNixLogoVisible
        End Get
        Set(value As Boolean)
            mblnFenbeNixLogoVisible = value
        End Set
    End Property

    Public Property TopBitsVisible As Boolean
        Get
            Return mblnTopBitsVisible
        End Get
        Set(value As Boolean)
            mblnTopBitsVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Load uses this for the banner height and, minus 10, for the comment panel height.
    ''' </summary>
    Public Property TopBitsHeight As Integer
        Get
            Return mintTopBitsHeight
        End Get
        Set(value As Integer)
            mintTopBitsHeight = value
        End Set
    End Property

    Public Property CommentsButtonAlwaysHidden As Boolean
        Get
            Return mblnCommentsButtonAlwaysHidden
        End Get
        Set(value As Boolean)
            mblnCommentsButtonAlwaysHidden = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the control at once, but Load resets btnComment from TopBitsVisible and
    ''' CommentsButtonAlwaysHidden, so before showing, those two properties decide.
    ''' </summary>
    Public Property CommentButtonVisible As Boolean
        Get
            Return mblnCommentButtonVisible
        End Get
        Set(value As Boolean)
            mblnCommentButtonVisible = value
            btnComment.Visible = mblnCommentButtonVisible
        End Set
    End Property

    Public Property HelpButtonVisible As Boolean
        Get
            Return mblnHelpButtonVisible
        End Get
        Set(value As Boolean)
            mblnHelpButtonVisible = value
            btnHelp.Visible = mblnHelpButtonVisible
        End Set
    End Property

    Public Property ActionButtonVisible As Boolean
        Get
            Return mblnActionButtonVisible
        End Get
        Set(value As Boolean)
            mblnActionButtonVisible = value
            btnAction.Visible = mblnActionButtonVisible
        End Set
    End Property

    Public Property ActionButtonDoubleWidth As Boolean
        Get
            Return mblnActionButtonDoubleWidth
        End Get
        Set(value As Boolean)
            mblnActionButtonDoubleWidth = value
            ' Resizes the control immediately, unlike the logo and banner settings, which wait for
            ' Load.
            btnAction.Width = If(value, mintButtonwidth * 2, mintButtonwidth)
        End Set
    End Property

    Public Property OKButtonDoubleWidth As Boolean
        Get
            Return mblnOKButtonDoubleWidth
        End Get
        Set(value As Boolean)
            mblnOKButtonDoubleWidth = value
            btnOK.Width = If(value, mintButtonwidth * 2, mintButtonwidth)
        End Set
    End Property

    ''' <summary>
    ''' Also applied to the control at once, and Load sets it again from this stored value.
    ''' </summary>
    Public Property OKButtonVisible As Boolean
        Get
            Return mblnOKButtonVisible
        End Get
        Set(value As Boolean)
            mblnOKButtonVisible = value
            btnOK.Visible = mblnOKButtonVisible
        End Set
    End Property

    Public Property CancelButtonVisible As Boolean
        Get
            Return mblnCancelButtonVisible
        End Get
        Set(value As Boolean)
            mblnCancelButtonVisible = value
            btnCancel.Visible = mblnCancelButtonVisible
        End Set
    End Property

    Public Property CommentButtonText As String
        Get
            Return mstrCommentButtonText
        End Get
        Set(value As String)
            mstrCommentButtonText = value
            btnComment.Text = mstrCommentButtonText
        End Set
    End Property

    Public Property HelpButtonText As String
        Get
            Return mstrHelpButtonText
        End Get
        Set(value As String)
            mstrHelpButtonText = value
            btnHelp.Text = mstrHelpButtonText
        End Set
    End Property

    Public Property ActionButtonText As String
        Get
            Return mstrActionButtonText
        End Get
        Set(value As String)
            mstrActionButtonText = value
            btnAction.Text = mstrActionButtonText
        End Set
    End Property

    Public Property OKButtonText As String
        Get
            Return mstrOKButtonText
        End Get
        Set(value As String)
            mstrOKButtonText = value
            btnOK.Text = mstrOKButtonText
        End Set
    End Property

    Public Property CancelButtonText As String
        Get
            Return mstrCancelButtonText
        End Get
        Set(value As String)
            mstrCancelButtonText = value
            btnCancel.Text = mstrCancelButtonText
        End Set
    End Property

    ''' <summary>
    ''' Read by ShowWebHelp, which runs from the Help button or can be called directly by the owner.
    ''' </summary>
    Public Property WebHelpURL As String
        Get
            Return mstrWebHelpURL
        End Get
        Set(value As String)
            mstrWebHelpURL = value
        End Set
    End Property
#End Region

End Class
