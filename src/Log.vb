Imports System.IO

''' <summary>
''' The program's log: each line goes to peldero.log beside the local databases.
''' </summary>
Public Module Log
    Private ReadOnly _lock As New Object()

    Public Sub Info(ByVal category As String, ByVal text As String)
        Write(category, text)
    End Sub

    Public Sub [Error](ByVal category As String, ByVal text As String)
        Write(category, text)
    End Sub

    Private Sub Write(ByVal category As String, ByVal text As String)
        SyncLock _lock
            Try
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "peldero.log"), category & ": " & text & Environment.NewLine)
            Catch
            End Try
        End SyncLock
    End Sub
End Module
