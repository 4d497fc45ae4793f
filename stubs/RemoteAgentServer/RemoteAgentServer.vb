' Stand-in for the RemoteAgent server, which can't be had here: it serves the trace protocol on
' UDP 127.0.0.1:2621 so that the trace utility has an agent to talk to.
' TRACESTART registers the sender by its IP address, TRACESTOP forgets it, TRACEDUMP sends back the
' recent trace lines. Each line typed on standard input, "<type> <text>", goes to every registered
' client as TRACEDATA,<date>,<type>,<text> and is kept for the dump.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module RemoteAgentServer
    Private ReadOnly udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 2621))
    Private ReadOnly clients As New Dictionary(Of String, IPEndPoint)
    Private ReadOnly recent As New List(Of String)
    Private Const MaxRecent As Integer = 300

    Sub Main()
        Dim reader As New Thread(AddressOf ReadTraceLines)
        reader.IsBackground = True
        reader.Start()
        Console.WriteLine("RemoteAgent server stand-in on UDP 127.0.0.1:2621")
        Do
            Dim sender As New IPEndPoint(IPAddress.Any, 0)
            Dim command As String
            Try
                command = Text.Encoding.ASCII.GetString(udp.Receive(sender)).Trim()
            Catch ex As SocketException
                ' An ICMP error from a client that has gone away; go on serving.
                Continue Do
            End Try
            SyncLock clients
                Select Case command
                    Case "TRACESTART"
                        clients(sender.Address.ToString()) = sender
                        Send(TraceData("TRACE", "TRACESTART " & sender.ToString() & " registered"), sender)
                    Case "TRACESTOP"
                        Send(TraceData("TRACE", "TRACESTOP " & sender.Address.ToString() & " unregistered"), sender)
                        clients.Remove(sender.Address.ToString())
                    Case "TRACEDUMP"
                        For Each line In recent
                            Send(line, sender)
                        Next
                End Select
            End SyncLock
        Loop
    End Sub

    ''' <summary>Reads "&lt;type&gt; &lt;text&gt;" lines until standard input ends.</summary>
    Private Sub ReadTraceLines()
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Dim parts = line.Split(New Char() {" "c}, 2)
            Dim datagram = TraceData(parts(0), If(parts.Length > 1, parts(1), ""))
            SyncLock clients
                recent.Add(datagram)
                If recent.Count > MaxRecent Then recent.RemoveAt(0)
                For Each client In clients.Values
                    Send(datagram, client)
                Next
            End SyncLock
            line = Console.ReadLine()
        End While
    End Sub

    ''' <summary>The text is encoded as the trace utility's prepareToSend does.</summary>
    Private Function TraceData(ByVal type As String, ByVal message As String) As String
        message = message.Replace(vbLf, "[vBLf]").Replace(vbCr, "[vBCr]").Replace(",", "[cOMMa]")
        Return "TRACEDATA," & Now.ToString("MM-dd HH:mm:ss.fff") & "," & type & "," & message
    End Function

    Private Sub Send(ByVal datagram As String, ByVal client As IPEndPoint)
        Dim bytes = Text.Encoding.ASCII.GetBytes(datagram)
        udp.Send(bytes, bytes.Length, client)
    End Sub
End Module
