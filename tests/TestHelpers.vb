<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Closes the message boxes and dialogs that the code under test shows (Mono's MessageBoxForm and
''' the file and folder dialogs) as soon as they open, and counts them.
''' </summary>
Friend Class DialogCloser
    Implements IDisposable

    Private ReadOnly mtmr As New Timer With {.Interval = 100}
    Public Closed As Integer

    Public Sub New()
        AddHandler mtmr.Tick, AddressOf CloseDialogs
        mtmr.Start()
    End Sub

    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.GetType().Assembly Is GetType(Form).Assembly AndAlso frm.Visible Then
                frm.Close()
                Closed += 1
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmr.Dispose()
    End Sub
End Class

Friend Module RegistryHelper
    ''' <summary>
    ''' Windows always has HKCU\Software and HKLM\Software, which the registry members open; a new
    ''' Mono registry has neither until something creates them.
    ''' </summary>
    Friend Sub EnsureSoftwareKeys()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software").Dispose()
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software").Dispose()
    End Sub
End Module
