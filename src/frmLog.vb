''' <summary>
''' Log viewer form: each incoming record passed to addLog becomes a three-column row (date, message
''' type, text), filtered by per-source checkboxes, capped in size and optionally appended to a text
''' file. Load clones the File menu into a context menu, publishes this form through
''' TraceApplication.gobjfrmLog and starts UDP registration. Later code reaches the list through
''' that global reference, so Load must run before addLog. Column clicks toggle sorting, and the
''' row-trimming in addLog depends on that sort order. A second tab, disabled at load and toggled by
''' a key chord, shows journal files whose marked lines are decrypted.
''' </summary>
Public Class frmLog
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Starts at -1, matching no column, so the first click on any column always sorts ascending.
    ''' </summary>
    Private sortColumn As Integer = -1
    ''' <summary>
    ''' File number from FreeFile, reused for each log-file write in addLog.
    ''' </summary>
    Private fhandle_log As Integer

    Structure struclogItem
        Dim Type As String
        Dim Text As String
    End Structure

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Only runs InitializeComponent; the global form reference is set later in Load, not here.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
#End Region


#Region " Private Procedures "

    Private Sub lViewLog1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lViewLog1.SelectedIndexChanged


    End Sub


    ''' <summary>
    ''' Reads date from arrData(1), type from arrData(2) and text from arrData(3); index 0 is
    ''' ignored and fewer than four elements throws.
    ''' </summary>
    Public Sub addLog(ByVal arrData() As String)


        'Date
        'message type
        'Text
        Dim lstviewitem1 As New System.Windows.Forms.ListViewItem
        Dim sLogLine As String
        Dim sText As String
        Dim sMessageType As String
        Dim sDate As String

        sDate = TraceApplication.prepareFromSend(arrData(1))

        sMessageType = arrData(2)

        sText = TraceApplication.prepareFromSend(arrData(3))

        ' The row is built before filtering, so a filtered-out message is dropped without being
        ' added or written to the file.
        lstviewitem1.Text = sDate
        lstviewitem1.SubItems.Add(sMessageType)
        lstviewitem1.SubItems.Add(sText)

        'Check for possible sources of the string
        Select Case UCase(arrData(2))
            Case "FILE"
                If Not chkFile.Checked Then Return
            Case "TSAPI"
                If Not chkTSAPI.Checked Then Return
            Case "TCP"
                If Not ChkTCP.Checked Then Return
            Case "UDP"
                If Not chkUDP.Checked Then Return
            Case "SMS"
                If Not chkSMS.Checked Then Return
            Case "SECURITY"
                If Not chkSecurity.Checked Then Return
            Case Else
        End Select


        ' The check is made before adding, so the list settles at 301 rows: at 301 one row is
        ' removed and one added.
        If TraceApplication.gobjfrmLog.lViewLog1.Items.Count > 300 Then
            'Remove items
            If lViewLog1.Sorting = SortOrder.Ascending Then
                TraceApplication.gobjfrmLog.lViewLog1.Items.Remove(TraceApplication.gobjfrmLog.lViewLog1.Items(0))
            Else
                TraceApplication.gobjfrmLog.lViewLog1.Items.Remove(TraceApplication.gobjfrmLog.lViewLog1.Items(TraceApplication.gobjfrmLog.lViewLog1.Items.Count - 1))
            End If
        End If
        TraceApplication.gobjfrmLog.lViewLog1.Items.Add(lstviewitem1)
        ''Do events
        System.Windows.Forms.Application.DoEvents()

        If chkLogFile.Checked Then
            'Log each item
            Try
                fhandle_log = FreeFile()
                ' Fixed-width columns: a type of "TCP" is padded to ten characters, adding seven
                ' spaces before the text.
                sLogLine = sDate.PadRight(34, " "c) & "  " & sMessageType.PadRight(10, " "c) & sText

                ' Opened and closed for each line, so the file holds no lock between messages. Any
                ' write error is swallowed, the file is closed and the row still shows.
                FileOpen(fhandle_log, TraceApplication.appPath & "RemoteAgentServerLog.txt", OpenMode.Append, OpenAccess.Write)
                PrintLine(fhandle_log, sLogLine)
                FileClose(fhandle_log)

            Catch ex As Exception
                FileClose(fhandle_log)

            End Try
        End If

    End Sub



    ''' <summary>
    ''' A new column starts ascending, and clicking the same column again flips the order, so
    ''' clicking column 2 twice gives descending.
    ''' </summary>
    Private Sub lViewLog1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lViewLog1.ColumnClick
        ''set order of listview to ascending or descending
        If e.Column <> sortColumn Then

            ' Set the sort column to the new sort column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            lViewLog1.Sorting = SortOrder.Ascending
        Else

            ' Determine what the last sort order was and change it.
            If lViewLog1.Sorting = SortOrder.Ascending Then
                lViewLog1.Sorting = SortOrder.Descending
            Else
                lViewLog1.Sorting = SortOrder.Ascending
            End If
        End If
        ' Sort the list view with this column.
        lViewLog1.Sort()

        ' Create a comparer.
        lViewLog1.ListViewItemSorter = New ListViewItemComparer(e.Column, lViewLog1.Sorting)
    End Sub

    Private Sub frmLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With TabControl1
            ' The second tab, the journal viewer, stays disabled until the key chord in
            ' frmLog_KeyDown enables it.
            .TabPages(1).Enabled = False
        End With
        Dim amnuitem As System.Windows.Forms.MenuItem
        Dim contextitem As New System.Windows.Forms.ContextMenu
        'Change to contextmenu
        For Each amnuitem In MenuItemFile.MenuItems
            ' Clones are added, so the File menu keeps its own items and the context menu gets
            ' copies with matching indexes.
            contextitem.MenuItems.Add(amnuitem.CloneMenu)
        Next
        ' Under Mono, hiding the File menu hides its items too; Copy is shown as on .NET.
        contextitem.MenuItems(MenuItemCopy.Index).Visible = True
        Me.ContextMenu = contextitem

        ' Other code, including addLog, reaches the list through this global reference.
        TraceApplication.gobjfrmLog = CType(sender, frmLog)

        TraceApplication.gobjfrmLog.Text = "RemoteAgent Server Trace Utility"

        'Set up the UDP Client
        TraceApplication.RegisterUDPatServer("", False)

    End Sub

    ''' <summary>
    ''' End stops the whole application when this form closes.
    ''' </summary>
    Private Sub frmLog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub

    Private Sub frmLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The tab control keeps equal left and right margins plus 5 pixels; with form width 800
        ' and Left 8, the width becomes 779.
        TabControl1.Width = Me.Width - 2 * TabControl1.Left - 5
        TabControl1.Height = Me.Height - 2 * TabControl1.Top - 30
        lViewLog1.Height = TabPage1.Height - lViewLog1.Top
        lViewLog1.Width = TabPage1.Width

        ' Clear Log sits right-aligned on the tab, and Get Dump sits directly to its left.
        cmdClearLog.Left = TabPage1.Left + TabPage1.Width - cmdClearLog.Width - 5
        cmdGetDump.Left = cmdClearLog.Left - cmdGetDump.Width
        txtJournal.Width = TabPage2.Width
        txtJournal.Height = TabPage2.Height - txtJournal.Top
    End Sub

    Private Sub cmdClearLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearLog.Click
        lViewLog1.Items.Clear()
    End Sub

    Private Sub ChkTCP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTCP.CheckedChanged
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The received flag is captured before it is cleared, and the captured value is passed to
        ' RegisterUDPatServer.
        Dim bReceived As Boolean = boolUDPDatareceived
        boolUDPDatareceived = False
        Button1.Text = "Connect"
        txtIPAddress.Enabled = True

        Dim sIPADesired As String = clsGeneral.getIPAddress(gobjfrmLog.txtIPAddress.Text)
        RegisterUDPatServer(sIPADesired, bReceived)

    End Sub

    Private Sub cmdDecryptJournal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDecryptJournal.Click
        Dim strFilename As String
        Dim intLine As Integer = 0
        OpenFileDialog1.InitialDirectory = appPathData
        OpenFileDialog1.Filter = "Journal (JOURNAL*.*)|JOURNAL*.*"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            strFilename = OpenFileDialog1.FileName
            Me.lblJournal.Text = strFilename
            Dim fhandle As Integer
            Dim strResult As String
            Try
                fhandle = FreeFile()
                FileOpen(fhandle, strFilename, OpenMode.Input, OpenAccess.Read)
                txtJournal.Text = ""
                While Not EOF(fhandle)
                    strResult = LineInput(fhandle)
                    ' Lines starting with ENCRYPT in any case lose that 7-character prefix (Mid
                    ' from position 8) and are decrypted; other lines pass through unchanged.
                    If UCase(Strings.Left(strResult, 7)) = "ENCRYPT" Then
                        strResult = Mid(strResult, 8)
                        strResult = clsGeneral.decrypt(strResult)
                    End If
                    ' Lines are trimmed after any decryption and joined with CRLF.
                    strResult = Trim(strResult)
                    intLine = intLine + 1
                    txtJournal.Text = txtJournal.Text & strResult + vbCrLf
                End While
                FileClose(fhandle)
            Catch ex As Exception
                ' On error, the label shows the message and the line count below still reports the
                ' lines read before the failure.
                lblJournal.Text = "Error: " & ex.Message
                FileClose(fhandle)
            End Try
        Else
            'Cancelled
        End If
        ' Runs on cancel too, showing "Lines: 0".
        lblLines.Text = "Lines: " + intLine.ToString

    End Sub

    Private Sub frmLog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Needs Shift, Alt, Ctrl and F12 together; each press toggles the journal tab.
        If e.Shift And e.Alt And e.Control And e.KeyCode = Keys.F12 Then
            TabControl1.TabPages(1).Enabled = Not TabControl1.TabPages(1).Enabled
        End If
    End Sub

    Private Sub chkSMS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSMS.CheckedChanged

    End Sub

    Private Sub cmdGetDump_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGetDump.Click
        Try
            Dim bytSendBuff() As Byte
            Dim strSend As String = "TRACEDUMP"
            bytSendBuff = clsGeneral.String2Byte(strSend)

            ' Length is UBound plus one, the whole array; any send failure is ignored.
            receivingUdpClient.Send(bytSendBuff, UBound(bytSendBuff) + 1, EndpointServer)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        Dim strlogitem As String = ""
        For Each myListItem As ListViewItem In lViewLog1.SelectedItems
            Try
                ' Takes the first 18 characters of the date; a shorter date throws before the
                ' assignment, so that row is skipped and the rest are still copied.
                strlogitem = strlogitem + myListItem.Text.Substring(0, 18) + _
                "  " + myListItem.SubItems.Item(1).Text.PadRight(10, " "c) + _
                "  " + myListItem.SubItems.Item(2).Text + vbCrLf
            Catch
            End Try

        Next
        ' The copied text is placed on the clipboard, even when it is empty.
        Clipboard.SetDataObject(strlogitem)

    End Sub

    Private Sub lViewLog1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lViewLog1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ' The click point is relative to the list, so the list's Left and Top are added to
                ' place the menu in form coordinates.
                ContextMenu.Show(Me, New Point(lViewLog1.Left + e.X, lViewLog1.Top + e.Y))
            Catch
            End Try
        End If
    End Sub
#End Region

End Class
