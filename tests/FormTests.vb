<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    ''' <summary>
    ''' AddRow passes the four fields of an already split TRACEDATA datagram straight to addLog, so
    ''' the tests of display, filtering, logging and sorting need no agent. The fixed default date
    ''' keeps the log-file line predictable.
    ''' </summary>
    Private Shared Sub AddRow(ByVal form As frmLog, ByVal type As String, ByVal message As String, Optional ByVal sDate As String = "2026-12-16 10:00:00")
        form.addLog({"TRACEDATA", sDate, type, message})
    End Sub

    <Fact>
    Public Sub StartShowsTitleAndRegistersAtAgent()
        ' The agent has to be listening before the form is shown, because Load sends TRACESTART to
        ' the agent port. A Receive with nothing sent fails after the five-second timeout.
        Using agent As New TestAgent()
            Dim form = ShownForm()
            Assert.Equal("RemoteAgent Server Trace Utility", form.Text)
            Assert.Equal("TRACESTART", agent.Receive())
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectSendsTracestopAndRejectedAddressFallsBackToLocalhost()
        Using agent As New TestAgent()
            Dim form = ShownForm()
            ' Drops the TRACESTART from Load so that the next Receive sees only what the
            ' disconnect sends.
            agent.Receive()
            ' A TRACE reply whose text holds TRACESTART is what the test expects to switch the
            ' form to connected: the address box is disabled and the button reads Disconnect.
            agent.Send("TRACEDATA,2026-12-16 10:00:00,TRACE,TRACESTART registered")
            Assert.True(WaitFor(Function() Not form.txtIPAddress.Enabled))
            Assert.Equal("Disconnect", form.Button1.Text)
            ' Takes the receiving thread before the click, so that the test can wait for that same
            ' thread to end after TRACESTOP.
            Dim receiver = TraceApplication.UDPReplyThread
            form.Button1.PerformClick()
            Assert.Equal("TRACESTOP", agent.Receive())
            Assert.True(WaitFor(Function() Not receiver.IsAlive))
            Assert.Equal("Connect", form.Button1.Text)
            Assert.True(form.txtIPAddress.Enabled)
            ' One octet is above 255, which makes the address invalid. The test still expects
            ' TRACESTART to reach this agent, so the form falls back to the loopback address.
            form.txtIPAddress.Text = "300.1.2.3"
            form.Button1.PerformClick()
            Assert.Equal("TRACESTART", agent.Receive())
        End Using
    End Sub

    <Fact>
    Public Sub LiveTraceShowsDecodedRowsAndConnectsOnTracestart()
        Using agent As New TestAgent()
            Dim form = ShownForm()
            agent.Receive()
            ' Comma, CR and LF arrive as the markers that the server's TraceData writes, and the
            ' row must show them decoded. The type is TCP, so the TRACESTART in the text must not
            ' connect, and the button stays at Connect.
            agent.Send("TRACEDATA,2026-12-16 10:00:01,TCP,a[cOMMa]b[vBCr][vBLf]c TRACESTART")
            Assert.True(WaitFor(Function() form.lViewLog1.Items.Count = 1))
            Assert.Equal("a,b" & vbCr & vbLf & "c TRACESTART", form.lViewLog1.Items(0).SubItems(2).Text)
            Assert.Equal("Connect", form.Button1.Text)
            ' A datagram with only three fields must add no row. The count reaches two only
            ' through the next datagram.
            agent.Send("TRACEDATA,2026-12-16 10:00:02,TCP")
            agent.Send("TRACEDATA,2026-12-16 10:00:03,TRACE,TRACESTART registered")
            Assert.True(WaitFor(Function() form.lViewLog1.Items.Count = 2))
            ' The newest row is expected at index 0, with the subitems in the order date, type,
            ' text.
            Assert.Equal({"2026-12-16 10:00:03", "TRACE", "TRACESTART registered"}, form.lViewLog1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
            Assert.True(WaitFor(Function() Not form.txtIPAddress.Enabled))
            Assert.Equal("Disconnect", form.Button1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShowDumpAsksAgentAndShowsItsRows()
        Using agent As New TestAgent()
            Dim form = ShownForm()
            agent.Receive()
            ' Show Dump sends TRACEDUMP, and the agent's answer is shown like any live row.
            form.cmdGetDump.PerformClick()
            Assert.Equal("TRACEDUMP", agent.Receive())
            agent.Send("TRACEDATA,2026-12-16 09:00:00,UDP,dumped")
            Assert.True(WaitFor(Function() form.lViewLog1.Items.Count = 1))
            Assert.Equal("dumped", form.lViewLog1.Items(0).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub UncheckedSourceIsDropped()
        Dim form = ShownForm()
        ' With the log file off, nothing is written to disk. The lowercase "sms" type is expected
        ' to be matched to the unchecked SMS box and dropped, while TCP passes.
        form.chkLogFile.Checked = False
        form.chkSMS.Checked = False
        AddRow(form, "sms", "dropped")
        AddRow(form, "TCP", "shown")
        Assert.Equal({"shown"}, Column(form, 2))
    End Sub

    <Fact>
    Public Sub ShownRowIsAppendedToLogFileInFixedColumns()
        Dim form = ShownForm()
        ' The file is deleted first, so that it holds only this row. The expected line pads the
        ' 19-character date to 36 characters and TCP to 10, and decodes the comma marker.
        Dim logFile = TraceApplication.appPath & "RemoteAgentServerLog.txt"
        IO.File.Delete(logFile)
        AddRow(form, "TCP", "logged[cOMMa] line")
        Assert.Equal({"2026-12-16 10:00:00                 TCP       logged, line"}, IO.File.ReadAllLines(logFile))
    End Sub

    <Fact>
    Public Sub RowCapDropsOldestRowInEitherOrder()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        ' The sort order is set before adding, so new rows land at opposite ends in the two
        ' passes. Of 310 rows only 301 remain, and the first row must be among the dropped ones in
        ' both orders.
        For Each order In {SortOrder.Descending, SortOrder.Ascending}
            form.lViewLog1.Items.Clear()
            form.lViewLog1.Sorting = order
            For i = 1 To 310
                AddRow(form, "TCP", i.ToString(), "2026-12-16 10:00:00." & i.ToString("000"))
            Next
            Assert.Equal(301, form.lViewLog1.Items.Count)
            Assert.DoesNotContain("1", Column(form, 2))
            Assert.Contains("310", Column(form, 2))
        Next
    End Sub

    <Fact>
    Public Sub ColumnClickSortsAscendingThenDescending()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        For Each message In {"beta", "alpha", "gamma"}
            AddRow(form, "TCP", message)
        Next
        ' A column header has no PerformClick, so Raise calls the protected OnColumnClick. The
        ' first click on a column sorts ascending and the second reverses it.
        Raise(form.lViewLog1, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"alpha", "beta", "gamma"}, Column(form, 2))
        Raise(form.lViewLog1, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"gamma", "beta", "alpha"}, Column(form, 2))
    End Sub

    <Fact>
    Public Sub ClearScreenEmptiesList()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        AddRow(form, "TCP", "row")
        ' cmdClearLog is expected to empty the list.
        form.cmdClearLog.PerformClick()
        Assert.Empty(form.lViewLog1.Items)
    End Sub

    <Fact>
    Public Sub ContextMenuCopyPutsSelectedRowsOnClipboard()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        AddRow(form, "TCP", "first[cOMMa] row", "2026-12-16 10:00:01")
        AddRow(form, "SMS", "second row", "2026-12-16 10:00:02")
        AddRow(form, "UDP", "not selected", "2026-12-16 10:00:03")
        ' Selects the TCP and SMS rows and leaves the UDP row unselected.
        For Each row In form.lViewLog1.Items.Cast(Of ListViewItem)().Where(Function(i) i.SubItems(1).Text <> "UDP")
            row.Selected = True
        Next
        ' Copy is the first context-menu item and must be visible while rows are selected.
        Dim copy = form.ContextMenu.MenuItems(0)
        Assert.True(copy.Visible)
        copy.PerformClick()
        ' The newest row comes first. The date is cut to 18 characters and padded to 20, the type
        ' is padded to 12, the comma marker is decoded and each row ends in CRLF.
        Assert.Equal("2026-12-16 10:00:0  SMS         second row" & vbCrLf & "2026-12-16 10:00:0  TCP         first, row" & vbCrLf, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub HotKeyEnablesJournalWhichDecryptsEncryptLines()
        Dim form = ShownForm()
        Assert.False(form.TabPage2.Enabled)
        ' Ctrl+Shift+Alt+F12 is the only thing that enables the journal tab.
        Raise(form, "OnKeyDown", New KeyEventArgs(Keys.F12 Or Keys.Control Or Keys.Shift Or Keys.Alt))
        Assert.True(form.TabPage2.Enabled)
        Dim journal = IO.Path.GetTempFileName()
        ' The first two lines differ only in the case of their prefix and must decrypt alike. The
        ' third line is expected trimmed, and lblLines counts all three lines.
        IO.File.WriteAllLines(journal, {"encryptcaijn", "ENCRYPTcaijn", "  plain line  "})
        form.TabControl1.SelectedIndex = 1
        OpenJournal(form, journal)
        Assert.Equal("hello" & vbCrLf & "hello" & vbCrLf & "plain line" & vbCrLf, form.txtJournal.Text)
        Assert.Equal("Lines: 3", form.lblLines.Text)
        Assert.Equal(journal, form.lblJournal.Text)
        ' Opening the file with FileShare.None makes the form's read fail. The form must report
        ' "Error: " in lblJournal rather than throw.
        Using locked = IO.File.Open(journal, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            OpenJournal(form, journal)
        End Using
        Assert.StartsWith("Error: ", form.lblJournal.Text)
        IO.File.Delete(journal)
    End Sub

    ''' <summary>Opens the journal as a user does: Open Journal..., the file name typed, then Open.</summary>
    Private Shared Sub OpenJournal(ByVal form As frmLog, ByVal journal As String)
        ' The file dialog is modal, so the PerformClick below blocks until it closes. The timer
        ' ticks inside the dialog's message loop, finds the modal form, types the name into the
        ' combo box level with the "File name:" label and accepts. It stops first, so that a later
        ' tick cannot act again.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   Dim nameLabel = dialog.Controls.Cast(Of Control)().First(Function(c) c.Text = "File name:")
                                   dialog.Controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - nameLabel.Top)).First().Text = journal
                                   CType(dialog.AcceptButton, Button).PerformClick()
                               End Sub
        timer.Start()
        form.cmdDecryptJournal.PerformClick()
    End Sub

    <Fact>
    Public Sub ResizeMakesTabAndListFollowWindow()
        Dim form = ShownForm()
        form.Size = New Drawing.Size(900, 600)
        ' Resize is expected to leave the tab control a margin of its own offset on each side plus
        ' 5 pixels across and 30 down. The list fills page 1 from its top down, and the journal
        ' box fills the width of page 2.
        Assert.Equal(900 - 2 * form.TabControl1.Left - 5, form.TabControl1.Width)
        Assert.Equal(600 - 2 * form.TabControl1.Top - 30, form.TabControl1.Height)
        Assert.Equal(form.TabPage1.Width, form.lViewLog1.Width)
        Assert.Equal(form.TabPage1.Height - form.lViewLog1.Top, form.lViewLog1.Height)
        Assert.Equal(form.TabPage2.Width, form.txtJournal.Width)
    End Sub

End Class
