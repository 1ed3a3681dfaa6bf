' Stand-in for the FE SQL Server database, which can't be had here: a small server that speaks
' SqlClient's protocol (TDS) on 127.0.0.1 and runs the statements in SQLite, through Mono's own
' provider. It accepts one SQL login. The database that a login names is the SQL script
' <name>.sql in the data folder, loaded into an in-memory SQLite database for that connection.
'
' Usage: mono SqlServer.exe PORT USER PASSWORD DATAFOLDER
Public Module Program
    Public Sub Main(args As String())
        Listen(CInt(args(0)), args(1), args(2), args(3))
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts listening on 127.0.0.1 at the port (0 takes a free one) and serves each connection on a
    ''' thread of its own. Stopping the listener ends the accepting.
    ''' </summary>
    Public Function Listen(port As Integer, user As String, password As String, dataFolder As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim accepting As New Thread(
            Sub()
                Try
                    Do
                        Dim session As New TdsSession(listener.AcceptTcpClient(), user, password, dataFolder)
                        Dim serving As New Thread(AddressOf session.Run) With {.IsBackground = True}
                        serving.Start()
                    Loop
                Catch ex As SocketException
                    ' the listener was stopped
                End Try
            End Sub) With {.IsBackground = True}
        accepting.Start()
        Return listener
    End Function
End Module
