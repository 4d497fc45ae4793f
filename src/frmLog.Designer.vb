Partial Class frmLog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lViewLog1 As System.Windows.Forms.ListView
    Friend WithEvents ColHeaderDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHeaderMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHeaderText As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkTSAPI As System.Windows.Forms.CheckBox
    Friend WithEvents chkFile As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTCP As System.Windows.Forms.CheckBox
    Friend WithEvents chkUDP As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClearLog As System.Windows.Forms.Button
    Friend WithEvents chkLogFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkSMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdDecryptJournal As System.Windows.Forms.Button
    Friend WithEvents lblJournal As System.Windows.Forms.Label
    Friend WithEvents txtJournal As System.Windows.Forms.TextBox
    Friend WithEvents lblLines As System.Windows.Forms.Label
    Friend WithEvents cmdGetDump As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLog))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.chkSecurity = New System.Windows.Forms.CheckBox()
        Me.chkSMS = New System.Windows.Forms.CheckBox()
        Me.chkLogFile = New System.Windows.Forms.CheckBox()
        Me.cmdClearLog = New System.Windows.Forms.Button()
        Me.chkUDP = New System.Windows.Forms.CheckBox()
        Me.ChkTCP = New System.Windows.Forms.CheckBox()
        Me.chkFile = New System.Windows.Forms.CheckBox()
        Me.chkTSAPI = New System.Windows.Forms.CheckBox()
        Me.lViewLog1 = New System.Windows.Forms.ListView()
        Me.ColHeaderDate = New System.Windows.Forms.ColumnHeader()
        Me.ColHeaderMessage = New System.Windows.Forms.ColumnHeader()
        Me.ColHeaderText = New System.Windows.Forms.ColumnHeader()
        Me.cmdGetDump = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblLines = New System.Windows.Forms.Label()
        Me.txtJournal = New System.Windows.Forms.TextBox()
        Me.lblJournal = New System.Windows.Forms.Label()
        Me.cmdDecryptJournal = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemExit = New System.Windows.Forms.MenuItem()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(632, 304)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.lblIPAddress)
        Me.TabPage1.Controls.Add(Me.txtIPAddress)
        Me.TabPage1.Controls.Add(Me.chkSecurity)
        Me.TabPage1.Controls.Add(Me.chkSMS)
        Me.TabPage1.Controls.Add(Me.chkLogFile)
        Me.TabPage1.Controls.Add(Me.cmdClearLog)
        Me.TabPage1.Controls.Add(Me.chkUDP)
        Me.TabPage1.Controls.Add(Me.ChkTCP)
        Me.TabPage1.Controls.Add(Me.chkFile)
        Me.TabPage1.Controls.Add(Me.chkTSAPI)
        Me.TabPage1.Controls.Add(Me.lViewLog1)
        Me.TabPage1.Controls.Add(Me.cmdGetDump)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(624, 278)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Log"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(120, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 40)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Connect"
        '
        'lblIPAddress
        '
        Me.lblIPAddress.Location = New System.Drawing.Point(0, 8)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(136, 16)
        Me.lblIPAddress.TabIndex = 12
        Me.lblIPAddress.Text = "IP-address or Name:"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(0, 24)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(112, 20)
        Me.txtIPAddress.TabIndex = 10
        Me.txtIPAddress.Text = "127.0.0.1"
        '
        'chkSecurity
        '
        Me.chkSecurity.Checked = True
        Me.chkSecurity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSecurity.Location = New System.Drawing.Point(320, 24)
        Me.chkSecurity.Name = "chkSecurity"
        Me.chkSecurity.Size = New System.Drawing.Size(64, 16)
        Me.chkSecurity.TabIndex = 8
        Me.chkSecurity.Text = "Security"
        '
        'chkSMS
        '
        Me.chkSMS.Checked = True
        Me.chkSMS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSMS.Location = New System.Drawing.Point(320, 8)
        Me.chkSMS.Name = "chkSMS"
        Me.chkSMS.Size = New System.Drawing.Size(56, 16)
        Me.chkSMS.TabIndex = 7
        Me.chkSMS.Text = "SMS"
        '
        'chkLogFile
        '
        Me.chkLogFile.Checked = True
        Me.chkLogFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLogFile.Location = New System.Drawing.Point(408, 8)
        Me.chkLogFile.Name = "chkLogFile"
        Me.chkLogFile.Size = New System.Drawing.Size(216, 16)
        Me.chkLogFile.TabIndex = 6
        Me.chkLogFile.Text = "RemoteAgentServer.txt"
        '
        'cmdClearLog
        '
        Me.cmdClearLog.Location = New System.Drawing.Point(512, 32)
        Me.cmdClearLog.Name = "cmdClearLog"
        Me.cmdClearLog.Size = New System.Drawing.Size(104, 23)
        Me.cmdClearLog.TabIndex = 5
        Me.cmdClearLog.Text = "Clear Screen"
        '
        'chkUDP
        '
        Me.chkUDP.Checked = True
        Me.chkUDP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUDP.Location = New System.Drawing.Point(264, 24)
        Me.chkUDP.Name = "chkUDP"
        Me.chkUDP.Size = New System.Drawing.Size(48, 16)
        Me.chkUDP.TabIndex = 4
        Me.chkUDP.Text = "UDP"
        '
        'ChkTCP
        '
        Me.ChkTCP.Checked = True
        Me.ChkTCP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTCP.Location = New System.Drawing.Point(264, 8)
        Me.ChkTCP.Name = "ChkTCP"
        Me.ChkTCP.Size = New System.Drawing.Size(56, 16)
        Me.ChkTCP.TabIndex = 3
        Me.ChkTCP.Text = "TCP"
        '
        'chkFile
        '
        Me.chkFile.Checked = True
        Me.chkFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFile.Location = New System.Drawing.Point(208, 24)
        Me.chkFile.Name = "chkFile"
        Me.chkFile.Size = New System.Drawing.Size(56, 16)
        Me.chkFile.TabIndex = 2
        Me.chkFile.Text = "File"
        '
        'chkTSAPI
        '
        Me.chkTSAPI.Checked = True
        Me.chkTSAPI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTSAPI.Location = New System.Drawing.Point(208, 8)
        Me.chkTSAPI.Name = "chkTSAPI"
        Me.chkTSAPI.Size = New System.Drawing.Size(64, 16)
        Me.chkTSAPI.TabIndex = 1
        Me.chkTSAPI.Text = "TSAPI"
        '
        'lViewLog1
        '
        Me.lViewLog1.BackColor = System.Drawing.Color.AliceBlue
        Me.lViewLog1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColHeaderDate, Me.ColHeaderMessage, Me.ColHeaderText})
        Me.lViewLog1.FullRowSelect = True
        Me.lViewLog1.Location = New System.Drawing.Point(0, 56)
        Me.lViewLog1.Name = "lViewLog1"
        Me.lViewLog1.Size = New System.Drawing.Size(616, 224)
        Me.lViewLog1.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.lViewLog1.TabIndex = 0
        Me.lViewLog1.UseCompatibleStateImageBehavior = False
        Me.lViewLog1.View = System.Windows.Forms.View.Details
        '
        'ColHeaderDate
        '
        Me.ColHeaderDate.Text = "Date"
        Me.ColHeaderDate.Width = 100
        '
        'ColHeaderMessage
        '
        Me.ColHeaderMessage.Text = "Message"
        '
        'ColHeaderText
        '
        Me.ColHeaderText.Text = "Text"
        Me.ColHeaderText.Width = 800
        '
        'cmdGetDump
        '
        Me.cmdGetDump.Location = New System.Drawing.Point(408, 32)
        Me.cmdGetDump.Name = "cmdGetDump"
        Me.cmdGetDump.Size = New System.Drawing.Size(104, 23)
        Me.cmdGetDump.TabIndex = 13
        Me.cmdGetDump.Text = "Show Dump"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblLines)
        Me.TabPage2.Controls.Add(Me.txtJournal)
        Me.TabPage2.Controls.Add(Me.lblJournal)
        Me.TabPage2.Controls.Add(Me.cmdDecryptJournal)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(624, 278)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Journal"
        '
        'lblLines
        '
        Me.lblLines.Location = New System.Drawing.Point(0, 40)
        Me.lblLines.Name = "lblLines"
        Me.lblLines.Size = New System.Drawing.Size(224, 16)
        Me.lblLines.TabIndex = 17
        Me.lblLines.Text = "Lines: "
        '
        'txtJournal
        '
        Me.txtJournal.Location = New System.Drawing.Point(0, 56)
        Me.txtJournal.Multiline = True
        Me.txtJournal.Name = "txtJournal"
        Me.txtJournal.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtJournal.Size = New System.Drawing.Size(624, 216)
        Me.txtJournal.TabIndex = 16
        '
        'lblJournal
        '
        Me.lblJournal.Location = New System.Drawing.Point(128, 8)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(392, 32)
        Me.lblJournal.TabIndex = 15
        '
        'cmdDecryptJournal
        '
        Me.cmdDecryptJournal.Location = New System.Drawing.Point(0, 8)
        Me.cmdDecryptJournal.Name = "cmdDecryptJournal"
        Me.cmdDecryptJournal.Size = New System.Drawing.Size(96, 23)
        Me.cmdDecryptJournal.TabIndex = 14
        Me.cmdDecryptJournal.Text = "Open Journal..."
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 95)
        Me.ListBox1.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy, Me.MenuItem3, Me.MenuItemExit})
        Me.MenuItemFile.Text = "&File"
        Me.MenuItemFile.Visible = False
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Index = 0
        Me.MenuItemCopy.Text = "&Copy"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        Me.MenuItem3.Visible = False
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 2
        Me.MenuItemExit.Text = "Exit"
        Me.MenuItemExit.Visible = False
        '
        'frmLog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 318)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmLog"
        Me.Text = "frmLog"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
