Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Plays the agent on 127.0.0.1:2621 for a test: receives the program's commands and answers
''' to the address they came from.
''' </summary>
Friend Class TestAgent
    Implements IDisposable

    Private ReadOnly udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 2621))
    Private client As IPEndPoint

    Public Sub New()
        udp.Client.ReceiveTimeout = 5000
    End Sub

    Public Function Receive() As String
        Return Text.Encoding.ASCII.GetString(udp.Receive(client))
    End Function

    Public Sub Send(ByVal datagram As String)
        Dim bytes = Text.Encoding.ASCII.GetBytes(datagram)
        udp.Send(bytes, bytes.Length, client)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        udp.Close()
    End Sub
End Class

Friend Module Helpers

    ''' <summary>A frmLog shown as the start shows it, the connected flag as at a fresh start; its Load registers it at the agent.</summary>
    Public Function ShownForm() As frmLog
        TraceApplication.boolUDPDatareceived = False
        Dim form As New frmLog()
        form.Show()
        Return form
    End Function

    ''' <summary>Raises an event on a control through its protected On... method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>Pumps the form's messages until the condition holds, for five seconds at most.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(5)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Function Column(ByVal form As frmLog, ByVal index As Integer) As String()
        Return form.lViewLog1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text).ToArray()
    End Function

End Module
