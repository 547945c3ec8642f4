''' <summary>A real FTP server (Debian's pyftpdlib) on a loopback address, port 21, serving Root.</summary>
Public NotInheritable Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' Passed to pyftpdlib as the login user.
    ''' </summary>
    Public Const User As String = "ftp-update"
    Public Const Password As String = "<FTP_PASSWORD>"

    ''' <summary>
    ''' A fresh temporary directory per instance is the FTP root, and Dispose deletes it.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "rwftp-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly server As Process

    ''' <summary>
    ''' Binds to address; pass lets a test start the server with a password other than the default.
    ''' </summary>
    Public Sub New(ByVal address As String, Optional ByVal pass As String = Password)
        Directory.CreateDirectory(Root)
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3",
            $"-m pyftpdlib -i {address} -p 21 -d {Root} -u {User} -P ""{pass}""") With
            {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        ' The empty handler, together with BeginErrorReadLine, keeps draining the child's stderr
        ' pipe.
        AddHandler server.ErrorDataReceived, Sub(s, e)
                                              End Sub
        server.BeginErrorReadLine()
        ' Polls up to 100 times at 100 ms, about 10 s, until port 21 accepts a connection.
        For i As Integer = 0 To 99
            Try
                Using New TcpClient(address, 21)
                End Using
                Return
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("FTP server did not start")
    End Sub

    ''' <summary>
    ''' Creates any missing subdirectories under Root and returns the file's full path.
    ''' </summary>
    Public Function Put(ByVal relativePath As String, ByVal text As String) As String
        Dim target As String = Path.Combine(Root, relativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        File.WriteAllText(target, text)
        Return target
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Errors from an already exited process are ignored, so the root directory is still
        ' deleted.
        Try
            server.Kill()
            server.WaitForExit()
        Catch ex As Exception
        End Try
        Directory.Delete(Root, True)
    End Sub
End Class
