<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTelnet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTelnet))
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmbCommand = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnSaveLogs = New System.Windows.Forms.Button
        Me.btnclear = New System.Windows.Forms.Button
        Me.lvsMsg = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colRaw = New System.Windows.Forms.ColumnHeader
        Me.pnl = New System.Windows.Forms.Panel
        Me.rbDateTime = New System.Windows.Forms.RadioButton
        Me.rbRawData = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.lblcEvents = New System.Windows.Forms.Label
        Me.lblcComments = New System.Windows.Forms.Label
        Me.lblcReports = New System.Windows.Forms.Label
        Me.lblcCommands = New System.Windows.Forms.Label
        Me.lblcUnknown = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblServerName = New System.Windows.Forms.Label
        Me.lblcConnectionTo = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnReConnect = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblcSent = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblcBytes = New System.Windows.Forms.Label
        Me.lblcReceived = New System.Windows.Forms.Label
        Me.lbll1 = New System.Windows.Forms.Label
        Me.lblSent = New System.Windows.Forms.Label
        Me.lblReceived = New System.Windows.Forms.Label
        Me.sfd = New System.Windows.Forms.SaveFileDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lvsMsg, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pnl, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(645, 459)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 293)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(639, 32)
        Me.Panel2.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 168.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCommand, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(639, 32)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmbCommand
        '
        Me.cmbCommand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbCommand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCommand.FormattingEnabled = True
        Me.cmbCommand.Items.AddRange(New Object() {"CLIENTS LIST?", "TIME?", "LOGOUT!", "ABOUT?", "?"})
        Me.cmbCommand.Location = New System.Drawing.Point(3, 3)
        Me.cmbCommand.Name = "cmbCommand"
        Me.cmbCommand.Size = New System.Drawing.Size(465, 21)
        Me.cmbCommand.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkPause)
        Me.Panel1.Controls.Add(Me.btnSend)
        Me.Panel1.Controls.Add(Me.btnSaveLogs)
        Me.Panel1.Controls.Add(Me.btnclear)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(474, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(162, 26)
        Me.Panel1.TabIndex = 1
        '
        'chkPause
        '
        Me.chkPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPause.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPause.Image = My.Resources.Resources.PauseHS
        Me.chkPause.Location = New System.Drawing.Point(129, -1)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(27, 23)
        Me.chkPause.TabIndex = 3
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSend.Location = New System.Drawing.Point(-5, 0)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(62, 22)
        Me.btnSend.TabIndex = 1
        Me.btnSend.Text = "Send"
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnSaveLogs
        '
        Me.btnSaveLogs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveLogs.Image = CType(resources.GetObject("btnSaveLogs.Image"), System.Drawing.Image)
        Me.btnSaveLogs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveLogs.Location = New System.Drawing.Point(96, -1)
        Me.btnSaveLogs.Name = "btnSaveLogs"
        Me.btnSaveLogs.Size = New System.Drawing.Size(27, 23)
        Me.btnSaveLogs.TabIndex = 1
        Me.btnSaveLogs.UseVisualStyleBackColor = True
        '
        'btnclear
        '
        Me.btnclear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnclear.Image = CType(resources.GetObject("btnclear.Image"), System.Drawing.Image)
        Me.btnclear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnclear.Location = New System.Drawing.Point(63, -1)
        Me.btnclear.Name = "btnclear"
        Me.btnclear.Size = New System.Drawing.Size(27, 23)
        Me.btnclear.TabIndex = 1
        Me.btnclear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnclear.UseVisualStyleBackColor = True
        '
        'lvsMsg
        '
        Me.lvsMsg.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colRaw})
        Me.lvsMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvsMsg.FullRowSelect = True
        Me.lvsMsg.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvsMsg.Location = New System.Drawing.Point(1, 1)
        Me.lvsMsg.Margin = New System.Windows.Forms.Padding(1)
        Me.lvsMsg.MultiSelect = False
        Me.lvsMsg.Name = "lvsMsg"
        Me.lvsMsg.ShowItemToolTips = True
        Me.lvsMsg.Size = New System.Drawing.Size(643, 288)
        Me.lvsMsg.TabIndex = 0
        Me.lvsMsg.UseCompatibleStateImageBehavior = False
        Me.lvsMsg.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Width = 150
        '
        'colRaw
        '
        Me.colRaw.Text = "Message"
        Me.colRaw.Width = 700
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.rbDateTime)
        Me.pnl.Controls.Add(Me.rbRawData)
        Me.pnl.Controls.Add(Me.TableLayoutPanel3)
        Me.pnl.Controls.Add(Me.lblServerName)
        Me.pnl.Controls.Add(Me.lblcConnectionTo)
        Me.pnl.Controls.Add(Me.lblStatus)
        Me.pnl.Controls.Add(Me.btnReConnect)
        Me.pnl.Controls.Add(Me.Label6)
        Me.pnl.Controls.Add(Me.lblcSent)
        Me.pnl.Controls.Add(Me.PictureBox2)
        Me.pnl.Controls.Add(Me.Label5)
        Me.pnl.Controls.Add(Me.lblcBytes)
        Me.pnl.Controls.Add(Me.lblcReceived)
        Me.pnl.Controls.Add(Me.lbll1)
        Me.pnl.Controls.Add(Me.lblSent)
        Me.pnl.Controls.Add(Me.lblReceived)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(3, 331)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(639, 125)
        Me.pnl.TabIndex = 1
        '
        'rbDateTime
        '
        Me.rbDateTime.AutoSize = True
        Me.rbDateTime.Location = New System.Drawing.Point(466, 97)
        Me.rbDateTime.Name = "rbDateTime"
        Me.rbDateTime.Size = New System.Drawing.Size(83, 17)
        Me.rbDateTime.TabIndex = 33
        Me.rbDateTime.Text = "Date && Time"
        Me.rbDateTime.UseVisualStyleBackColor = True
        '
        'rbRawData
        '
        Me.rbRawData.AutoSize = True
        Me.rbRawData.Checked = True
        Me.rbRawData.Location = New System.Drawing.Point(466, 79)
        Me.rbRawData.Name = "rbRawData"
        Me.rbRawData.Size = New System.Drawing.Size(72, 17)
        Me.rbRawData.TabIndex = 32
        Me.rbRawData.TabStop = True
        Me.rbRawData.Text = "&Raw Data"
        Me.rbRawData.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblcEvents, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblcComments, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblcReports, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lblcCommands, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lblcUnknown, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label10, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label11, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label12, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label13, 1, 4)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(255, 10)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel3.TabIndex = 31
        '
        'lblcEvents
        '
        Me.lblcEvents.AutoSize = True
        Me.lblcEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcEvents.Location = New System.Drawing.Point(5, 18)
        Me.lblcEvents.Name = "lblcEvents"
        Me.lblcEvents.Size = New System.Drawing.Size(91, 14)
        Me.lblcEvents.TabIndex = 0
        Me.lblcEvents.Text = "Events:"
        '
        'lblcComments
        '
        Me.lblcComments.AutoSize = True
        Me.lblcComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcComments.Location = New System.Drawing.Point(5, 2)
        Me.lblcComments.Name = "lblcComments"
        Me.lblcComments.Size = New System.Drawing.Size(91, 14)
        Me.lblcComments.TabIndex = 0
        Me.lblcComments.Text = "Comments:"
        '
        'lblcReports
        '
        Me.lblcReports.AutoSize = True
        Me.lblcReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcReports.Location = New System.Drawing.Point(5, 56)
        Me.lblcReports.Name = "lblcReports"
        Me.lblcReports.Size = New System.Drawing.Size(91, 20)
        Me.lblcReports.TabIndex = 0
        Me.lblcReports.Text = "Reports:"
        '
        'lblcCommands
        '
        Me.lblcCommands.AutoSize = True
        Me.lblcCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcCommands.Location = New System.Drawing.Point(5, 34)
        Me.lblcCommands.Name = "lblcCommands"
        Me.lblcCommands.Size = New System.Drawing.Size(91, 20)
        Me.lblcCommands.TabIndex = 0
        Me.lblcCommands.Text = "Commands:"
        '
        'lblcUnknown
        '
        Me.lblcUnknown.AutoSize = True
        Me.lblcUnknown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcUnknown.Location = New System.Drawing.Point(5, 78)
        Me.lblcUnknown.Name = "lblcUnknown"
        Me.lblcUnknown.Size = New System.Drawing.Size(91, 20)
        Me.lblcUnknown.TabIndex = 0
        Me.lblcUnknown.Text = "Unknwon"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.DarkGray
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(104, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 14)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "                         "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Blue
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(104, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 14)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "                         "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Green
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Location = New System.Drawing.Point(104, 34)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 20)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "                         "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.SlateBlue
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(104, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(91, 20)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "                         "
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(104, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 20)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "                         "
        '
        'lblServerName
        '
        Me.lblServerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(555, 12)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(77, 13)
        Me.lblServerName.TabIndex = 30
        Me.lblServerName.Text = "[Server Name]"
        '
        'lblcConnectionTo
        '
        Me.lblcConnectionTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblcConnectionTo.AutoSize = True
        Me.lblcConnectionTo.Location = New System.Drawing.Point(461, 14)
        Me.lblcConnectionTo.Name = "lblcConnectionTo"
        Me.lblcConnectionTo.Size = New System.Drawing.Size(73, 13)
        Me.lblcConnectionTo.TabIndex = 30
        Me.lblcConnectionTo.Text = "Connetion to:"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(462, 29)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(46, 13)
        Me.lblStatus.TabIndex = 30
        Me.lblStatus.Text = "[Status]"
        '
        'btnReConnect
        '
        Me.btnReConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReConnect.Location = New System.Drawing.Point(464, 51)
        Me.btnReConnect.Name = "btnReConnect"
        Me.btnReConnect.Size = New System.Drawing.Size(75, 23)
        Me.btnReConnect.TabIndex = 29
        Me.btnReConnect.Text = "ReConnect"
        Me.btnReConnect.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label6.Location = New System.Drawing.Point(95, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(3, 20)
        Me.Label6.TabIndex = 28
        '
        'lblcSent
        '
        Me.lblcSent.AutoSize = True
        Me.lblcSent.Location = New System.Drawing.Point(33, 48)
        Me.lblcSent.Name = "lblcSent"
        Me.lblcSent.Size = New System.Drawing.Size(29, 13)
        Me.lblcSent.TabIndex = 20
        Me.lblcSent.Text = "Sent"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(82, 38)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(33, 24)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 23
        Me.PictureBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label5.Location = New System.Drawing.Point(66, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 3)
        Me.Label5.TabIndex = 27
        '
        'lblcBytes
        '
        Me.lblcBytes.AutoSize = True
        Me.lblcBytes.Location = New System.Drawing.Point(18, 74)
        Me.lblcBytes.Name = "lblcBytes"
        Me.lblcBytes.Size = New System.Drawing.Size(38, 13)
        Me.lblcBytes.TabIndex = 24
        Me.lblcBytes.Text = "Bytes:"
        '
        'lblcReceived
        '
        Me.lblcReceived.AutoSize = True
        Me.lblcReceived.Location = New System.Drawing.Point(138, 49)
        Me.lblcReceived.Name = "lblcReceived"
        Me.lblcReceived.Size = New System.Drawing.Size(51, 13)
        Me.lblcReceived.TabIndex = 22
        Me.lblcReceived.Text = "Received"
        '
        'lbll1
        '
        Me.lbll1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lbll1.Location = New System.Drawing.Point(121, 56)
        Me.lbll1.Name = "lbll1"
        Me.lbll1.Size = New System.Drawing.Size(10, 3)
        Me.lbll1.TabIndex = 21
        '
        'lblSent
        '
        Me.lblSent.AutoSize = True
        Me.lblSent.Location = New System.Drawing.Point(49, 91)
        Me.lblSent.Name = "lblSent"
        Me.lblSent.Size = New System.Drawing.Size(13, 13)
        Me.lblSent.TabIndex = 25
        Me.lblSent.Text = "0"
        '
        'lblReceived
        '
        Me.lblReceived.AutoSize = True
        Me.lblReceived.Location = New System.Drawing.Point(138, 91)
        Me.lblReceived.Name = "lblReceived"
        Me.lblReceived.Size = New System.Drawing.Size(13, 13)
        Me.lblReceived.TabIndex = 26
        Me.lblReceived.Text = "0"
        '
        'sfd
        '
        Me.sfd.Filter = "Text files(*.txt)|*.txt|All files(*.*)|*.*"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'frmTelnet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 459)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(653, 486)
        Me.Name = "frmTelnet"
        Me.Text = "Connect to [.]"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnclear As System.Windows.Forms.Button
    Friend WithEvents btnSaveLogs As System.Windows.Forms.Button
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents cmbCommand As System.Windows.Forms.ComboBox
    Friend WithEvents lvsMsg As System.Windows.Forms.ListView
    Friend WithEvents colRaw As System.Windows.Forms.ColumnHeader
    Friend WithEvents sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblcSent As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblcBytes As System.Windows.Forms.Label
    Friend WithEvents lblcReceived As System.Windows.Forms.Label
    Friend WithEvents lbll1 As System.Windows.Forms.Label
    Friend WithEvents lblSent As System.Windows.Forms.Label
    Friend WithEvents lblReceived As System.Windows.Forms.Label
    Friend WithEvents btnReConnect As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblcConnectionTo As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblcEvents As System.Windows.Forms.Label
    Friend WithEvents lblcReports As System.Windows.Forms.Label
    Friend WithEvents lblcComments As System.Windows.Forms.Label
    Friend WithEvents lblcCommands As System.Windows.Forms.Label
    Friend WithEvents lblcUnknown As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents rbDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbRawData As System.Windows.Forms.RadioButton
End Class
