''' <summary>
''' Windows Forms client window that connects to a server and port, shows its messages in a
''' colour-coded list, and sends typed commands back. Load takes "server,port" from the command
''' line, or from InitPorts or the ServerPort dialog, then calls btnConnect_Click to build a
''' clsGeneralClient that is given this form. The public delegate fields, created in New before Load
''' runs, wrap AddLog, ConnectionStateChanged and ShowRetry. Timer1 copies byte counters from the
''' client while the status label is green. The list can be saved to a file, cleared, paused or
''' shown without the time column.
''' </summary>
Public Class frmTelnet
    Private m_Client As clsGeneralClient
    Private m_sServer As String = "LOCALHOST"
    Private m_nPort As Integer = 2022
    Public bRetry As Boolean = True 'To reconnect when ever it disconnect except when exit
    Private m_serverport As dlgServerPort
    ''' <summary>
    ''' Replaces the captions of five controls with fixed strings; Load calls it after connecting.
    ''' </summary>
    Sub ChangeUI()
        btnSend.Text = "فرستادن"
        lblcSent.Text = "فرستاده"
        lblcReceived.Text = "دریافت شده"
        rbRawData.Text = "نمایش اطلاعات خام"
        rbDateTime.Text = "نمایش تاریخ و زمان"
    End Sub
    Public Property ServerPort() As dlgServerPort
        Get
            ' The dialog is rebuilt if it was disposed, so later reads never touch a disposed
            ' form; Load depends on getting the same instance back to read txtServer and txtPort
            ' after ShowDialog.
            If m_serverport Is Nothing OrElse m_serverport.IsDisposed Then
                m_serverport = New dlgServerPort
            End If
            Return m_serverport
        End Get
        Set(ByVal value As dlgServerPort)
            m_serverport = value
        End Set
    End Property

    Private Sub btnSaveLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLogs.Click
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim filename As String = sfd.FileName
            Try
                Dim i As Integer
                Dim s As String = ""
                For i = 0 To lvsMsg.Items.Count - 1
                    ' In raw mode the time is left out, though the time column is only narrowed on
                    ' screen, not removed.
                    If rbDateTime.Checked AndAlso lvsMsg.Items(i).SubItems.Count > 1 Then
                        s += "[" + lvsMsg.Items(i).Text + "]"
                    End If
                    ' Items added by btnSend have only one subitem, the command text. Log items
                    ' have two, giving "[time]message" lines, or the message alone in raw mode.
                    If lvsMsg.Items(i).SubItems.Count = 1 Then
                        s += lvsMsg.Items(i).SubItems(0).Text + vbCrLf
                    Else
                        s += lvsMsg.Items(i).SubItems(1).Text + vbCrLf
                    End If
                Next
                ' FileMode.Create overwrites an existing file of the same name.
                Dim myFileStream As New System.IO.FileStream(filename, IO.FileMode.Create)
                ' The text is written in code page 1256 instead of the .NET default encoding.
                Dim myByte() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes(s)
                myFileStream.Write(myByte, 0, myByte.Length())
                myFileStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message + vbCrLf + "in Save Archive server messages", MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    Private Sub btnclear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclear.Click
        ' Anything other than Yes leaves the list as it is.
        If MsgBox("Are you sure you want to delete all received messages?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        SyncLock lvsMsg
            lvsMsg.Items.Clear()
        End SyncLock
    End Sub

    Private Sub cmbCommand_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCommand.KeyDown
        ' btnSend_Click does not check for empty text, so this handler skips Enter on an empty
        ' box.
        If e.KeyData = Keys.Enter AndAlso cmbCommand.Text.Length > 0 Then
            btnSend_Click(Me, Nothing)
        End If
    End Sub

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' Nothing is shown or sent until a client exists with commands enabled. The command is
        ' listed in green at the end, after the log entries.
        If m_Client IsNot Nothing AndAlso m_Client.EnableCommands Then
            Dim lvs As New ListViewItem(cmbCommand.Text)
            lvs.ForeColor = Color.Green

            lvsMsg.Items.Add(lvs)
            m_Client.SendCommand(cmbCommand.Text)
        End If
    End Sub

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReConnect.Click
        ' On the first call m_Client is Nothing, so these sets throw and the error is ignored;
        ' later calls turn off the old client's three flags before it is replaced.
        Try
            m_Client.EnableConnection = False
            m_Client.EnableMsg = False
            m_Client.EnableCommands = False
        Catch ex As Exception

        End Try
        Try
            ' Uses the current m_sServer and m_nPort, so a reconnect always targets the values
            ' Load settled on.
            m_Client = New clsGeneralClient(m_sServer, Me, m_nPort)
            m_Client.EnableConnection = True
            m_Client.EnableMsg = True
            m_Client.EnableCommands = True
        Catch ex As Exception

        End Try
    End Sub

    Sub AddLog(ByVal sServer As String, ByVal s As String, ByVal t As enmMsgType)
        Try
            ' The prefix is removed before the pause check, but while paused the line is dropped,
            ' not queued.
            s = s.Replace("Archive Server=>", "")
            If chkPause.Checked Then Exit Sub
            Dim d As DateTime = Now()
            Dim lvs As New ListViewItem(d.ToString)
            lvs.SubItems.Add(s)

            Select Case t
                Case enmMsgType.Comment
                    lvs.ForeColor = Color.DarkGray
                Case enmMsgType.Event
                    lvs.ForeColor = Color.Blue
                Case enmMsgType.Command
                    lvs.ForeColor = Color.Green
                Case enmMsgType.Report
                    lvs.ForeColor = Color.SlateBlue
                Case enmMsgType.Unknown
                    lvs.ForeColor = Color.Red

            End Select

            lvsMsg.Items.Add(lvs)
            ' Commands added by btnSend count toward the same 1000 items, but only this path
            ' trims; adding the 1001st item removes the oldest one.
            If lvsMsg.Items.Count > 1000 Then
                lvsMsg.Items.RemoveAt(0)
            End If
            ' Scrolls to the newest item so the list follows incoming messages.
            lvsMsg.Items(lvsMsg.Items.Count - 1).EnsureVisible()
        Catch ex As Exception

        End Try
    End Sub

    Sub ConnectionStateChanged(ByVal sServer As String, ByVal enmState As enmConnectionState)
        Select Case enmState
            Case enmConnectionState.Finding
                lblStatus.Text = "Finding"
                btnReConnect.Text = "Connect"
                lblStatus.ForeColor = Color.Blue
            Case enmConnectionState.Connected
                lblStatus.Text = "Connected"
                btnReConnect.Text = "Reconnect"
                lblStatus.ForeColor = Color.Green
            Case enmConnectionState.Connecting
                lblStatus.Text = "Connecting"
                btnReConnect.Text = "Reconnect"
                lblStatus.ForeColor = Color.GreenYellow
            Case enmConnectionState.DisConnected
                lblStatus.Text = "Dis Connected"
                btnReConnect.Text = "Connect"
                lblStatus.ForeColor = Color.Red
            ' UnKnown leaves the button caption as the previous state set it.
            Case enmConnectionState.UnKnown
                lblStatus.Text = "UnKnown"
                lblStatus.ForeColor = Color.Magenta
        End Select
    End Sub

    Sub ShowRetry(ByVal sserver As String, ByVal itry As Integer)
        ' Shown as a grey Comment line, e.g. "srv=>Connection lost, retry 3" for itry 3.
        AddLog(sserver, sserver & "=>Connection lost, retry " & itry, enmMsgType.Comment)
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Built here so they exist before Load creates the client, which receives Me.
        _dlgAddlog = New dlgAddLog(AddressOf AddLog)
        _dlgConnectionStateChanged = New dlgConnectionStateChanged(AddressOf ConnectionStateChanged)
        _dlgTryToConnect = New dlgTryToConnect(AddressOf ShowRetry)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmTelnet_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Throws when no client was ever made, e.g. when Load closed the form after the dialog
            ' was cancelled; that error is ignored.
            m_Client.DisConnect()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' A green status label stands for the Connected state set in ConnectionStateChanged,
            ' so counters are copied only while connected.
            If m_Client IsNot Nothing AndAlso lblStatus.ForeColor = Color.Green Then
                lblReceived.Text = m_Client.nReceivedBytes
                lblSent.Text = m_Client.nSentBytes
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private bInitServerPort As Boolean = False
    ''' <summary>
    ''' Only has effect if called before Load; with bInitServerPort set, Load skips the ServerPort
    ''' dialog.
    ''' </summary>
    Sub InitPorts(ByVal sServer As String, ByVal nPort As Integer)
        Try
            m_sServer = sServer
            m_nPort = nPort
            bInitServerPort = True
        Catch ex As Exception

        End Try
    End Sub
    Public Delegate Sub dlgAddLog(ByVal sServer As String, ByVal s As String, ByVal t As enmMsgType)
    Public _dlgAddlog As dlgAddLog
    Public Delegate Sub dlgConnectionStateChanged(ByVal sServer As String, ByVal enmState As enmConnectionState)
    Public _dlgConnectionStateChanged As dlgConnectionStateChanged
    Public Delegate Sub dlgTryToConnect(ByVal sServer As String, ByVal iCount As Integer)
    Public _dlgTryToConnect As dlgTryToConnect
    Private Sub frmTelnet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As String = Microsoft.VisualBasic.Command()
        Dim arr() As String = Nothing
        If cmd IsNot Nothing AndAlso cmd.Contains(",") Then
            arr = cmd.Split(",")
            If arr.Length > 0 Then
                m_sServer = arr(0) '\\127.0.0.1,2022
                ' Split on a string that contains a comma always gives at least two parts, so
                ' arr(1) exists. MinPort is 0, so port 0 is rejected; a failed parse also leaves
                ' m_nPort at 0, and the dialog below then sets it.
                If Integer.TryParse(arr(1), m_nPort) AndAlso m_nPort > Net.IPEndPoint.MinPort AndAlso m_nPort <= Net.IPEndPoint.MaxPort Then
                    bInitServerPort = True
                End If
            End If
        End If

        If bInitServerPort = False Then ' Enter it from screen
            ' Cancelling the dialog closes the form without any client being created.
            If ServerPort.ShowDialog() = Windows.Forms.DialogResult.OK Then
                m_sServer = ServerPort.txtServer.Text
                m_nPort = CInt(ServerPort.txtPort.Text)
            Else
                Me.Close()
                Exit Sub
            End If
        End If


        Me.Text = "Connect to " + m_sServer + "[Port:" + m_nPort.ToString + "]"
        lblServerName.Text = m_sServer
        btnConnect_Click(Me, Nothing)
        ChangeUI()

    End Sub

    Private Sub rbRawData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRawData.CheckedChanged
        If rbRawData.Checked Then
            ' A width of 1 hides the time column without removing it, so switching back restores
            ' it at 150.
            lvsMsg.Columns(0).Width = 1
        Else
            lvsMsg.Columns(0).Width = 150
        End If
    End Sub

    Private Sub chkPause_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPause.CheckedChanged
        If chkPause.Checked Then
            ' While paused the button shows the resume image; otherwise it shows the pause image.
            chkPause.Image = My.Resources.Resources.DataContainer_MoveNextHS
        Else
            chkPause.Image = My.Resources.Resources.PauseHS
        End If
    End Sub
End Class
