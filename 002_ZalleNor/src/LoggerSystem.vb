Imports System.IO

''' <summary>
''' Keeps every log line of the program in a daily file %APPDATA%\TormeLio\ZalleNor\Log\yyyyMMdd.log,
''' beside the per-order logs the modules save. A line that can't be written is dropped, so logging
''' never stops a job.
''' </summary>
Public Class LoggerSystem

    Private Shared ReadOnly sperre As New Object

    Public Shared Sub AddSystemLog(msg As String)
        Dim verzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Log"
        SyncLock sperre
            Try
                Directory.CreateDirectory(verzeichnis)
                File.AppendAllText(verzeichnis & "\" & Now.ToString("yyyyMMdd") & ".log", Now.ToString("HH:mm:ss") & " " & msg & vbCrLf)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

End Class
