' Each test drives a frmTelnet made by the test against ArchiveServerSide, as the program joins
' them: InitPorts, Show(), then the server's chunks and the form's controls.
Public Class FrmTelnetTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test and disposes it afterwards, so each
    ''' test gets its own listener on a free loopback port.
    ''' </summary>
    Private ReadOnly m_Server As New ArchiveServerSide
    ''' <summary>
    ''' Set by Open or by the test itself. It stays Nothing in a test that builds no form, which is
    ''' why Dispose checks it.
    ''' </summary>
    Private m_Form As frmTelnet

    ''' <summary>
    ''' Shorthand so the tests read as plain conditions. The timeout is in seconds.
    ''' </summary>
    Private Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal nSeconds As Integer = 10) As Boolean
        Return ArchiveServerSide.WaitFor(condition, nSeconds)
    End Function

    ' The dialog is modal, so a timer running inside its loop answers it. Unasked, it is
    ' cancelled, so a dialog that should not come fails the test instead of waiting.
    Private Sub ShowForm(Optional ByVal answer As Action(Of dlgServerPort) = Nothing)
        ' The 100 ms timer ticks inside whatever message loop is running, including the one of a
        ' modal dialog opened during Show.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 ' Ticks that come before the dialog appears do nothing. With
                                 ' InitPorts the dialog never appears, so every tick stops here.
                                 If Not m_Form.ServerPort.Visible Then Exit Sub
                                 ' The timer is stopped before answering so that the dialog is
                                 ' answered only once.
                                 tmr.Stop()
                                 If answer Is Nothing Then
                                     m_Form.ServerPort.Cancel_Button.PerformClick()
                                 Else
                                     answer(m_Form.ServerPort)
                                 End If
                             End Sub
        tmr.Start()
        ' The timer has to be started before Show, because a modal dialog opened during Show keeps
        ' Show from returning until the dialog closes.
        m_Form.Show()
        ' Stopping the timer here keeps a leftover timer from acting on a later dialog.
        tmr.Stop()
    End Sub

    Private Sub Open()
        m_Form = New frmTelnet
        ' InitPorts before Show is expected to skip the dialog. If the dialog came anyway,
        ' ShowForm would cancel it and Accept below would fail.
        m_Form.InitPorts("127.0.0.1", m_Server.Port)
        ShowForm()
        ' Accept waits up to ten seconds for the form's connection and clears Received, so later
        ' reads see only this link's text.
        Assert.True(m_Server.Accept(), "the client did not connect")
    End Sub

    Private Sub LogIn()
        Open()
        ' The client must answer each prompt with the credential and a CR. The second read expects
        ' both answers in order, since Received keeps everything sent on this link.
        m_Server.Write("*Please Enter your UserName.")
        Assert.True(m_Server.ReadUntil("CREDENTIAL_PLACEHOLDER" & vbCr))
        m_Server.Write("*Please Enter your Password.")
        Assert.True(m_Server.ReadUntil("CREDENTIAL_PLACEHOLDER" & vbCr & "CREDENTIAL_PLACEHOLDER" & vbCr))
        ' *WellCome ends the login. The label changes through the form's queue, so the test waits
        ' for it instead of checking at once.
        m_Server.Write("*WellCome.")
        Assert.True(WaitFor(Function() m_Form.lblStatus.Text = "Connected"), "status is " & m_Form.lblStatus.Text)
    End Sub

    ''' <summary>
    ''' Each item's last subitem is read whatever its subitem count, so lines compare without the
    ''' time column.
    ''' </summary>
    Private Function LogLines() As List(Of String)
        Dim lines As New List(Of String)
        For Each item As ListViewItem In m_Form.lvsMsg.Items
            lines.Add(item.SubItems(item.SubItems.Count - 1).Text)
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Returns the first item whose last subitem equals sText, or Nothing. The colour tests read
    ''' ForeColor from it, so a missing line fails there with a null reference.
    ''' </summary>
    Private Function LogItem(ByVal sText As String) As ListViewItem
        For Each item As ListViewItem In m_Form.lvsMsg.Items
            If item.SubItems(item.SubItems.Count - 1).Text = sText Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The form is closed before the listener stops.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then
            m_Form.Close()
            m_Form.Dispose()
        End If
        m_Server.Dispose()
    End Sub

    <Fact>
    Public Sub LogsInWithTheCredentialAndTurnsConnected()
        ' LogIn has already waited for Connected, so the colour can be checked right away.
        LogIn()
        Assert.Equal(Color.Green, m_Form.lblStatus.ForeColor)
        ' Each credential answer is expected in the log as [****] followed by CR, two in all,
        ' while the real text never appears.
        Assert.True(WaitFor(Function() LogLines().FindAll(Function(s) s = "[****]" & vbCr).Count = 2))
        Assert.DoesNotContain(LogLines(), Function(s) s.Contains("CREDENTIAL_PLACEHOLDER"))
    End Sub

    <Fact>
    Public Sub InitPortsSkipsTheDialogAndNamesTheServer()
        Open()
        Assert.Equal("Connect to 127.0.0.1[Port:" & m_Server.Port & "]", m_Form.Text)
        Assert.Equal("127.0.0.1", m_Form.lblServerName.Text)
    End Sub

    <Fact>
    Public Sub LabelsShowPersianTextsAfterLoad()
        Open()
        ' These texts are compared after Show, so the form's Load handler has already run.
        Assert.Equal("فرستادن", m_Form.btnSend.Text)
        Assert.Equal("دریافت شده", m_Form.lblcReceived.Text)
    End Sub

    <Fact>
    Public Sub ServerPortDialogConnectsToWhatWasTyped()
        m_Form = New frmTelnet
        ' Without InitPorts the dialog opens, and the timer fills it in and clicks OK.
        ShowForm(Sub(dlg)
                     dlg.txtServer.Text = "127.0.0.1"
                     dlg.txtPort.Text = m_Server.Port.ToString
                     dlg.OK_Button.PerformClick()
                 End Sub)
        Assert.True(m_Server.Accept())
        Assert.Equal("Connect to 127.0.0.1[Port:" & m_Server.Port & "]", m_Form.Text)
    End Sub

    <Fact>
    Public Sub ServerPortDialogCancelClosesTheProgram()
        m_Form = New frmTelnet
        ' Cancel is expected to hide the form without connecting. Accept(1) waits one second for a
        ' connection that must not come.
        ShowForm(Sub(dlg) dlg.Cancel_Button.PerformClick())
        Assert.True(WaitFor(Function() Not m_Form.Visible))
        Assert.False(m_Server.Accept(1))
    End Sub

    <Fact>
    Public Sub MessagesAreJoinedAcrossChunksAndReadInCodePage1256()
        Open()
        ' Each chunk ends a message, so its line shows that the chunk was read on its own.
        m_Server.Write("A=>one.ARCHIVE=>سلام wor")
        ' The first chunk holds one whole message and the start of another, so only A=>one can
        ' show until the rest arrives.
        Assert.True(WaitFor(Function() LogLines().Contains("A=>one")))
        ' "$" also ends a message, so the held ARCHIVE text is joined with "ld" to make the second
        ' line, while "**ev" waits.
        m_Server.Write("ld$**ev")
        Assert.True(WaitFor(Function() LogLines().Count = 2))
        ' "ent." completes the event, which is logged without its leading "**". "*rest" has no end
        ' yet, so there are still three lines.
        m_Server.Write("ent.*rest")
        Assert.True(WaitFor(Function() LogLines().Count = 3))
        ' A "." and then a "$" in one chunk: nothing before the "$" is kept for the next chunk.
        m_Server.Write(".B=>x$")
        ' The leading "." ends "*rest" and the "$" ends "B=>x", which makes five lines.
        Assert.True(WaitFor(Function() LogLines().Count = 5))
        m_Server.Write("C=>y.")
        Assert.True(WaitFor(Function() LogLines().Contains("C=>y")))
        ' The non-Latin text matches only if both sides turn it into bytes with code page 1256.
        Assert.Equal(New List(Of String) From {"A=>one", "ARCHIVE=>سلام world", "event", "*rest", "B=>x", "C=>y"}, LogLines())
    End Sub

    <Fact>
    Public Sub EachKindHasItsTypeAndLegendColour()
        Open()
        ' One chunk holds five messages: a report, a comment, an event at the start, an event
        ' after text, and an odd separator.
        m_Server.Write("ARCHIVE=>report.*comment.**event.text**inside.SRV<-odd.")
        Assert.True(WaitFor(Function() LogLines().Count = 5))
        Assert.Equal(Color.SlateBlue, LogItem("ARCHIVE=>report").ForeColor)
        Assert.Equal(Color.DarkGray, LogItem("*comment").ForeColor)
        Assert.Equal(Color.Blue, LogItem("event").ForeColor)
        ' For "text**inside", only the part after "**" is expected, coloured as an event.
        Assert.Equal(Color.Blue, LogItem("inside").ForeColor)
        ' "SRV<-odd" is expected to come back rewritten as "SRV<=>odd" and shown in red.
        Assert.Equal(Color.Red, LogItem("SRV<=>odd").ForeColor)
    End Sub

    <Fact>
    Public Sub LogKeepsTheNewest1000Lines()
        Open()
        Dim s As New System.Text.StringBuilder
        ' 1001 messages go out in one write, so the first one has to be dropped once the log holds
        ' 1000.
        For i As Integer = 1 To 1001
            s.Append("A=>m" & i & ".")
        Next
        m_Server.Write(s.ToString)
        ' The wait is sixty seconds because a thousand items pass through the form's queue one by
        ' one.
        Assert.True(WaitFor(Function() LogItem("A=>m1001") IsNot Nothing, 60))
        Assert.Equal(1000, m_Form.lvsMsg.Items.Count)
        ' The oldest line kept is m2, which shows that lines are removed from the front.
        Assert.Equal("A=>m2", LogLines()(0))
    End Sub

    <Fact>
    Public Sub SendButtonListsTheCommandAndSendsItWithCR()
        Open()
        ' The text is typed straight into the box. The item is logged during the click, before
        ' anything is read from the link.
        m_Form.cmbCommand.Text = "TIME?"
        m_Form.btnSend.PerformClick()
        ' The first column of a sent line holds the command itself in green. The server must then
        ' read it ending in CR.
        Assert.Equal("TIME?", m_Form.lvsMsg.Items(0).Text)
        Assert.Equal(Color.Green, m_Form.lvsMsg.Items(0).ForeColor)
        Assert.True(m_Server.ReadUntil("TIME?" & vbCr))
    End Sub

    <Fact>
    Public Sub CountersRestartAtWellComeAndRefreshWhileConnected()
        LogIn()
        ' The counters restart at *WellCome. The received count is expected to be 5, the
        ' characters of "A=>x.", and the sent count 6, which is "TIME?" plus its CR.
        m_Server.Write("A=>x.")
        Assert.True(WaitFor(Function() m_Form.lblReceived.Text = "5"), "received " & m_Form.lblReceived.Text)
        m_Form.cmbCommand.Text = "TIME?"
        m_Form.btnSend.PerformClick()
        Assert.True(WaitFor(Function() m_Form.lblSent.Text = "6"), "sent " & m_Form.lblSent.Text)
    End Sub

    <Fact>
    Public Sub LostLinkIsShownAndRetried()
        Open()
        ' Closing the server's end is expected to log retry number 1 naming the server, followed
        ' by a new connection.
        m_Server.Client.Close()
        Assert.True(WaitFor(Function() LogLines().Contains("127.0.0.1=>Connection lost, retry 1")))
        Assert.True(m_Server.Accept(), "the client did not connect again")
    End Sub

    <Fact>
    Public Sub ReconnectDropsTheLinkAndConnectsAgain()
        Open()
        ' The first link is kept so that, after Accept replaces Client, the test can check that
        ' the form closed it.
        Dim first As Net.Sockets.TcpClient = m_Server.Client
        m_Form.btnReConnect.PerformClick()
        Assert.True(m_Server.Accept(), "no new connection")
        m_Server.Client = first
        Assert.True(m_Server.Closed(), "the first connection stays open")
    End Sub

    <Fact>
    Public Sub PauseDropsArrivingMessagesAndSwitchesItsImage()
        Open()
        Dim playImage As Image = m_Form.chkPause.Image
        m_Form.chkPause.Checked = True
        Assert.NotSame(playImage, m_Form.chkPause.Image)
        ' The status change follows the dropped message through the same queue.
        m_Server.Write("A=>dropped.*WellCome.")
        ' Connected can show only after the dropped message has gone through the queue. Waiting
        ' for it therefore shows that A=>dropped was handled and not logged.
        Assert.True(WaitFor(Function() m_Form.lblStatus.Text = "Connected"))
        m_Form.chkPause.Checked = False
        m_Server.Write("A=>kept.")
        Assert.True(WaitFor(Function() LogLines().Contains("A=>kept")))
        ' Only A=>kept is in the log.
        Assert.Equal(1, m_Form.lvsMsg.Items.Count)
    End Sub

    <Fact>
    Public Sub RawDataHidesTheTimeColumn()
        Open()
        ' The first column is expected to be 150 wide with date and time, and 1 wide with raw
        ' data.
        m_Form.rbDateTime.Checked = True
        Assert.Equal(150, m_Form.lvsMsg.Columns(0).Width)
        m_Form.rbRawData.Checked = True
        Assert.Equal(1, m_Form.lvsMsg.Columns(0).Width)
    End Sub

    <Fact>
    Public Sub CloseEndsTheConnection()
        Open()
        ' Closing the form must close its socket. Closed polls the server's end until a read shows
        ' the link has ended.
        m_Form.Close()
        Assert.True(m_Server.Closed())
    End Sub

    <Fact>
    Public Sub ClientPublicCallsConnectDecodeSendAndDisConnect()
        Open()
        ' A second client object writes to the same form. Connect is expected to return an empty
        ' string when it succeeds.
        Dim client As New clsGeneralClient("127.0.0.1", m_Form, m_Server.Port)
        Assert.Equal("", client.Connect("127.0.0.1"))
        Assert.True(m_Server.Accept())
        ' GiveMsg takes text as if it had come from the server, and the line is expected in the
        ' form's log.
        client.GiveMsg("A=>given.")
        Assert.True(WaitFor(Function() LogLines().Contains("A=>given")))
        client.SendCommand("ABOUT?")
        Assert.True(m_Server.ReadUntil("ABOUT?" & vbCr))
        ' Help blocks until the report that answers "?", so it runs beside the server's side.
        Dim help As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() client.Help)
        ' The expected text includes the earlier ABOUT?, since Received keeps all the text of this
        ' link.
        Assert.True(m_Server.ReadUntil("ABOUT?" & vbCr & "?" & vbCr))
        m_Server.Write("ARCHIVE=>the list.")
        Assert.True(WaitFor(Function() help.IsCompleted))
        ' Help is expected to return the report without "ARCHIVE=>" and without its final ".".
        Assert.Equal("the list", help.Result)
        client.DisConnect()
        ' DisConnect is expected to clear bRetry at once so that no retry follows, and the server
        ' must see the link closed.
        Assert.False(m_Form.bRetry)
        Assert.True(m_Server.Closed())
    End Sub
End Class
