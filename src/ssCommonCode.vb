' Pauses for interval milliseconds while pumping Windows Forms messages, keeping the interface
' responsive.
Imports VB = Microsoft.VisualBasic
Public Class ssCommonCode
    Public Shared Sub Wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        ' Zero or negative intervals return at once.
        Do While sw.ElapsedMilliseconds < interval
            System.Windows.Forms.Application.DoEvents()
            ' Allows other processes to continue
        Loop
        sw.Stop()
    End Sub
End Class
