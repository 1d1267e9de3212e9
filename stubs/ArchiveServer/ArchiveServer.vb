' Stand-in for the Archive Server that ValsaTra connects to; the real server cannot be had here.
' It speaks the client's lines in code page 1256: the login prompts, "*WellCome", reports
' "ARCHIVE=>text" for the commands of the client's list, and "**" events when a client logs in
' or leaves. Every message ends with "." and holds no other ".", as the client splits on it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Main accepts each loopback connection and serves it on its own background thread. Serve numbers
''' the session under the m_Sessions lock and sends the two prompts, taking any reply without
''' checking it. It then answers commands until the link ends, "#0#RESET!" arrives or LOGOUT! is
''' sent. On the way out it drops the session and tells the others only if login had finished. Send
''' locks the session so that broadcasts from other threads cannot interleave their bytes with its
''' own replies.
''' </summary>
Module ArchiveServer
    Private Class Session
        Public Stream As NetworkStream
        Public Number As Integer
        Public Port As Integer
        Public LoggedIn As Boolean
        Public Pending As String = ""
    End Class

    Private ReadOnly m_Sessions As New List(Of Session)
    Private m_nLast As Integer = 0
    Private m_Encoding As Encoding

    Sub Main(ByVal args() As String)
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        m_Encoding = Encoding.GetEncoding(1256)
        Dim nPort As Integer = If(args.Length > 0, CInt(args(0)), 2022)
        Dim listener As New TcpListener(IPAddress.Loopback, nPort)
        listener.Start()
        Console.WriteLine("Archive Server stand-in listening on 127.0.0.1:" & nPort)
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim tr As New Thread(Sub() Serve(client))
            tr.IsBackground = True
            tr.Start()
        End While
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Dim s As New Session With {.Stream = client.GetStream(),
            .Port = CType(client.Client.RemoteEndPoint, IPEndPoint).Port}
        SyncLock m_Sessions
            m_nLast += 1
            s.Number = m_nLast
            m_Sessions.Add(s)
        End SyncLock
        Console.WriteLine("Client " & s.Number & " connected from port " & s.Port)
        Try
            Send(s, "*Please Enter your UserName.")
            If ReadLine(s) Is Nothing Then Exit Try
            Send(s, "*Please Enter your Password.")
            If ReadLine(s) Is Nothing Then Exit Try
            Send(s, "*WellCome, you are client " & s.Number & ".")
            s.LoggedIn = True
            Broadcast(s, "**Client " & s.Number & " logged in.")
            While True
                Dim sCommand As String = ReadLine(s)
                If sCommand Is Nothing Then Exit While
                Console.WriteLine("Client " & s.Number & ": " & sCommand)
                Select Case sCommand.Trim().ToUpperInvariant()
                    Case "?"
                        Send(s, "ARCHIVE=>Commands: CLIENTS LIST?, TIME?, LOGOUT!, ABOUT?, ?.")
                    Case "TIME?"
                        Send(s, "ARCHIVE=>Time " & Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & ".")
                    Case "CLIENTS LIST?"
                        Send(s, "ARCHIVE=>" & ClientsList() & ".")
                    Case "ABOUT?"
                        Send(s, "ARCHIVE=>Archive Server stand-in for ValsaTra.")
                    Case "LOGOUT!"
                        Send(s, "ARCHIVE=>Goodbye client " & s.Number & ".")
                        Exit While
                    Case Else
                        Send(s, "*Unknown command, send ? for the list.")
                End Select
            End While
        Catch ex As Exception
            Console.WriteLine("Client " & s.Number & ": " & ex.Message)
        Finally
            SyncLock m_Sessions
                m_Sessions.Remove(s)
            End SyncLock
            client.Close()
            Console.WriteLine("Client " & s.Number & " left")
            If s.LoggedIn Then Broadcast(s, "**Client " & s.Number & " left.")
        End Try
    End Sub

    ' The next line ending with CR (or LF), or Nothing when the link ends or "#0#RESET!" arrives.
    Private Function ReadLine(ByVal s As Session) As String
        Dim buffer(255) As Byte
        While True
            If s.Pending.Contains("#0#RESET!") Then Return Nothing
            Dim i As Integer = s.Pending.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf})
            If i >= 0 Then
                Dim sLine As String = s.Pending.Substring(0, i)
                s.Pending = s.Pending.Substring(i + 1)
                If sLine.Length > 0 Then Return sLine
                Continue While
            End If
            Dim n As Integer = s.Stream.Read(buffer, 0, buffer.Length)
            If n = 0 Then Return Nothing
            s.Pending &= m_Encoding.GetString(buffer, 0, n)
        End While
        Return Nothing
    End Function

    Private Sub Send(ByVal s As Session, ByVal sMsg As String)
        Dim bytes() As Byte = m_Encoding.GetBytes(sMsg)
        SyncLock s
            s.Stream.Write(bytes, 0, bytes.Length)
        End SyncLock
    End Sub

    Private Sub Broadcast(ByVal from As Session, ByVal sMsg As String)
        Dim others As List(Of Session)
        SyncLock m_Sessions
            others = m_Sessions.FindAll(Function(o) o IsNot from AndAlso o.LoggedIn)
        End SyncLock
        For Each o As Session In others
            Try
                Send(o, sMsg)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Function ClientsList() As String
        SyncLock m_Sessions
            Dim items As List(Of String) = m_Sessions.ConvertAll(Function(o) "client " & o.Number & " on port " & o.Port)
            Return m_Sessions.Count & " connected: " & String.Join(", ", items)
        End SyncLock
    End Function
End Module
