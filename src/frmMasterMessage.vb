''' <summary>
''' Shows a message dialog whose caption, app name, build label, three logos and email button are
''' set through properties before it is displayed. Load copies the stored values onto the controls
''' once, so property changes made afterwards do not reach controls already shown. Load and every
''' Resize both call ResizeMasterForm, which keeps the logos, button panel and line tied to the
''' bottom and right edges. Closing with the email button returns DialogResult.OK, while the OK
''' button returns Cancel.
''' </summary>
Public Class frmMasterMessage

	' *** Proprietary declarations
	Private mstrFormCaption As String
	Private mstrFormAppName As String
	Private mstrFormAppBuild As String
	Private mblnMelvizaLogoVisible As Boolean = False
	Private mblnMELRETIXLogoVisible As Boolean = False
	Private mblnFenbeNixLogoVisible As Boolean = False
	Private mblnEmailButtonVisible As Boolean = False

	Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		' The property values are read only here, so they must be assigned before Show or
		' ShowDialog is called.
		Me.Text = mstrFormCaption
		lblAppName.Text = mstrFormAppName
		lblAppBuild.Text = mstrFormAppBuild
		picMelviza.Visible = MelvizaLogoVisible
		picMELRETIX.Visible = MELRETIXLogoVisible
		picFenbeNix.Visible = FenbeNixLogoVisible
		btnEmail.Visible = EmailButtonVisible

		ResizeMasterForm() ' Auto-adjust form elements.  

	End Sub

	Private Sub Me_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

		ResizeMasterForm()

	End Sub

	Private Sub ResizeMasterForm()

		' *** Resize the width of the banner image.
		picBanner.Width = Me.Width

		' *** Resize the vertical locations of various elements.
		picFenbeNix.Top = (Me.Height - 80)
		picMelviza.Top = (Me.Height - 80)
		picMELRETIX.Top = (Me.Height - 80)
		' Me.Height is the outer height, title bar and borders included, so a Height of 400 puts
		' the logos at 320, the buttons at 325 and the line at 315.
		flpButtons.Top = (Me.Height - 75)

		' *** Resize the horizontal location of various elements. 
		flpButtons.Left = Me.Width - (flpButtons.Width + 25)

		' *** Resize the line elements
		lblLine.Left = 10
		' The line starts at x 10 and ends 25 pixels short of the outer width, so a width of 500
		' gives a length of 465.
		lblLine.Width = Me.Width - 35
		' This must run after flpButtons.Top is set, so the line stays 10 pixels above the
		' buttons.
		lblLine.Top = (flpButtons.Top - 10)

	End Sub

	Private Sub btnOK_Click_1(sender As Object, e As EventArgs) Handles btnOK.Click

		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

		Me.Close()

	End Sub

	Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click

		Me.DialogResult = DialogResult.OK

		Me.Close()

	End Sub

	' *********************************************************
	' Proprietary properties 
	' *********************************************************

	Public Property FormCaption() As String
		Get
			Return mstrFormCaption
		End Get
		Set(value As String)
			mstrFormCaption = value
		End Set
	End Property

	Public Property FormAppName() As String
		Get
			Return mstrFormAppName
		End Get
		Set(value As String)
			mstrFormAppName = value
		End Set
	End Property

	Public Property FormAppBuild() As String
		Get
			Return mstrFormAppBuild
		End Get
		Set(value As String)
			mstrFormAppBuild = value
		End Set
	End Property

	''' <summary>
	''' Set to True to show the Melviza logo, default is False.
	''' </summary>
	Public Property MelvizaLogoVisible() As Boolean
		Get
			Return mblnMelvizaLogoVisible
		End Get
		Set(value As Boolean)
			mblnMelvizaLogoVisible = value
		End Set
	End Property

	Public Property MELRETIXLogoVisible() As Boolean
		Get
			Return mblnMELRETIXLogoVisible
		End Get

		Set(value As Boolean)
			mblnMELRETIXLogoVisible = value
		End Set
	End Property

	Public Property FenbeNixLogoVisible() As Boolean
		Get
			Return mblnFenbeNixLogoVisible
		End Get
		Set(value As Boolean)
			mblnFenbeNixLogoVisible = value
		End Set
	End Property

	Public Property EmailButtonVisible() As Boolean
		Get
			Return mblnEmailButtonVisible
		End Get
		Set(value As Boolean)
			mblnEmailButtonVisible = value
		End Set
	End Property

End Class
