' Writes text to files through shared routines that open, write and close their own writer on each
' call. Two of them append a line and create the file if it is missing, one putting the current
' time and a tab in front. The third deletes any existing file and writes the text with no line
' break.
Imports System.IO

Public Class ssLogFiles

    Public Shared Sub AddToFile(ByVal strFile As String, ByVal strText As String)
        ' Any exception is caught and not rethrown, so a failed log write does not stop the
        ' caller; the other two routines let exceptions through.
        Try
            Dim objWriterLog As StreamWriter
            If Not File.Exists(strFile) Then
                objWriterLog = File.CreateText(strFile)
            Else
                objWriterLog = File.AppendText(strFile)
            End If

            objWriterLog.WriteLine(strText)
            objWriterLog.Close()
            objWriterLog = Nothing
            GC.Collect()

        Catch ex As Exception
            If My.Computer.Name = "WORKSTATION01" Then MessageBox.Show("Logging: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Shared Sub AddToFileWithTimestamp(ByVal strFile As String, ByVal strText As String)
        Dim objWriterLog As StreamWriter
        If Not File.Exists(strFile) Then
            objWriterLog = File.CreateText(strFile)
        Else
            objWriterLog = File.AppendText(strFile)
        End If

        objWriterLog.WriteLine(DateTime.Now & vbTab & strText)
        objWriterLog.Close()
        GC.Collect()
    End Sub

    Public Shared Sub WriteToFile(ByVal strFile As String, ByVal strText As String)
        If File.Exists(strFile) Then
            File.Delete(strFile)
        End If

        Dim objWriterLog As StreamWriter
        objWriterLog = File.CreateText(strFile)
        objWriterLog.Write(strText)
        objWriterLog.Close()
        GC.Collect()
    End Sub

End Class
