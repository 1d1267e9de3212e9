' Maintains a TCP session with one server on three background threads and routes the server's text
' to a parent frmTelnet form. tr_Connect reconnects in a loop, and Connect reads bytes, decodes
' them and hands the strings to GiveMsg, which queues them for tr_Msg. tr_Msg runs DecodeMsg,
' which splits the buffered text into messages, answers login prompts, logs each message through
' the form and passes reports to clsCommandsMgr so that waiting commands get their answers.
' Outgoing text goes through SendCommand or AddCommand into a queue that tr_Command writes to the
' socket. The shared m_bStop flag stops all three loops, and each queue is guarded by a mutex
' paired with a ManualResetEvent.
Imports System
Imports System.Net.Sockets
Imports System.Threading
Imports System.Collections



Public Class clsGeneralClient

    Private m_Parent As frmTelnet
    ''' <summary>
    ''' The constructor replaces this default with its Port argument.
    ''' </summary>
    Private m_port As Integer = 2022
    Private m_trConnect As Thread
    Private m_trMsg As Thread
    Private m_trCommand As Thread
    Private m_qMsgs As Queue
    Private m_qCommand As Queue
    Private m_qExpected As New Generic.Queue(Of String)
    Private m_mutex As Mutex
    Private m_evtMsgs As ManualResetEvent
    Private m_mutexCommand As New Mutex(False)
    Private m_evtCommand As New ManualResetEvent(False)
    Private m_timer As System.Threading.Timer
    ''' <summary>
    ''' One flag is shared by all three worker loops, so turning any Enable property off stops every
    ''' loop, and turning one on clears the flag for the others too.
    ''' </summary>
    Private m_bStop As Boolean = False
    Private m_bAlive As Boolean = True
    Private m_client As TcpClient
    ''' <summary>
    ''' Holds the text after the last separator seen, kept between DecodeMsg calls until the rest of
    ''' that message arrives.
    ''' </summary>
    Private m_sMsg As String = ""
    ''' <summary>
    ''' Sends "?" as a tracked command and blocks the caller for up to 2 seconds. It returns the
    ''' matched report, or "No Answer." if nothing matched in time. "UnKnown" is returned only when
    ''' the manager failed to create the command.
    ''' </summary>
    Public ReadOnly Property Help() As String
        Get
            Try
                Dim itemC As clsCommand
                itemC = Me.AddCommand("?")
                If itemC IsNot Nothing Then
                    itemC.WaitHandle.WaitOne(2000, False)
                    Return itemC.Answer
                Else
                    Return "UnKnown"
                End If
            Catch ex As Exception
                Return "UnKnown"
            End Try
        End Get
    End Property
    Private m_nResBytes As Long = 0
    Private m_nSentBytes As Long = 0
    Private m_dstarttime As Date = Date.MinValue
    Private m_objdstarttime As New Object
    Private m_sServer As String
    Private m_CommandMgr As clsCommandsMgr
    ''' <summary>
    ''' Reset to 0 once a TcpClient is created, then incremented after each Connect returns, so it
    ''' counts the attempts since the last successful connection.
    ''' </summary>
    Private m_Count As Integer = 0
    ''' <summary>
    ''' Gives the time since the server's welcome line. For example, 1 day, 2 h, 3 min and 4 s gives
    ''' "1day(s) and 02:03:04", and before any welcome it gives "00:00:00".
    ''' </summary>
    Public ReadOnly Property TimeElapsed() As String
        Get
            SyncLock m_objdstarttime
                Try
                    If m_dstarttime = Date.MinValue Then
                        Return "00:00:00"
                    End If
                    Dim time As TimeSpan = Now - m_dstarttime
                    If time.Days > 0 Then
                        Return (time.Days.ToString & _
                        "day(s) and " & _
                        time.Hours.ToString("00") & ":" & _
                        time.Minutes.ToString("00") & ":" & _
                        time.Seconds.ToString("00"))

                    End If
                    Return time.Hours.ToString("00") & ":" & _
                        time.Minutes.ToString("00") & ":" & _
                        time.Seconds.ToString("00")
                Catch ex As Exception
                    Return "Error:" & ex.Message
                End Try

            End SyncLock
        End Get
    End Property
    Public ReadOnly Property nReceivedBytes() As Long
        Get
            Return m_nResBytes
        End Get
    End Property
    Public ReadOnly Property nSentBytes() As Long
        Get
            Return m_nSentBytes
        End Get
    End Property
    ''' <summary>
    ''' A Thread that has finished can't be started again: Start throws, so the Catch builds a fresh
    ''' Thread on tr_Connect. Turning the property off closes the socket so that the blocking Read
    ''' in Connect fails, then waits up to 1 second for the thread to end.
    ''' </summary>
    Public Property EnableConnection() As Boolean
        Get
            Return m_trConnect.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.m_bStop = False
                If Not (m_trConnect.IsAlive) Then
                    Try
                        m_trConnect.Start()
                    Catch ex As Exception
                        m_trConnect = New Thread(AddressOf tr_Connect)
                        Try
                            m_trConnect.Start()
                        Catch exi As Exception
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                Try
                    m_client.Close()
                    m_Count = 0
                Catch ex As Exception
                End Try
                If m_trConnect.IsAlive Then
                    m_trConnect.Join(1000)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turning this off sets m_evtMsgs so that a tr_Msg thread blocked in WaitOne wakes and sees
    ''' m_bStop.
    ''' </summary>
    Public Property EnableMsg() As Boolean
        Get
            Return m_trMsg.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.m_bStop = False
                If Not (m_trMsg.IsAlive) Then
                    Try
                        m_trMsg.Start()
                    Catch ex As Exception
                        m_trMsg = New Thread(AddressOf tr_Msg)
                        Try
                            m_trMsg.Start()
                        Catch exi As Exception
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                m_evtMsgs.Set()
                If m_timer IsNot Nothing Then
                    m_timer.Dispose()
                End If
                If EnableMsg Then
                    m_trMsg.Join(1000)
                End If
            End If
        End Set
    End Property
    Public Property Server() As String
        Get
            Return m_sServer
        End Get
        Set(ByVal value As String)
            m_sServer = value
        End Set
    End Property
    ''' <summary>
    ''' Turning this off wakes tr_Command through m_evtCommand and drops every command still waiting
    ''' for an answer.
    ''' </summary>
    Public Property EnableCommands() As Boolean
        Get
            Return m_trCommand.IsAlive
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.m_bStop = False
                If Not (m_trCommand.IsAlive) Then
                    Try
                        m_trCommand.Start()
                    Catch ex As Exception
                        m_trCommand = New Thread(AddressOf tr_Command)
                        Try
                            m_trCommand.Start()
                        Catch exi As Exception
                        End Try
                    End Try
                End If
            Else
                m_bStop = True
                m_evtCommand.Set()
                m_CommandMgr.ClearCommands()
                If EnableCommands Then
                    m_trCommand.Join(1000)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Blocks for the life of one connection. Each read takes up to 257 bytes, because the array
    ''' bound is 256. A read of 0 bytes means the server closed the stream, and any read exception
    ''' also ends the loop. Socket and null-argument errors from the TcpClient constructor are
    ''' written to the console, and the method returns so that tr_Connect can retry.
    ''' </summary>
    Public Sub Connect()
        Try
            ClearCommands()
            ' m_client is also read by Command on the command thread, which can only get a stream
            ' once this assignment has happened.
            m_client = New TcpClient(m_sServer, m_port)
            Dim ns As NetworkStream = m_client.GetStream()
            Dim bytes(256) As [Byte]
            Dim j As Integer
            Dim sin As String = String.Empty
            m_Count = 0
            While True
                Try
                    j = ns.Read(bytes, 0, bytes.Length)
                    If j = 0 Then Exit While
                    System.Threading.Interlocked.Add(m_nResBytes, j)
                    ' Code page 1256 is also used when encoding outgoing commands, so both
                    ' directions use the same mapping.
                    sin = System.Text.Encoding.GetEncoding(1256).GetString(bytes, 0, j)
                    GiveMsg(sin)

                Catch ex As Exception

                    Exit While
                End Try
            End While
            Try
                m_client.Close()
            Catch ex As Exception
            End Try
        Catch e As ArgumentNullException
            Console.WriteLine("ArgumentNullException: {0}", e)
        Catch e As SocketException
            Console.WriteLine("SocketException: {0}", e)
        End Try
    End Sub
    ''' <summary>
    ''' The enqueue and the Set happen under m_mutex, the same mutex tr_Msg holds while it checks
    ''' the count and resets the event, so a message can't arrive unseen between that check and the
    ''' wait.
    ''' </summary>
    Public Sub GiveMsg(ByVal st As String)
        Try

            SyncLock m_evtMsgs

                m_mutex.WaitOne()
                m_qMsgs.Enqueue(st)
                m_evtMsgs.Set()
                m_mutex.ReleaseMutex()
            End SyncLock

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Each pass reports Connecting, runs Connect until the connection ends, then reports the
    ''' attempt count to the form. It polls every 100 ms until the form has run that call, reports
    ''' Connecting again and waits 101 × 50 ms (about 5 s) before the next attempt. m_bStop is
    ''' checked during every wait.
    ''' </summary>
    Private Sub tr_Connect()
        While Not (Me.m_bStop)
            Try
                Dim res As IAsyncResult
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connecting})


                Connect()
                m_Count += 1
                If m_bStop Then Exit Sub
                ' here this connection has failed
                res = m_Parent.BeginInvoke(m_Parent._dlgTryToConnect, New Object() {m_sServer, m_Count})
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.DisConnected})
                While Not (res.IsCompleted)
                    Threading.Thread.Sleep(100)
                    If m_bStop Then Exit Sub
                End While


            Catch ex As Exception
                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.UnKnown})


            End Try
            Try

                m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connecting})


                For i As Integer = 0 To 100
                    If m_bStop Then Exit Sub
                    Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception

            End Try
        End While
    End Sub
    ''' <summary>
    ''' For example, CR LF CR LF "abc" becomes "abc", while "a" CR LF "b" is unchanged.
    ''' </summary>
    Private Sub MyNormalize(ByRef smsg As String)
        Dim i As Integer = -1
        i = smsg.IndexOf(vbCrLf)
        ' Each CR LF pair at the front is removed; a CR LF later in the text is left alone.
        While i = 0 And smsg.Length > 0
            If smsg(i) = ControlChars.Lf Or smsg(i) = ControlChars.Cr Then
                smsg = smsg.Remove(i, 2)
            Else
                Exit Sub
            End If
            i = smsg.IndexOf(vbCrLf)
        End While

    End Sub
    Private Sub PackAnswer(ByVal sServer As String, ByVal s As String)
        Try

            m_CommandMgr.Answer(sServer, s)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Three forms are handled. "srv1&gt;=PRICE" gives server "SRV1" and leaves "PRICE" in smsg.
    ''' "srv2&lt;-hi" gives "SRV2&lt;", keeping the "&lt;", which later stops the text from being
    ''' packed as an answer, and leaves "hi". Text with neither mark gives "Archive Server" and is
    ''' left as it is. When the split yields fewer than two parts, the result is "" and smsg is
    ''' unchanged.
    ''' </summary>
    Private Function GetServer(ByRef smsg As String, ByRef bOut As Boolean) As String
        Dim t() As String
        Dim res() As String
        Dim sres As String = ""

        Try
            If smsg.Contains(">") Then
                t = smsg.Split("=", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = True
                If t.Length = 2 Then
                    smsg = t(1).Replace(">", "")
                    sres = Trim(UCase(t(0)).Replace(">", ""))

                End If

            ElseIf smsg.Contains("<") Then
                res = smsg.Split("-", 2, StringSplitOptions.RemoveEmptyEntries)
                bOut = False
                If res.Length = 2 Then
                    smsg = res(1).Replace("<", "")
                    sres = Trim(UCase(res(0)))
                End If
            Else
                bOut = True
                sres = "Archive Server"
            End If
        Catch ex As Exception

        End Try
        Return sres
    End Function
    Private m_dConnectTime As Date
    Private sep() As Char = New Char() {"."c, "$"c}
    ''' <summary>
    ''' Appends the chunk to m_sMsg and splits it on '.' and '$'. Only the pieces before the last
    ''' separator are complete, so the final piece is skipped and kept. For example,
    ''' "A&gt;=x.B&gt;=y$pa" processes "A&gt;=x" and "B&gt;=y" and keeps "pa". A chunk with no
    ''' separator is buffered whole.
    ''' </summary>
    Private Sub DecodeMsg(ByVal sM As String)
        Dim msgT As enmMsgType = enmMsgType.Unknown
        Dim bOut As Boolean
        Dim i As Integer
        Dim tempMsg As String

        m_sMsg &= sM
        tempMsg = ""
        i = -1
        Dim sServer As String = ""
        bOut = True
        Dim sts() As String
        sts = m_sMsg.Split(sep)

        For j As Integer = LBound(sts) To UBound(sts) - 1
            Try
                msgT = enmMsgType.Unknown
                tempMsg = sts(j)
                sServer = GetServer(tempMsg, bOut)


                tempMsg = tempMsg.Normalize
                MyNormalize(tempMsg)
                MyNormalize(sServer)

                bOut = True
                If (tempMsg Is Nothing) Then
                    Exit Try
                End If
                If tempMsg.Length < 1 Then
                    Exit Try
                End If
                ' Events start with "**". Those two characters are cut, and any "***" inside is
                ' removed.
                If tempMsg.StartsWith("**") Then
Label1:
                    tempMsg = tempMsg.Remove(0, 2)
                    tempMsg = tempMsg.Replace("***", "")
                    msgT = enmMsgType.Event
                ElseIf (tempMsg.StartsWith("*")) Then
                    ' A login prompt first empties the outgoing queue so that the reply is the
                    ' next thing written.
                    If tempMsg.Contains("*Please Enter your UserName") Then
                        ClearCommands()
                        SendCommand("CREDENTIAL_PLACEHOLDER")

                    ElseIf tempMsg.Contains("*Please Enter your Password") Then
                        ClearCommands()
                        SendCommand("CREDENTIAL_PLACEHOLDER")
                    ElseIf tempMsg.Contains("WellCome") Or (tempMsg.Contains("?") And UCase(tempMsg).Contains("UNKNOWN")) Then
                        m_Parent.BeginInvoke(m_Parent._dlgConnectionStateChanged, New Object() {m_sServer, enmConnectionState.Connected})
                        m_dConnectTime = Now
                        m_dstarttime = Now
                        ' Interlocked.Add with the negated current value sets each counter to
                        ' zero.
                        System.Threading.Interlocked.Add(m_nResBytes, -m_nResBytes)
                        System.Threading.Interlocked.Add(m_nSentBytes, -m_nSentBytes)
                    End If
                    ' count connection time, reset counters
                    msgT = enmMsgType.Comment
                Else
                    ' A message from a server marked with "<" is only logged, with type Unknown.
                    ' Otherwise text holding "**" is cut to its first '*' and handled as an event
                    ' at Label1, and anything else is a report that may answer a pending command.
                    If Not (sServer.Contains("<")) Then
                        If tempMsg.Contains("**") Then
                            i = tempMsg.IndexOf("*")
                            tempMsg = tempMsg.Remove(0, i)
                            GoTo Label1

                        Else

                            'packing 
                            PackAnswer(sServer, tempMsg)
                            msgT = enmMsgType.Report
                        End If
                    End If
                End If
                m_Parent.BeginInvoke(m_Parent._dlgAddlog, New Object() {sServer, sServer & IIf(bOut, "=>", "<-") & tempMsg, msgT})

            Catch ex As Exception

            End Try
        Next

        Try


            ' Drops everything up to and including the last separator, leaving only the incomplete
            ' tail for the next call.
            i = m_sMsg.LastIndexOfAny(sep)

            If (i >= 0) Then
                m_sMsg = m_sMsg.Remove(0, i + 1)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Each outer pass takes one message: it waits under m_mutex until the queue is non-empty,
    ''' dequeues one item and decodes it. An exception while dequeuing or decoding ends the thread.
    ''' Queue.Synchronized makes the Count and Dequeue calls outside the mutex individually
    ''' thread-safe.
    ''' </summary>
    Private Sub tr_Msg()
        Dim stCh As String = String.Empty
        While Not Me.m_bStop
            While True
                Try
                    m_mutex.WaitOne()
                    If m_qMsgs.Count <= 0 Then
                        ' The event is reset while the mutex is held, so a Set from GiveMsg can
                        ' only come after this reset and will release the WaitOne.
                        m_evtMsgs.Reset()
                        m_mutex.ReleaseMutex()
                        m_evtMsgs.WaitOne()

                    Else
                        m_mutex.ReleaseMutex()

                    End If
                Catch ex As Exception


                End Try
                Try

                    If m_bStop Then Exit Sub
                    If m_qMsgs.Count <= 0 Then Continue While
                    stCh = m_qMsgs.Dequeue
                    DecodeMsg(stCh)
                    Exit While
                Catch ex As Exception

                    Exit Sub
                End Try
            End While

        End While

    End Sub
    ''' <summary>
    ''' Stops the connection thread first so that the socket closes before the other two loops are
    ''' told to end.
    ''' </summary>
    Public Sub DisConnect()
        Me.EnableConnection() = False
        Me.EnableMsg() = False
        EnableCommands = False
        m_Parent.bRetry = False
    End Sub
    ''' <summary>
    ''' Starts the three threads, which were created in the constructor but not started. An empty
    ''' string means they started without an exception.
    ''' </summary>
    Public Function Connect(ByVal sServer As String) As String
        Try
            m_sServer = sServer
            m_Parent.bRetry = True
            Me.EnableConnection() = True
            Me.EnableMsg() = True
            EnableCommands() = True
            Return String.Empty
        Catch ex As Exception

            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Uses one stream for the current connection. If m_client is not set yet or is closed,
    ''' GetStream throws and the method returns, and tr_Command calls it again about 5 s later.
    ''' </summary>
    Private Sub Command()
        Dim Phr() As [Byte]
        Dim ns As NetworkStream = Nothing

        Try

            ns = m_client.GetStream()
        Catch ex As Exception

            Exit Sub
        End Try

        Dim stCh As String = String.Empty
        While Not Me.m_bStop
            While True
                Try
                    m_mutexCommand.WaitOne()
                    If m_qCommand.Count <= 0 Then
                        m_evtCommand.Reset()
                        m_mutexCommand.ReleaseMutex()
                        m_evtCommand.WaitOne()

                    Else
                        m_mutexCommand.ReleaseMutex()

                    End If
                Catch ex As Exception

                End Try
                Try
                    If m_bStop Then Exit Sub
                    If m_qCommand.Count <= 0 Then Continue While

                    Try


                        stCh = ""
                        ' Peek leaves the command queued until it has been written, so a failed
                        ' write does not lose it.
                        stCh = m_qCommand.Peek
                    Catch ex As Exception

                    End Try
                    If stCh.Length <= 0 Then Continue While
                    Phr = System.Text.Encoding.GetEncoding(1256).GetBytes(stCh)
                    ' The write and the Dequeue hold the mutex of ClearCommands, so an answer to a
                    ' prompt that arrives in between is not the command removed.
                    m_mutexCommand.WaitOne()
                    Try
                        ns.Write(Phr, 0, Phr.Length)
                        ' The logged copy masks this text as [****], while the bytes already
                        ' written hold the text itself.
                        stCh = stCh.Replace("CREDENTIAL_PLACEHOLDER", "[****]")
                        m_Parent.BeginInvoke(m_Parent._dlgAddlog, New Object() {Me.Server, stCh, enmMsgType.Command})
                        If m_qCommand.Count > 0 Then
                            Try
                                m_qCommand.Dequeue()
                            Catch ex As Exception

                            End Try

                        End If
                    Finally
                        m_mutexCommand.ReleaseMutex()
                    End Try
                    System.Threading.Interlocked.Add(m_nSentBytes, Phr.Length)
                    Exit While
                Catch ex As Exception

                    ' A write failure, such as a closed connection, ends this call, and tr_Command
                    ' starts a new one on the next connection.
                    Exit Sub
                End Try
            End While
        End While
        ' This write runs only when the outer loop sees m_bStop right after a successful write.
        ' The Exit Sub paths above return without it.
        Try
            Phr = System.Text.Encoding.GetEncoding(1256).GetBytes("#0#RESET!")
            ns.Write(Phr, 0, Phr.Length)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Calls Command again every 50 ms plus 101 × 50 ms whenever it returns, until m_bStop is set.
    ''' </summary>
    Private Sub tr_Command()
        While Not Me.m_bStop
            Try
                Threading.Thread.Sleep(50)
                Command()
                If m_bStop Then Exit Sub
            Catch ex As Exception

            End Try
            For i As Integer = 0 To 100
                If m_bStop Then Exit Sub
                Threading.Thread.Sleep(50)
            Next
        End While
    End Sub
    Public Sub ClearCommands()
        m_mutexCommand.WaitOne()
        m_qCommand.Clear()
        m_mutexCommand.ReleaseMutex()

    End Sub
    ''' <summary>
    ''' A CR is appended to each command as its line end, and the Set wakes the command thread if it
    ''' is waiting on an empty queue.
    ''' </summary>
    Public Sub SendCommand(ByVal sS As String)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
    End Sub
    ''' <summary>
    ''' The command is registered with the manager before it is queued, so a report that arrives
    ''' soon after the write already has a pending entry to match.
    ''' </summary>
    Private Function AddCommand(ByVal sS As String) As clsCommand
        Dim itemC As clsCommand = Nothing
        itemC = m_CommandMgr.AddCommand(sS)
        m_mutexCommand.WaitOne()
        m_qCommand.Enqueue(sS & vbCr)
        m_evtCommand.Set()
        m_mutexCommand.ReleaseMutex()
        Return itemC

    End Function
    ''' <summary>
    ''' The queues are wrapped with Queue.Synchronized because the worker threads also call Count,
    ''' Peek and Dequeue outside the mutexes.
    ''' </summary>
    Public Sub New(ByVal sServer As String, ByVal parent As frmTelnet, ByVal Port As Integer)
        m_trConnect = New Thread(AddressOf tr_Connect)
        m_trMsg = New Thread(AddressOf tr_Msg)
        m_evtMsgs = New ManualResetEvent(False)
        m_mutex = New Mutex(False)
        m_qMsgs = New Queue
        m_qMsgs = Queue.Synchronized(m_qMsgs)

        m_qCommand = New Queue
        m_qCommand = Queue.Synchronized(m_qCommand)
        m_trCommand = New Thread(AddressOf tr_Command)
        m_sServer = sServer
        m_CommandMgr = New clsCommandsMgr
        m_Parent = parent
        m_port = Port
    End Sub
    ''' <summary>
    ''' Keeps the commands that await a report. A report sets the first matching entries' Answer and
    ''' signals their WaitHandle. Entries that are answered, timed out or canceled are removed.
    ''' </summary>
    Private Class clsCommandsMgr
        Inherits ObjectModel.Collection(Of clsCommand)
        ''' <summary>
        ''' First fires 5 s after creation, then every 2 s.
        ''' </summary>
        Private m_timerTimeOut As New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf timer_TimeOut), Nothing, 5000, 2000)
        Public Function AddCommand(ByVal Command As String) As clsCommand
            Dim item As clsCommand = Nothing

            SyncLock Me
                Try

                    item = New clsCommand(Command)
                    Me.Add(item)
                Catch ex As Exception

                End Try
                Return item
            End SyncLock


        End Function
        Public Function CheckCommand(ByVal sCommand As String) As Boolean

            SyncLock Me
                Try

                    For i As Integer = 0 To Me.Count - 1
                        If Me.Item(i).Command = sCommand Then
                            Return True
                        End If
                    Next
                    Return False
                Catch ex As Exception

                End Try
                Return False

            End SyncLock
        End Function
        ''' <summary>
        ''' Server text is uppercased with spaces and '&gt;' removed. A command of the form
        ''' "UNKNOWNHOST:srv" matches that server. A command "srv1: symbol x" matches server "SRV1"
        ''' because its rest, "SYMBOLX", contains "SYMBOL". Any other two-part command, or one
        ''' naming a different server, does not match.
        ''' </summary>
        Private Function CheckAnswer(ByVal sServer As String, ByVal scommand As String, ByVal sanswer As String) As Boolean
            sServer = UCase(sServer.Replace(" ", ""))
            If sServer.Contains("<") Then
                Return False
            End If
            sServer = UCase(sServer.Replace(">", ""))
            Dim s1 As String
            Dim s() As String = scommand.Split(":", 2, StringSplitOptions.RemoveEmptyEntries)

            s1 = UCase(Trim(scommand)).Replace(" ", "")
            If s.Length > 1 Then
                s(1) = UCase(s(1).Replace(" ", ""))
                s(0) = UCase(s(0).Replace(" ", ""))
                If (s(0) = "UNKNOWNHOST" And s(1) = sServer) Then
                    Return True
                End If
                If s(0) = sServer Then
                    s1 = s(1)

                Else
                    Return False
                End If

            Else
                ' A command with no colon, such as the "?" that Help sends, is answered by the next
                ' report.
                Return True
            End If
            s1 = s1.Replace(vbLf, "").Replace(vbCr, "")
            If s1.Contains("SYMBOL") Then
                Return True
            End If
            Return False


        End Function
        ''' <summary>
        ''' Each matching entry that is not timed out or canceled takes this report. Answered
        ''' entries are then removed.
        ''' </summary>
        Public Sub Answer(ByVal sServer As String, ByVal sAnswer As String)
            If Me.Count > 0 Then
                SyncLock Me
                    Try

                        For i As Integer = 0 To Me.Count - 1
                            If Not (i >= Me.Count) Then
                                If Not (Me.Item(i).TimeOut) Then
                                    If Not (Me.Item(i).Canceled) Then
                                        If CheckAnswer(sServer, Me.Item(i).Command, sAnswer) Then
                                            If Not (Me.Item(i).Answered) Then
                                                Me.Item(i).Answer = sAnswer
                                                Me.Item(i).WaitHandle.Set()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next


                        ' A For loop keeps the bound it computed at the start, so after RemoveAt
                        ' the index is stepped back and the i >= Count guard ends the loop once
                        ' the list has shrunk.
                        For i As Integer = 0 To Me.Count - 1
                            If Not (i >= Me.Count) AndAlso Me.Item(i).Answered Then
                                Me.RemoveAt(i)
                                i -= 1
                            ElseIf i >= Me.Count Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If

        End Sub
        ''' <summary>
        ''' Every entry with this exact command text is flagged, signaled and removed. After each
        ''' removal the scan restarts from the top because the For bound is fixed.
        ''' </summary>
        Public Sub CanceledActually(ByVal sCommand As String)
            Dim i As Integer
            If Me.Count > 0 Then
                SyncLock Me
                    Try

