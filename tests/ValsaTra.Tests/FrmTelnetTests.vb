' Each test drives a frmTelnet made by the test against ArchiveServerSide, as the program joins
' them: InitPorts, Show(), then the server's chunks and the form's controls.
Public Class FrmTelnetTests
    Implements IDisposable
    Private ReadOnly m_Server As New ArchiveServerSide
    Private m_Form As frmTelnet

    Private Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal nSeconds As Integer = 10) As Boolean
        Return ArchiveServerSide.WaitFor(condition, nSeconds)
    End Function

    Private Sub Open()
        m_Form = New frmTelnet
        m_Form.InitPorts("127.0.0.1", m_Server.Port)
        m_Form.Show()
        Assert.True(m_Server.Accept(), "the client did not connect")
    End Sub

    Private Sub LogIn()
        Open()
        m_Server.Write("*Please Enter your UserName.")
        Assert.True(m_Server.ReadUntil("CREDENTIAL_PLACEHOLDER" & vbCr))
        m_Server.Write("*Please Enter your Password.")
        Assert.True(m_Server.ReadUntil("CREDENTIAL_PLACEHOLDER" & vbCr & "CREDENTIAL_PLACEHOLDER" & vbCr))
        m_Server.Write("*WellCome.")
        Assert.True(WaitFor(Function() m_Form.lblStatus.Text = "Connected"), "status is " & m_Form.lblStatus.Text)
    End Sub

    Private Function LogLines() As List(Of String)
        Dim lines As New List(Of String)
        For Each item As ListViewItem In m_Form.lvsMsg.Items
            lines.Add(item.SubItems(item.SubItems.Count - 1).Text)
        Next
        Return lines
    End Function

    Private Function LogItem(ByVal sText As String) As ListViewItem
        For Each item As ListViewItem In m_Form.lvsMsg.Items
            If item.SubItems(item.SubItems.Count - 1).Text = sText Then Return item
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then
            m_Form.Close()
            m_Form.Dispose()
        End If
        m_Server.Dispose()
    End Sub

    <Fact>
    Public Sub LogsInWithTheCredentialAndTurnsConnected()
        LogIn()
        Assert.Equal(Color.Green, m_Form.lblStatus.ForeColor)
        Assert.True(WaitFor(Function() LogLines().FindAll(Function(s) s = "[****]" & vbCr).Count = 2))
        Assert.DoesNotContain(LogLines(), Function(s) s.Contains("CREDENTIAL_PLACEHOLDER"))
    End Sub
End Class
