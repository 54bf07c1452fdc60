''' <summary>
''' Restores and saves the window's size, position and maximized state in per-user registry values
''' under a key built in the constructor. The constructor sets up the key, Load reads it, and
''' FormClosing writes it back. A closing window that is not Normal keeps the bounds stored earlier.
''' </summary>
Public Class frmDummy

    Private ReadOnly mstrMyRegistryKey As String
    Private mblnLoading As Boolean

    Public Sub New()
        InitializeComponent()
        ' Each program keeps its own bounds under HKCU\Software\<product>\frmDummy.
        mstrMyRegistryKey = Application.ProductName & "\" & Name
        ssRegistryServices.ssCreateKeyInHKCU(mstrMyRegistryKey)
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Convert.ToString(Boolean) writes "True" or "False", so this match works; on first run
        ' the default "False" leads to the Else branch.
        If ssRegistryServices.ssReadKeyInHKCU(mstrMyRegistryKey, "Max", Convert.ToString(False), False) = "True" Then
            WindowState = FormWindowState.Maximized
        Else
            ' Values go through Single before CInt; a missing value gives 0 for Top and Left and
            ' the current size for Height and Width.
            Top = CInt(Convert.ToSingle(ssRegistryServices.ssReadKeyInHKCU(mstrMyRegistryKey, "Top", "0", False)))
            Left = CInt(Convert.ToSingle(ssRegistryServices.ssReadKeyInHKCU(mstrMyRegistryKey, "Left", "0", False)))
            Height = CInt(Convert.ToSingle(ssRegistryServices.ssReadKeyInHKCU(mstrMyRegistryKey, "Height", Convert.ToString(Me.Size.Height), False)))
            Width = CInt(Convert.ToSingle(ssRegistryServices.ssReadKeyInHKCU(mstrMyRegistryKey, "Width", Convert.ToString(Me.Size.Width), False)))
            WindowState = FormWindowState.Normal
        End If

        mblnLoading = True

        mblnLoading = False

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ssRegistryServices.ssWriteKeyInHKCU(mstrMyRegistryKey, "Max", Convert.ToString(Me.WindowState = FormWindowState.Maximized))
        ' Minimized or maximized bounds are not saved.
        If WindowState = FormWindowState.Normal Then
            ssRegistryServices.ssWriteKeyInHKCU(mstrMyRegistryKey, "Top", Convert.ToString(Me.Top))
            ssRegistryServices.ssWriteKeyInHKCU(mstrMyRegistryKey, "Left", Convert.ToString(Me.Left))
            ssRegistryServices.ssWriteKeyInHKCU(mstrMyRegistryKey, "Height", Convert.ToString(Me.Height))
            ssRegistryServices.ssWriteKeyInHKCU(mstrMyRegistryKey, "Width", Convert.ToString(Me.Width))
        End If

    End Sub
End Class
