<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    <Fact>
    Public Sub StartShowsTitleAndRegistersAtAgent()
        Using agent As New TestAgent()
            Dim form = ShownForm()
            Assert.Equal("RemoteAgent Server Trace Utility", form.Text)
            Assert.Equal("TRACESTART", agent.Receive())
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClickSortsAscendingThenDescending()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        For Each message In {"beta", "alpha", "gamma"}
            form.addLog({"TRACEDATA", "2026-12-16 10:00:00", "TCP", message})
        Next
        Raise(form.lViewLog1, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"alpha", "beta", "gamma"}, Column(form, 2))
        Raise(form.lViewLog1, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"gamma", "beta", "alpha"}, Column(form, 2))
    End Sub

    <Fact>
    Public Sub ContextMenuCopyPutsSelectedRowsOnClipboard()
        Dim form = ShownForm()
        form.chkLogFile.Checked = False
        form.addLog({"TRACEDATA", "2026-12-16 10:00:01", "TCP", "first[cOMMa] row"})
        form.addLog({"TRACEDATA", "2026-12-16 10:00:02", "SMS", "second row"})
        form.addLog({"TRACEDATA", "2026-12-16 10:00:03", "UDP", "not selected"})
        For Each row In form.lViewLog1.Items.Cast(Of ListViewItem)().Where(Function(i) i.SubItems(1).Text <> "UDP")
            row.Selected = True
        Next
        Dim copy = form.ContextMenu.MenuItems(0)
        Assert.True(copy.Visible)
        copy.PerformClick()
        Assert.Equal("2026-12-16 10:00:0  SMS         second row" & vbCrLf & "2026-12-16 10:00:0  TCP         first, row" & vbCrLf, Clipboard.GetText())
    End Sub

End Class
