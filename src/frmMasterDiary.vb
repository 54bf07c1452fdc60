' Provides a reusable dialog shell that callers configure through properties for the caption,
' comment text, logo and button visibility, button captions, a size class and a help URL. The Load
' handler copies these stored values onto the controls and then lays them out, and Resize repeats
' that layout so the banner, comment panel, button row, separator line and logos follow the form's
' edges. Button clicks close the form with OK or Cancel, raise TakeActionNow for the caller, open
' the help URL, or show the comment in a message box. Properties should be set before the form
' loads, since Load reapplies them over any earlier direct control changes.
Option Explicit On

Imports System.Windows.Forms

Public Class frmMasterDiary

	Private mstrFormCaption As String = ""
	Private mstrFormComment As String = ""

    Private mblnMelvizaLogoVisible As Boolean = False
    Private mblnMELRETIXLogoVisible As Boolean = False
	Private mblnFenbeNixLogoVisible As Boolean = False
	Private mblnTopBitsVisible As Boolean = False
	''' <summary>
	''' Banner height in pixels; ResizeMasterForm makes the comment panel 10 pixels shorter than
	''' this.
	''' </summary>
	Private mintTopBitsHeight As Integer = 44

	''' <summary>
	''' When True, Load hides the comment button even when the banner is hidden and would otherwise
	''' expose it.
	''' </summary>
	Private mblnCommentsButtonAlwaysHidden As Boolean

	''' <summary>
	''' Setting MasterDiarySize fills the two minimums below; until then they stay zero and the
	''' clamp in ResizeMasterForm has no effect.
	''' </summary>
	Private mintMasterDiarySize As sseMasterDiarySize
	Private mintMinWidth As Integer
	Private mintMinHeight As Integer

	Private mstrWebHelpURL As String

	Private mblnCommentButtonVisible As Boolean = False
	Private mblnHelpButtonVisible As Boolean = False
	Private mblnActionButtonVisible As Boolean = False
	Private mblnOKButtonVisible As Boolean = False
	''' <summary>
	''' Cancel is the only button shown by default.
	''' </summary>
	Private mblnCancelButtonVisible As Boolean = True

	''' <summary>
	''' The ampersand marks the Alt-key access letter in each button caption.
	''' </summary>
	Private mstrHelpButtonText As String = "&Help"
	Private mstrCommentButtonText As String = "C&omment"
	Private mstrActionButtonText As String = "&Action"
	Private mstrOKButtonText As String = "&OK"
	Private mstrCancelButtonText As String = "&Cancel"

	Private Sub frmMasterDiary_Load(sender As Object, e As EventArgs) Handles Me.Load

		Me.Text = mstrFormCaption
		lblComment.Text = mstrFormComment

		picMelviza.Visible = Me.MelvizaLogoVisible
        picMELRETIX.Visible = Me.MELRETIXLogoVisible
		picFenbeNix.Visible = Me.FenbeNixLogoVisible
		picBanner.Visible = Me.TopBitsVisible
		picBanner.Height = Me.TopBitsHeight

		' The comment appears in one of two places: inline in the banner when the banner is
		' visible, otherwise behind the comment button, which shows it in a message box. This
		' overwrites any value set earlier through CommentButtonVisible.
		flpComment.Visible = Me.TopBitsVisible
		lblComment.Visible = Me.TopBitsVisible
		btnComment.Visible = Not Me.TopBitsVisible
		If Me.CommentsButtonAlwaysHidden Then btnComment.Visible = False

		btnOK.Visible = Me.OKButtonVisible
		btnCancel.Visible = Me.CancelButtonVisible
		btnAction.Visible = Me.ActionButtonVisible
		btnHelp.Visible = Me.HelpButtonVisible

		btnComment.Text = Me.CommentButtonText
		btnOK.Text = Me.OKButtonText
		btnCancel.Text = Me.CancelButtonText
		btnAction.Text = Me.ActionButtonText
		btnHelp.Text = Me.HelpButtonText

		' Layout runs last so it sees the final banner height and visibility.
		ResizeMasterForm()

	End Sub

	Private Sub frmMasterDiary_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		' Clamping here changes Width or Height, which raises Resize again; the second pass finds
		' the size already at the minimum and changes nothing.
		ResizeMasterForm()
	End Sub

	''' <summary>
	''' With blnForceSize the form snaps exactly to the minimum for its size class; otherwise only a
	''' dimension below the minimum is raised, and larger sizes are kept.
	''' </summary>
	Public Sub ResizeMasterForm(Optional blnForceSize As Boolean = False)

		If blnForceSize Then
			Me.Width = mintMinWidth
			Me.Height = mintMinHeight
		Else
			If Me.Width < mintMinWidth Then
				Me.Width = mintMinWidth
			End If
			If Me.Height < mintMinHeight Then
				Me.Height = mintMinHeight
			End If
		End If

		picBanner.Width = Me.Width
		flpComment.Width = Me.Width - 25

        ' Bottom elements are placed from the form's outer height. For example, a medium form
        ' dragged to 700 by 500 is first raised to 840 by 650, which puts the logos at 570, the
        ' button row at 575 and the line at 565.
        picMelviza.Top = (Me.Height - 80)
        picMELRETIX.Top = (Me.Height - 80)
        picFenbeNix.Top = (Me.Height - 80)
        flpButtons.Top = (Me.Height - 75)
        ' Right-aligns the button row, leaving 25 pixels between its right edge and the form's
        ' outer right edge.
        flpButtons.Left = Me.Width - (flpButtons.Width + 25)

		flpComment.Height = Me.TopBitsHeight - 10

		lblLine.Left = 10
		lblLine.Width = Me.Width - 35
		lblLine.Top = flpButtons.Top - 10

	End Sub

    ''' <summary>
    ''' Call this after changing FormComment on a loaded form, because that setter only stores the
    ''' text.
    ''' </summary>
    Public Sub RefreshFromComment()
        lblComment.Text = mstrFormComment
    End Sub

    Private Sub btnComment_Click(sender As Object, e As EventArgs) Handles btnComment.Click
        ' Reads the label rather than the field, so it shows the text last pushed to the label by
        ' Load or RefreshFromComment.
        MessageBox.Show(lblComment.Text, "Comments for this screen/tab", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ShowWebHelp()
    End Sub

    Private Sub btnAction_Click(sender As Object, e As EventArgs) Handles btnAction.Click
        ' The form stays open; the caller's handler decides what the action does.
        RaiseEvent TakeActionNow()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult lets a caller of ShowDialog read which button ended the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enabled state is separate from visibility, so a caller can grey out OK until its own checks
    ''' pass.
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
        ' A URL that is Nothing or empty is skipped, because VB compares Nothing as equal to an
        ' empty string.
        If mstrWebHelpURL <> "" Then
            Process.Start(mstrWebHelpURL)
        End If
    End Sub


    Public Event TakeActionNow()

	Public Property FormCaption() As String
		Get
			Return mstrFormCaption
		End Get
		Set(ByVal Value As String)
			mstrFormCaption = Value
		End Set
	End Property

	Public Property FormComment() As String
		Get
			Return mstrFormComment
		End Get
		Set(ByVal Value As String)
			mstrFormComment = Value
		End Set
	End Property

    Public Property MelvizaLogoVisible() As Boolean
        Get
            Return mblnMelvizaLogoVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnMelvizaLogoVisible = Value
        End Set
    End Property

    Public Property MELRETIXLogoVisible() As Boolean
        Get
            Return mblnMELRETIXLogoVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnMELRETIXLogoVisible = Value
        End Set
    End Property

    Public Property FenbeNixLogoVisible() As Boolean
        Get
            Return mblnFenbeNixLogoVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnFenbeNixLogoVisible = Value
        End Set
    End Property

	''' <summary>
	''' Drives the banner and the inline comment together, and the comment button inversely, but
	''' only when Load runs.
	''' </summary>
	Public Property TopBitsVisible() As Boolean
		Get
			Return mblnTopBitsVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnTopBitsVisible = Value
		End Set
	End Property

	''' <summary>
	''' Read by both Load and ResizeMasterForm; a change after Load takes effect at the next resize.
	''' </summary>
	Public Property TopBitsHeight() As Integer
		Get
			Return mintTopBitsHeight
		End Get
		Set(ByVal Value As Integer)
			mintTopBitsHeight = Value
		End Set
	End Property
	Public Property CommentsButtonAlwaysHidden() As Boolean
		Get
			Return mblnCommentsButtonAlwaysHidden
		End Get
		Set(ByVal Value As Boolean)
			mblnCommentsButtonAlwaysHidden = Value
		End Set
	End Property

	''' <summary>
	''' Unlike the earlier properties, the button setters from here on also update the control at
	''' once, so they work on a form that is already open.
	''' </summary>
	Public Property CommentButtonVisible() As Boolean
		Get
			Return mblnCommentButtonVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnCommentButtonVisible = Value
			btnComment.Visible = mblnCommentButtonVisible
		End Set
	End Property


	Public Property HelpButtonVisible() As Boolean
		Get
			Return mblnHelpButtonVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnHelpButtonVisible = Value
			btnHelp.Visible = mblnHelpButtonVisible
		End Set
	End Property


	Public Property ActionButtonVisible() As Boolean
		Get
			Return mblnActionButtonVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnActionButtonVisible = Value
			btnAction.Visible = mblnActionButtonVisible
		End Set
	End Property


	Public Property OKButtonVisible() As Boolean
		Get
			Return mblnOKButtonVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnOKButtonVisible = Value
			btnOK.Visible = mblnOKButtonVisible
		End Set
	End Property


	Public Property CancelButtonVisible() As Boolean
		Get
			Return mblnCancelButtonVisible
		End Get
		Set(ByVal Value As Boolean)
			mblnCancelButtonVisible = Value
			btnCancel.Visible = mblnCancelButtonVisible
		End Set
	End Property

	Public Property CommentButtonText() As String
		Get
			Return mstrCommentButtonText
		End Get
		Set(ByVal Value As String)
			mstrCommentButtonText = Value
			btnComment.Text = mstrCommentButtonText
		End Set
	End Property

	Public Property HelpButtonText() As String
		Get
			Return mstrHelpButtonText
		End Get
		Set(ByVal Value As String)
			mstrHelpButtonText = Value
			btnHelp.Text = mstrHelpButtonText
		End Set
	End Property

	Public Property ActionButtonText() As String
		Get
			Return mstrActionButtonText
		End Get
		Set(ByVal Value As String)
			mstrActionButtonText = Value
			btnAction.Text = mstrActionButtonText
		End Set
	End Property


	Public Property OKButtonText() As String
		Get
			Return mstrOKButtonText
		End Get
		Set(ByVal Value As String)
			mstrOKButtonText = Value
			btnOK.Text = mstrOKButtonText
		End Set
	End Property


	Public Property CancelButtonText() As String
		Get
			Return mstrCancelButtonText
		End Get
		Set(ByVal Value As String)
			mstrCancelButtonText = Value
			btnCancel.Text = mstrCancelButtonText
		End Set
	End Property

	Public Property MasterDiarySize() As sseMasterDiarySize
		Get
			Return mintMasterDiarySize
		End Get
		Set(ByVal Value As sseMasterDiarySize)
			mintMasterDiarySize = Value
			' Values outside these three cases leave the previous minimums in place. The new
			' minimums apply only when ResizeMasterForm next runs, for example
			' ResizeMasterForm(True) to snap to them.
			Select Case mintMasterDiarySize
				Case sseMasterDiarySize.dysLarge
					mintMinWidth = 1000
					mintMinHeight = 775
				Case sseMasterDiarySize.dysMedium
					mintMinWidth = 840
					mintMinHeight = 650
				Case sseMasterDiarySize.dysSmall
					mintMinWidth = 710
					mintMinHeight = 540
			End Select
		End Set
	End Property

    ''' <summary>
    ''' The URL is only stored here; ShowWebHelp reads it at click time, so it can change while the
    ''' form is open.
    ''' </summary>
    Public Property WebHelpURL() As String
        Get
            Return mstrWebHelpURL
        End Get
        Set(ByVal Value As String)
            mstrWebHelpURL = Value
        End Set
    End Property

End Class
