<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    Private Shared Function ShownForm() As frmLog
        Dim form As New frmLog()
        form.Show()
        Return form
    End Function

    Private Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    Private Shared Function Column(ByVal form As frmLog, ByVal index As Integer) As String()
        Return form.lViewLog1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text).ToArray()
    End Function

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

End Class
