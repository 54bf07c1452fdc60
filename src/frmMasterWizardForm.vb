' A reusable wizard-style dialog: clients configure it through properties, then show it. Load
' copies the stored caption, comment, logo, banner and button settings onto the controls and then
' lays them out. Layout is recomputed from the form's outer Width and Height on load and on every
' resize. Back and Next only raise events for the client to act on, while Finish and Cancel set
' DialogResult and close. Caption, comment, logo and banner settings take effect only if set
' before Load, because their setters just store the value.
Option Strict On

Public Class frmMasterWizardForm

    '
    'Form independent privates and consts
    '
    Private mstrFormCaption As String = ""
    Private mstrFormComment As String = ""
    Private mblnMelvizaLogoVisible As Boolean = False
    Private mblnMELRETIXLogoVisible As Boolean = False
    Private mblnFenbeNixLogoVisible As Boolean = False
    Private mblnTopBitsVisible As Boolean = False
    ''' <summary>
    ''' Height of the banner; the comment panel is drawn 10 pixels shorter, so the default 60 gives
    ''' a 50-pixel panel.
    ''' </summary>
    Private mintTopBitsHeight As Integer = 60
    ''' <summary>
    ''' No initializer, so it starts False and the comment button's visibility is decided by
    ''' TopBitsVisible alone.
    ''' </summary>
    Private mblnCommentsButtonAlwaysHidden As Boolean

    Private ReadOnly mintMasterWorkFormSize As sseMasterWorkFormSize
    Private ReadOnly mintMinWidth As Integer
    Private ReadOnly mintMinHeight As Integer

    '
    'Form dependent privates and consts
    '
    Private mstrWebHelpURL As String

    'Form buttons visibility tracking
    Private mblnHelpButtonVisible As Boolean = False
    ''' <summary>
    ''' Load does not read this field: it sets btnComment's visibility from TopBitsVisible and
    ''' CommentsButtonAlwaysHidden, so a value stored here before Load is overridden then.
    ''' </summary>
    Private mblnCommentButtonVisible As Boolean = False
    Private mblnBackButtonVisible As Boolean = False
    Private mblnNextButtonVisible As Boolean = False
    Private mblnFinishButtonVisible As Boolean = False
    ''' <summary>
    ''' Cancel is the only button shown by default; the comment button also shows unless the banner
    ''' is on or it is forced hidden.
    ''' </summary>
    Private mblnCancelButtonVisible As Boolean = True

    'Form button captions tracking
    Private mstrHelpButtonText As String = "&Help"
    Private mstrCommentButtonText As String = "C&omment"
    Private mstrBackButtonText As String = "<<Back"
    Private mstrNextButtonText As String = "Next>>"
    Private mstrFinishButtonText As String = "&Finish"
    Private mstrCancelButtonText As String = "&Cancel"

    'Form buttons enabled trackers
    Private mblnBackButtonEnabled As Boolean = False
    Private mblnNextButtonEnabled As Boolean = False
    Private mblnFinishButtonEnabled As Boolean = False

    'Event Declarations
    'This event is used by clients to react to when the back button has been clicked
    Public Event TakeActionNowBack()
    'This event is used by clients to react to when the next button has been clicked
    Public Event TakeActionNowNext()

    ''' <summary>
    ''' Runs once before first display, so every store-only property must already hold its final
    ''' value here.
    ''' </summary>
    Private Sub frmMasterWizardForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Initialize the form caption
        Me.Text = mstrFormCaption
        'Initialize the form comments
        lblComment.Text = mstrFormComment

        'Intialize our logo visibilty
        picMelviza.Visible = Me.MelvizaLogoVisible
        picMELRETIX.Visible = Me.MELRETIXLogoVisible
        picFenbeNix.Visible = Me.FenbeNixLogoVisible
        picBanner.Visible = Me.TopBitsVisible
        picBanner.Height = Me.TopBitsHeight
        flpComment.Visible = Me.TopBitsVisible
        lblComment.Visible = Me.TopBitsVisible
        ' The panel is kept 10 pixels shorter than the banner it sits in.
        flpComment.Height = Me.TopBitsHeight - 10
        'If the user wants to show the top bits and the comments then only show them in the topbits panel and not down below the form.
        btnComment.Visible = Not Me.TopBitsVisible
        ' Forced hiding wins over the banner rule above.
        If Me.CommentsButtonAlwaysHidden = True Then
            btnComment.Visible = False
        End If

        'Initialize our buttons to their correct state
        btnFinish.Visible = mblnFinishButtonVisible
        btnCancel.Visible = mblnCancelButtonVisible
        btnBack.Visible = mblnBackButtonVisible
        btnNext.Visible = mblnNextButtonVisible
        btnHelp.Visible = mblnHelpButtonVisible

        'Initalize our Buttons captions
        btnComment.Text = mstrCommentButtonText
        btnFinish.Text = mstrFinishButtonText
        btnCancel.Text = mstrCancelButtonText
        btnBack.Text = mstrBackButtonText
        btnNext.Text = mstrNextButtonText
        btnHelp.Text = mstrHelpButtonText

        'Intialize all the sizes
        ResizeMasterForm()

    End Sub

    Private Sub frmMasterWizardForm_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize

        ResizeMasterForm()

    End Sub

    ''' <summary>
    ''' Example: an 800x600 form puts the logos at Top 520, the button panel at Top 525 and Left 800
    ''' - (panel width + 25), the banner at width 800, the comment panel at 776 and the line at Top
    ''' 515 with width 765.
    ''' </summary>
    Private Sub ResizeMasterForm()

        'Resize the banner
        picBanner.Width = Me.Width
        flpComment.Width = Me.Width - 24

        'Locate in the bottom left corner
        picMelviza.Top = Me.Height - 80
        picMELRETIX.Top = Me.Height - 80
        picFenbeNix.Top = Me.Height - 80

        'Locate in the bottom right corner
        flpButtons.Top = Me.Height - 75
        ' Right-aligned with a 25-pixel margin, so the result follows the panel's current Width.
        flpButtons.Left = Me.Width - (flpButtons.Width + 25)

        'Place the line ontop of the logo and above the buttons
        lblLine.Left = 10
        lblLine.Width = Me.Width - 35
        ' Placed from the button panel's Top, which must be set first: Height - 85, five pixels
        ' above the logos at Height - 80.
        lblLine.Top = flpButtons.Top - 10

    End Sub

    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click

        ' Shows the label's text, which Load fills from FormComment; setting FormComment after
        ' Load does not change what appears here.
        MessageBox.Show(lblComment.Text, "Comments for this screen/tab", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

    Private Sub btnHelp_Click(sender As Object, e As System.EventArgs) Handles btnHelp.Click

        ShowWebHelp()

    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click

        ' The event has no arguments; if no client handles it, clicking Back does nothing.
        RaiseEvent TakeActionNowBack()

    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click

        ' Page changes are left to whichever client handles this event.
        RaiseEvent TakeActionNowNext()

    End Sub

    Private Sub btnFinish_Click(sender As Object, e As EventArgs) Handles btnFinish.Click

        'Set the DialogResult to Ok
        Me.DialogResult = DialogResult.OK
        'Close the form
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        'Set the DialogResult to Cancel
        Me.DialogResult = DialogResult.Cancel
        'Close the form
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sets the control directly without updating mblnFinishButtonEnabled, so FinishButtonEnabled
    ''' returns the last value assigned through that property, not this call's.
    ''' </summary>
    Public Sub EnableFinishButton()

        btnFinish.Enabled = True

    End Sub

    Public Sub DisableFinishButton()

        btnFinish.Enabled = False

    End Sub

    ''' <summary>
    ''' Like the Finish methods, this pair leaves mblnBackButtonEnabled untouched.
    ''' </summary>
    Public Sub EnableBackButton()

        btnBack.Enabled = True

    End Sub

    Public Sub DisableBackButton()

        btnBack.Enabled = False

    End Sub

    ''' <summary>
    ''' Changes btnNext only; NextButtonEnabled keeps its own stored value.
    ''' </summary>
    Public Sub EnableNextButton()

        btnNext.Enabled = True

    End Sub

    Public Sub DisableNextButton()

        btnNext.Enabled = False

    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Store-only: Load copies it to the title bar, so later changes are not shown.
    ''' </summary>
    Public Property FormCaption As String
        Get
            FormCaption = mstrFormCaption
        End Get
        Set(value As String)
            mstrFormCaption = value
        End Set
    End Property

    ''' <summary>
    ''' Store-only: Load copies it to the comment label, which the comment button also displays.
    ''' </summary>
    Public Property FormComment As String
        Get
            FormComment = mstrFormComment
        End Get
        Set(value As String)
            mstrFormComment = value
        End Set
    End Property

    ''' <summary>
    ''' Store-only flags like the logo ones below are read just once, in Load.
    ''' </summary>
    Public Property MelvizaLogoVisible As Boolean
        Get
            MelvizaLogoVisible = mblnMelvizaLogoVisible
        End Get
        Set(value As Boolean)
            mblnMelvizaLogoVisible = value
        End Set
    End Property

    Public Property MELRETIXLogoVisible As Boolean
        Get
            MELRETIXLogoVisible = mblnMELRETIXLogoVisible
        End Get
        Set(value As Boolean)
            mblnMELRETIXLogoVisible = value
        End Set
    End Property

    Public Property FenbeNixLogoVisible As Boolean
        Get
            FenbeNixLogoVisible = mblnFenbeNixLogoVisible
        End Get
        Set(value As Boolean)
            mblnFenbeNixLogoVisible = value
        End Set
    End Property

    Public Property TopBitsVisible As Boolean
        Get
            TopBitsVisible = mblnTopBitsVisible
        End Get
        Set(value As Boolean)
            mblnTopBitsVisible = value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made; Load uses the value for the banner height and the value minus 10 for
    ''' the comment panel.
    ''' </summary>
    Public Property TopBitsHeight As Integer
        Get
            TopBitsHeight = mintTopBitsHeight
        End Get
        Set(value As Integer)
            mintTopBitsHeight = value
        End Set
    End Property

    Public Property CommentsButtonAlwaysHidden As Boolean
        Get
            CommentsButtonAlwaysHidden = mblnCommentsButtonAlwaysHidden
        End Get
        Set(value As Boolean)
            mblnCommentsButtonAlwaysHidden = value
        End Set
    End Property

    ''' <summary>
    ''' This setter and the button setters that follow write the field and the control at once, so
    ''' they take effect immediately both before and after Load; before Load, Load reapplies the
    ''' same value, except for this one, which Load replaces.
    ''' </summary>
    Public Property CommentButtonVisible As Boolean
        Get
            CommentButtonVisible = mblnCommentButtonVisible
        End Get
        Set(value As Boolean)
            mblnCommentButtonVisible = value
            btnComment.Visible = mblnCommentButtonVisible
        End Set
    End Property

    Public Property HelpButtonVisible As Boolean
        Get
            HelpButtonVisible = mblnHelpButtonVisible
        End Get
        Set(value As Boolean)
            mblnHelpButtonVisible = value
            btnHelp.Visible = mblnHelpButtonVisible
        End Set
    End Property

    Public Property BackButtonVisible As Boolean
        Get
            BackButtonVisible = mblnBackButtonVisible
        End Get
        Set(value As Boolean)
            mblnBackButtonVisible = value
            btnBack.Visible = mblnBackButtonVisible
        End Set
    End Property

    Public Property NextButtonVisible As Boolean
        Get
            NextButtonVisible = mblnNextButtonVisible
        End Get
        Set(value As Boolean)
            mblnNextButtonVisible = value
            btnNext.Visible = mblnNextButtonVisible
        End Set
    End Property

    Public Property FinishButtonVisible As Boolean
        Get
            FinishButtonVisible = mblnFinishButtonVisible
        End Get
        Set(value As Boolean)
            mblnFinishButtonVisible = value
            btnFinish.Visible = mblnFinishButtonVisible
        End Set
    End Property

    Public Property CancelButtonVisible As Boolean
        Get
            CancelButtonVisible = mblnCancelButtonVisible
        End Get
        Set(value As Boolean)
            mblnCancelButtonVisible = value
            btnCancel.Visible = mblnCancelButtonVisible
        End Set
    End Property

    ''' <summary>
    ''' Text setters update the button immediately; Load reapplies the stored text, so the defaults
    ''' above are used unless overridden.
    ''' </summary>
    Public Property CommentButtonText As String
        Get
            CommentButtonText = mstrCommentButtonText
        End Get
        Set(value As String)
            mstrCommentButtonText = value
            btnComment.Text = mstrCommentButtonText
        End Set
    End Property

    Public Property HelpButtonText As String
        Get
            HelpButtonText = mstrHelpButtonText
        End Get
        Set(value As String)
            mstrHelpButtonText = value
            btnHelp.Text = mstrHelpButtonText
        End Set
    End Property

    Public Property BackButtonText As String
        Get
            BackButtonText = mstrBackButtonText
        End Get
        Set(value As String)
            mstrBackButtonText = value
            btnBack.Text = mstrBackButtonText
        End Set
    End Property

    Public Property NextButtonText As String
        Get
            NextButtonText = mstrNextButtonText
        End Get
        Set(value As String)
            mstrNextButtonText = value
            btnNext.Text = mstrNextButtonText
        End Set
    End Property

    Public Property FinishButtonText As String
        Get
            FinishButtonText = mstrFinishButtonText
        End Get
        Set(value As String)
            mstrFinishButtonText = value
            btnFinish.Text = mstrFinishButtonText
        End Set
    End Property

    Public Property CancelButtonText As String
        Get
            CancelButtonText = mstrCancelButtonText
        End Get
        Set(value As String)
            mstrCancelButtonText = value
            btnCancel.Text = mstrCancelButtonText
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing; ShowWebHelp skips that the same way as an empty string.
    ''' </summary>
    Public Property WebHelpURL As String
        Get
            WebHelpURL = mstrWebHelpURL
        End Get
        Set(value As String)
            mstrWebHelpURL = value
        End Set
    End Property