label0:

                        For i = 0 To Me.Count - 1
                            If Me.Item(i).Command = sCommand Then
                                Me.Item(i).Canceled = True
                                Me.Item(i).WaitHandle.Set()
                                Me.RemoveAt(i)
                                GoTo label0
                            End If
                        Next

                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
        ''' <summary>
        ''' Entries older than 50 s are flagged and signaled, so a waiter wakes with Answer still
        ''' "No Answer.". They are then removed, with the same index step-back as in Answer.
        ''' </summary>
        Private Sub timer_TimeOut(ByVal state As Object)
            Dim timeSt As New TimeSpan
            If Me.Count > 0 Then
                SyncLock Me
                    Try
                        Dim i As Integer
                        For i = 0 To Me.Count - 1
                            timeSt = Now() - Me.Item(i).SentTime
                            If (timeSt.TotalSeconds > 50) And Not (Me.Item(i).TimeOut) Then
                                Me.Item(i).TimeOut = True
                                Me.Item(i).WaitHandle.Set()
                            End If
                        Next

                        For i = 0 To Me.Count - 1
                            If i < Me.Count Then
                                If Me.Item(i).TimeOut Then
                                    Me.Item(i).WaitHandle.Set()
                                    Me.RemoveAt(i)
                                    i -= 1
                                End If
                            ElseIf i >= Me.Count Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If
        End Sub
        Public Sub ClearCommands()

            If Me.Count > 0 Then
                SyncLock Me
                    Try

                        Me.Clear()
                    Catch ex As Exception

                    End Try
                End SyncLock
            End If

        End Sub
    End Class
    Private Class clsCommand
        Private m_sCommand As String
        ''' <summary>
        ''' The send time is taken when the object is created, which is when AddCommand registers
        ''' it, just before the command is queued.
        ''' </summary>
        Private m_dSendTime As Date = Now
        Private m_bTimeOut As Boolean
        Private m_bCanceled As Boolean
        Private m_evt As ManualResetEvent
        Private m_sAnswer As String
        Public Const NoAnswer As String = "No Answer."
        Public Property Answer() As String
            Get
                Return m_sAnswer
            End Get
            Set(ByVal value As String)
                m_sAnswer = value
            End Set
        End Property
        Public Property WaitHandle() As ManualResetEvent
            Get
                SyncLock m_evt
                    Try
                        Return m_evt
                    Catch ex As Exception
                        Return Nothing

                    End Try
                End SyncLock
            End Get
            Set(ByVal value As System.Threading.ManualResetEvent)
                m_evt = value
            End Set
        End Property
        Public Property TimeOut() As Boolean
            Get
                Return m_bTimeOut
            End Get
            Set(ByVal value As Boolean)
                m_bTimeOut = value
            End Set
        End Property
        ''' <summary>
        ''' The setter ignores value: any assignment leaves the flag True.
        ''' </summary>
        Public Property Canceled() As Boolean
            Get
                Return m_bCanceled
            End Get
            Set(ByVal value As Boolean)
                m_bCanceled = True
            End Set
        End Property
        Public ReadOnly Property Command() As String
            Get
                Return m_sCommand
            End Get
        End Property
        Public ReadOnly Property SentTime() As Date
            Get
                Return m_dSendTime
            End Get
        End Property
        ''' <summary>
        ''' An entry counts as answered once Answer holds anything other than the NoAnswer sentinel.
        ''' </summary>
        Public ReadOnly Property Answered() As Boolean
            Get
                Return IIf(m_sAnswer = NoAnswer, False, True)
            End Get
        End Property
        Public Sub New(ByVal sCommand As String)
            Me.m_sCommand = sCommand
            m_bCanceled = False
            m_bTimeOut = False
            m_evt = New ManualResetEvent(False)
            m_evt.Reset()
            m_sAnswer = NoAnswer

        End Sub
    End Class
End Class
