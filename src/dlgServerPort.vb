''' <summary>
''' Collects a server name and port number, returning OK only when both boxes are filled and the
''' port is valid, and Cancel from the cancel button; each failed check shows a message, focuses the
''' offending box and leaves the dialog open.
''' </summary>
Public Class dlgServerPort

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim lPort As Integer

        ' Only the length is tested, so a name of spaces alone passes.
        If txtServer.Text.Length = 0 Then
            MsgBox("Please Enter server name")
            txtServer.Focus()
            Exit Sub
        End If

        If txtPort.Text.Length = 0 Then
            MsgBox("Please Enter port number")
            txtPort.Focus()
            Exit Sub
        End If

        ' Only text that parses as a port from 1 to 65535 returns OK; a sign or surrounding spaces
        ' still parse.
        If Int32.TryParse(txtPort.Text, lPort) = True AndAlso lPort > Net.IPEndPoint.MinPort AndAlso lPort <= Net.IPEndPoint.MaxPort Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        Else
            MsgBox("Please Enter port number")
            txtPort.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Setting DialogResult before closing makes ShowDialog report Cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

End Class
