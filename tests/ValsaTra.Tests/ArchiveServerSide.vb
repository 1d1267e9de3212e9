Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The server's side of the link, held by a test: it writes exact chunks in code page 1256 and
' reads what the client writes. Waits pump the form's messages, since the client reaches the
' form through BeginInvoke.
Friend Class ArchiveServerSide
    Implements IDisposable
    Private ReadOnly m_Listener As New TcpListener(IPAddress.Loopback, 0)
    Public Client As TcpClient
    Public Received As String = ""
    Private Shared ReadOnly Encoding1256 As Encoding = Encoding.GetEncoding(1256)

    Public Sub New()
        m_Listener.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(m_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal nSeconds As Integer = 10) As Boolean
        Dim deadline As Date = Now.AddSeconds(nSeconds)
        While Now < deadline
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ' Takes the client's next connection; a new one replaces the one held.
    Public Function Accept(Optional ByVal nSeconds As Integer = 10) As Boolean
        If Not WaitFor(Function() m_Listener.Pending(), nSeconds) Then Return False
        Client = m_Listener.AcceptTcpClient()
        Received = ""
        Return True
    End Function

    Public Sub Write(ByVal s As String)
        Dim bytes() As Byte = Encoding1256.GetBytes(s)
        Client.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    Private Sub ReadAvailable()
        Dim ns As NetworkStream = Client.GetStream()
        While ns.DataAvailable
            Dim buffer(255) As Byte
            Dim n As Integer = ns.Read(buffer, 0, buffer.Length)
            Received &= Encoding1256.GetString(buffer, 0, n)
        End While
    End Sub

    ' Reads what the client writes until the text holds sExpected.
    Public Function ReadUntil(ByVal sExpected As String, Optional ByVal nSeconds As Integer = 10) As Boolean
        Return WaitFor(Function()
                           ReadAvailable()
                           Return Received.Contains(sExpected)
                       End Function, nSeconds)
    End Function

    ' True once the client has closed this connection.
    Public Function Closed(Optional ByVal nSeconds As Integer = 10) As Boolean
        Return WaitFor(Function()
                           Try
                               ReadAvailable()
                               Return Client.Client.Poll(0, SelectMode.SelectRead) AndAlso Client.Available = 0
                           Catch ex As Exception
                               Return True
                           End Try
                       End Function, nSeconds)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Client IsNot Nothing Then Client.Close()
        m_Listener.Stop()
    End Sub
End Class