#End Region

#Region "Form Buttons Enabled properties setters and Getters"

    ''' <summary>
    ''' These setters keep the tracker and the control in step, unlike the Enable and Disable
    ''' methods.
    ''' </summary>
    Public Property BackButtonEnabled As Boolean
        Get
            BackButtonEnabled = mblnBackButtonEnabled
        End Get
        Set(value As Boolean)
            mblnBackButtonEnabled = value
            btnBack.Enabled = mblnBackButtonEnabled
        End Set
    End Property

    Public Property NextButtonEnabled As Boolean
        Get
            NextButtonEnabled = mblnNextButtonEnabled
        End Get
        Set(value As Boolean)
            mblnNextButtonEnabled = value
            btnNext.Enabled = mblnNextButtonEnabled
        End Set
    End Property

    Public Property FinishButtonEnabled As Boolean
        Get
            FinishButtonEnabled = mblnFinishButtonEnabled
        End Get
        Set(value As Boolean)
            mblnFinishButtonEnabled = value
            btnFinish.Enabled = mblnFinishButtonEnabled
        End Set
    End Property

#End Region


#Region "Public Functions"

    ''' <summary>
    ''' Public so clients can open help without the Help button; in Visual Basic, Nothing compares
    ''' equal to "", so an unset URL starts nothing.
    ''' </summary>
    Public Sub ShowWebHelp()

        If Not mstrWebHelpURL = "" Then
            ' The URL is passed to Process.Start as given, without any check that it is well
            ' formed.
            Process.Start(mstrWebHelpURL)
        End If

    End Sub

#End Region

End Class
