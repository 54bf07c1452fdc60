' Provides a reusable base window with an optional banner and comment strip along the top, logo
' images, and a row of Comment, Help, Action, OK and Cancel buttons along the bottom. Callers set
' the properties before the form is shown. The Load handler then copies the stored caption,
' comment, logo, banner and button settings onto the controls, while the button visibility, text
' and width setters also update their controls at once. MasterWorkFormSize fixes a minimum width
' and height that ResizeMasterForm enforces on load and on every resize, placing the bottom
' controls relative to the form's edges. OK and Cancel close the form with a matching
' DialogResult, Action only raises TakeActionNow, and Help opens WebHelpURL.
Option Strict On

Public Class frmMasterWorkForm


    ''' <summary>
    ''' True from the Load handler until FormClosing runs; read through IsLoaded.
    ''' </summary>
    Private mblnIsLoaded As Boolean
    'Default editing properties of the Form
    Private mstrFormCaption As String = ""
    Private mstrFormComment As String = ""
    Private mblnMelvizaLogoVisible As Boolean = False
    Private mblnMELRETIXLogoVisible As Boolean = False
    Private mblnFenbeNixLogoVisible As Boolean = False
    Private mblnTopBitsVisible As Boolean = False
    ''' <summary>
    ''' Banner height in pixels; the comment panel is drawn 10 pixels shorter, so the default 44
    ''' gives a 34-pixel panel.
    ''' </summary>
    Private mintTopBitsHeight As Integer = 44

    Private mblnCommentsButtonAlwaysHidden As Boolean
    Private mintMasterWorkFormSize As sseMasterWorkFormSize
    ''' <summary>
    ''' Written only by the MasterWorkFormSize setter; until it is set both stay 0, so
    ''' ResizeMasterForm never enlarges the form.
    ''' </summary>
    Private mintMinWidth As Integer
    Private mintMinHeight As Integer
    Private mstrWebHelpURL As String

    ''' <summary>
    ''' Holds only the last value given to CommentButtonVisible; the Load handler picks the button's
    ''' starting visibility from TopBitsVisible and CommentsButtonAlwaysHidden instead.
    ''' </summary>
    Private mblnCommentButtonVisible As Boolean = False
    Private mblnHelpButtonVisible As Boolean = False
    Private mblnActionButtonVisible As Boolean = False
    Private mblnActionButtonDoubleWidth As Boolean = False

    Private mblnOKButtonDoubleWidth As Boolean
    Private mblnOKButtonVisible As Boolean = False
    Private mblnCancelButtonVisible As Boolean = True

    'Button Text Defaults
    Private mstrHelpButtonText As String = "&Help"
    Private mstrCommentButtonText As String = "C&omment"
    Private mstrActionButtonText As String = "&Action"
    Private mstrOKButtonText As String = "&OK"
    Private mstrCancelButtonText As String = "&Cancel"

    ''' <summary>
    ''' Base width for the Action and OK buttons; the DoubleWidth properties set either button to 60
    ''' or 120 pixels.
    ''' </summary>
    Private ReadOnly mintButtonwidth As Integer = 60



    ''' <summary>
    ''' Applies settings stored before the form is shown, so later changes to FormCaption,
    ''' FormComment, the logo flags or the TopBits values have no visible effect (FormComment needs
    ''' RefreshFormComment).
    ''' </summary>
    Private Sub frmMasterWorkForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        mblnIsLoaded = True

        'Set the form caption
        Me.Text = mstrFormCaption

        'Set the form comment
        lblComment.Text = mstrFormComment


        'Initialise the visibility of the logos
        picMelviza.Visible = MelvizaLogoVisible
        picMELRETIX.Visible = MELRETIXLogoVisible
        picFenbeNix.Visible = FenbeNixLogoVisible

        'Initialise the Top Bits
        picBanner.Visible = TopBitsVisible
        picBanner.Height = TopBitsHeight
        flpComment.Visible = TopBitsVisible
        lblComment.Visible = TopBitsVisible
        ' The comment panel sits inside the banner with 10 pixels to spare; for example, a
        ' TopBitsHeight of 60 gives a 50-pixel panel.
        flpComment.Height = TopBitsHeight - 10

        'Button Visiblities
        'btnComment is visible by default until TopBits are opened
        btnComment.Visible = Not TopBitsVisible
        'Comment can be hidden permanently
        If CommentsButtonAlwaysHidden Then btnComment.Visible = False

        ' Re-applies visibility values whose setters may have run before the controls were shown.
        btnOK.Visible = OKButtonVisible
        btnCancel.Visible = CancelButtonVisible
        btnAction.Visible = ActionButtonVisible
        btnHelp.Visible = HelpButtonVisible

        'Button text
        btnComment.Text = CommentButtonText
        btnOK.Text = OKButtonText
        btnCancel.Text = CancelButtonText
        btnAction.Text = ActionButtonText
        btnHelp.Text = HelpButtonText

        'Size the Form
        ResizeMasterForm()


    End Sub

    ''' <summary>
    ''' Clears the loaded flag as soon as closing begins, so IsLoaded is False from this point on.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mblnIsLoaded = False
    End Sub

    Private Sub frmMasterWorkForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ResizeMasterForm()

    End Sub

    ''' <summary>
    ''' With blnForceSize the form is set to exactly the minimum size; otherwise it only grows to
    ''' it, so wfsSmall on a 600 by 600 form gives 710 by 600. The banner and comment panel then
    ''' span the width. The logos, button row and divider line are placed from the bottom and right
    ''' edges: at 710 by 600 the logos sit at top 520, the buttons at 525, and the line at 515 with
    ''' width 675.
    ''' </summary>
    Public Sub ResizeMasterForm(Optional blnForceSize As Boolean = False)

        If blnForceSize Then
            Me.Width = mintMinWidth
            Me.Height = mintMinHeight
        Else
            ' Changing Width or Height here raises Resize, which calls this method again; that
            ' pass finds the size already at the minimum and only repeats the layout.
            If Me.Width < mintMinWidth Then Me.Width = mintMinWidth
            If Me.Height < mintMinHeight Then Me.Height = mintMinHeight
        End If

        picBanner.Width = Me.Width
        flpComment.Width = Me.Width - 25

        picMelviza.Top = Me.Height - 80
        picMELRETIX.Top = Me.Height - 80
        picFenbeNix.Top = Me.Height - 80

        flpButtons.Top = Me.Height - 75
        ' Right-aligns the button row with a 25-pixel margin, using the panel's width at the time
        ' of the call, so the row is realigned only on the next resize or ResizeMasterForm call.
        flpButtons.Left = Me.Width - (flpButtons.Width + 25)

        lblLine.Left = 10
        lblLine.Width = Me.Width - 35
        lblLine.Top = flpButtons.Top - 10

    End Sub

    ''' <summary>
    ''' Pushes FormComment onto the label after the form has loaded, because the FormComment setter
    ''' only stores the text.
    ''' </summary>
    Public Sub RefreshFormComment()

        lblComment.Text = mstrFormComment

    End Sub

    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click
        ' Shows whatever the comment label currently holds, which is the last text copied by Load
        ' or RefreshFormComment.
        Dim strMessage As String = lblComment.Text
        Dim strFormTitle As String = "Comments for this screen/tab"
        MessageBox.Show(strMessage, strFormTitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Me.ShowWebHelp()
    End Sub

    ''' <summary>
    ''' Raised with no arguments when Action is clicked; the form neither closes nor changes
    ''' DialogResult, so the handler decides what follows.
    ''' </summary>
    Public Event TakeActionNow()


    Private Sub btnAction_Click(sender As Object, e As EventArgs) Handles btnAction.Click

        RaiseEvent TakeActionNow()

    End Sub

    Public ReadOnly Property IsLoaded As Boolean
        Get
            Return mblnIsLoaded
        End Get
    End Property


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
    ''' Changes the button immediately and, if set after loading, overrides the visibility Load
    ''' chose; if set before loading, Load replaces it.
    ''' </summary>
    Public Property CommentButtonVisible As Boolean
        Get
            Return mblnCommentButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnCommentButtonVisible = value
            btnComment.Visible = mblnCommentButtonVisible
        End Set
    End Property

    Public Property HelpButtonVisible As Boolean
        Get
            Return mblnHelpButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnHelpButtonVisible = value
            btnHelp.Visible = mblnHelpButtonVisible
        End Set
    End Property

    Public Property ActionButtonVisible As Boolean
        Get
            Return mblnActionButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnActionButtonVisible = value
            btnAction.Visible = mblnActionButtonVisible
        End Set
    End Property

    Public Property ActionButtonDoubleWidth As Boolean
        Get
            Return mblnActionButtonDoubleWidth
        End Get
        Set(ByVal Value As Boolean)
            mblnActionButtonDoubleWidth = value
            ' Switches the button between 60 and 120 pixels; the button row keeps its old position
            ' until the next layout pass.
            btnAction.Width = If(value, mintButtonwidth * 2, mintButtonwidth)
        End Set
        End Property

    Public Property OKButtonDoubleWidth As Boolean
        Get
            Return mblnOKButtonDoubleWidth
        End Get
        Set(ByVal Value As Boolean)
            mblnOKButtonDoubleWidth = value
            btnOK.Width = If(value, mintButtonwidth * 2, mintButtonwidth)
        End Set
        End Property

    Public Property OKButtonVisible As Boolean
        Get
            Return mblnOKButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnOKButtonVisible = value
            btnOK.Visible = mblnOKButtonVisible
        End Set
    End Property

    Public Property CancelButtonVisible As Boolean
        Get
            Return mblnCancelButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnCancelButtonVisible = value
            btnCancel.Visible = mblnCancelButtonVisible
        End Set
    End Property

    Public Property CommentButtonText As String
        Get
            Return mstrCommentButtonText
        End Get
        Set(ByVal Value As String)
            mstrCommentButtonText = value
            btnComment.Text = mstrCommentButtonText
        End Set
    End Property

    Public Property HelpButtonText As String
        Get
            Return mstrHelpButtonText
        End Get
        Set(ByVal Value As String)
            mstrHelpButtonText = value
            btnHelp.Text = mstrHelpButtonText
        End Set
    End Property

    Public Property ActionButtonText As String
        Get
            Return mstrActionButtonText
        End Get
        Set(ByVal Value As String)
            mstrActionButtonText = value
            btnAction.Text = mstrActionButtonText
        End Set
    End Property

    Public Property OKButtonText As String
        Get
            Return mstrOKButtonText
        End Get
        Set(ByVal Value As String)
            mstrOKButtonText = value
            btnOK.Text = mstrOKButtonText
        End Set
    End Property

    Public Property CancelButtonText As String
        Get
            Return mstrCancelButtonText
        End Get
        Set(ByVal Value As String)
            mstrCancelButtonText = value
            btnCancel.Text = mstrCancelButtonText
        End Set
    End Property


    ''' <summary>
    ''' Besides storing the choice, maps each listed size to a minimum width and height read by
    ''' ResizeMasterForm; a value not listed leaves the previous minimums in place. The new minimum
    ''' takes effect at the next Load, resize or ResizeMasterForm call, not here.
    ''' </summary>
    Public Property MasterWorkFormSize As sseMasterWorkFormSize
        Get
            Return mintMasterWorkFormSize
        End Get
        Set(value As sseMasterWorkFormSize)
            mintMasterWorkFormSize = value
            Select Case value

                Case sseMasterWorkFormSize.wfsLarge
                    mintMinWidth = 1000
                    mintMinHeight = 775
                Case sseMasterWorkFormSize.wfsMedium
                    mintMinWidth = 840
                    mintMinHeight = 650
                Case sseMasterWorkFormSize.wfsSmall
                    mintMinWidth = 710
                    mintMinHeight = 540
                Case sseMasterWorkFormSize.wfsFenbeNix
                    mintMinWidth = 972
                    mintMinHeight = 684
                Case sseMasterWorkFormSize.wfsFenbeNixWide
                    mintMinWidth = 1040
                    mintMinHeight = 684
                Case sseMasterWorkFormSize.wfsFenbeNixWider
                    mintMinWidth = 1180
                    mintMinHeight = 684
                Case sseMasterWorkFormSize.wfsFenbeNixVeryWide
                    mintMinWidth = 1260
                    mintMinHeight = 684
                Case sseMasterWorkFormSize.wfsFenbeNixWideAndTall
                    mintMinWidth = 1024
                    mintMinHeight = 784
            End Select

        End Set
    End Property

    Public Property WebHelpURL As String
        Get
            Return mstrWebHelpURL
        End Get
        Set(ByVal Value As String)
            mstrWebHelpURL = value
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' DialogResult is set before Close so a caller using ShowDialog receives OK; any exception
        ' from Close is discarded, unlike in the Cancel handler.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Try
            Me.Close()
        Catch ex As Exception
            'Ignore error
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' These four methods change only Enabled and leave the stored visibility and text untouched.
    ''' </summary>
    Public Sub EnableOKButton()
        btnOK.Enabled = True
    End Sub
    Public Sub DisableOKButton()
        btnOK.Enabled = False
    End Sub
    Public Sub EnableActionButton()
        btnAction.Enabled = True
    End Sub
    Public Sub DisableActionButton()
        btnAction.Enabled = False
    End Sub
    Public Sub ShowWebHelp()
        ' An unset URL compares equal to an empty string under Visual Basic string comparison, so
        ' nothing happens; otherwise the string is passed to Process.Start as it is.
        If mstrWebHelpURL <> "" Then System.Diagnostics.Process.Start(mstrWebHelpURL)
    End Sub
End Class
