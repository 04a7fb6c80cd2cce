''' <summary>
''' Starts the site with the README's start command, waits until the page answers, and stops it
''' by the process id of that command.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Public ReadOnly Client As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}
    Private ReadOnly server As Process

    Public Sub New()
        server = Process.Start(New ProcessStartInfo("bash", "start.sh") With {.WorkingDirectory = Root, .UseShellExecute = False})
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        Do
            Try
                If Client.GetAsync("privado/upload.aspx").Result.IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            If server.HasExited OrElse DateTime.Now > deadline Then
                Dispose()
                Throw New Exception("The site did not answer at http://127.0.0.1:8080/.")
            End If
            Thread.Sleep(500)
        Loop
    End Sub

    Private Shared Function FindRoot() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "start.sh"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ''' <summary>
    ''' A TERM lets the start command stop the FastCGI server and nginx it started before it ends.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Client.Dispose()
        If Not server.HasExited Then Process.Start("kill", "-TERM " & server.Id).WaitForExit()
        server.WaitForExit()
    End Sub
End Class
