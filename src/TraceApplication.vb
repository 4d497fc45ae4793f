Option Strict On
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module TraceApplication
    Public gobjfrmLog As frmLog
    Public appPath As String = System.AppDomain.CurrentDomain.BaseDirectory
    Public appPathData As String = appPath + "Data\"

    Public receivingUdpClient As UdpClient
    Public UDPReplyThread As Thread
    Public EndpointServer As IPEndPoint
    Public boolUDPDatareceived As Boolean


    ''' <summary>
    ''' Commas are encoded so a message containing them still arrives as one field after the
    ''' comma split in UDPReply. Example: "a,b" is sent as "a[cOMMa]b".
    ''' </summary>
    Public Function prepareToSend(ByVal mystring As String) As String
        Dim s As String = mystring
        s = Replace(s, vbLf, "[vBLf]")
        s = Replace(s, vbCr, "[vBCr]")
        s = Replace(s, ",", "[cOMMa]")
        Return s
    End Function


    ''' <summary>
    ''' Reverses prepareToSend, so applying both returns the original text.
    ''' </summary>
    Public Function prepareFromSend(ByVal mystring As String) As String
        Dim s As String = mystring
        s = Replace(s, "[cOMMa]", ",")
        s = Replace(s, "[vBCr]", vbCr)
        s = Replace(s, "[vBLf]", vbLf)
        Return s
    End Function


    Sub main()
        Application.Run(New frmLog())
    End Sub


    Public Sub RegisterUDPatServer(ByVal IPAddress As String, Optional ByVal boolUnregister As Boolean = False)

        ' get dest address
        Dim myIP As Long = clsGeneral.IPAddress2Long(IPAddress)
        Dim mystring As String
        If myIP = 0 Then
            ' no correct IP has been entered, try localhost
            myIP = clsGeneral.IPAddress2Long("127.0.0.1")
        End If

        ' The agent listens on the fixed port 2621.
        EndpointServer = New IPEndPoint(myIP, 2621)

        Dim StringByte() As Byte
        ' The previous receive thread and its client are stopped before new ones are made.
        Try
            UDPReplyThread.Abort()
            receivingUdpClient.Close()
        Catch

        End Try

        receivingUdpClient = New UdpClient()
        UDPReplyThread = New Thread(AddressOf UDPReply)
        UDPReplyThread.Start()

        If boolUnregister Then
            mystring = "TRACESTOP"
        Else
            mystring = "TRACESTART"
        End If
        StringByte = clsGeneral.String2Byte(mystring)
        ' The reply comes back to the local port this Send binds, which is why the same client
        ' is used for receiving.
        receivingUdpClient.Send(StringByte, UBound(StringByte) + 1, EndpointServer)


    End Sub

    Public Sub UDPReply()
        Dim Receivebytes() As Byte
        Dim xReceiveString As String
        Dim xParts() As String
        Dim remotercv As IPEndPoint = EndpointServer

        ' The loop never exits, and every exception is swallowed so one bad datagram does not
        ' end the thread.
        Do While True
            Try
                Receivebytes = receivingUdpClient.Receive(remotercv)
                xReceiveString = clsGeneral.Byte2String(Receivebytes)
                xParts = Split(xReceiveString, ",")
                ' msg structure: Source,Senddate,Severity,message
                Select Case xParts(0)
                    Case "TRACEDATA"
                        ' addLog reads all four fields, so a datagram with fewer is dropped
                        ' there, and the loop goes on with the next.
                        ' The form's controls are changed on the form's own thread.
                        gobjfrmLog.Invoke(New MethodInvoker(Sub() gobjfrmLog.addLog(xParts)))
                        ' a log from remoteagent : inform user, if "Trace connected" fist log message
                        Try
                            If boolUDPDatareceived = False Then
                                ' Only a first message beginning with TRACESTART switches the
                                ' window to connected.
                                If Left(xParts(3), 10) = "TRACESTART" Then
                                    'first dgram , set trace connected true
                                    boolUDPDatareceived = True
                                    gobjfrmLog.Invoke(New MethodInvoker(Sub()
                                                                            gobjfrmLog.Button1.Text = "Disconnect"
                                                                            gobjfrmLog.txtIPAddress.Enabled = False
                                                                        End Sub))
                                End If
                            End If
                        Catch exfirst As Exception
                        End Try
                End Select
            Catch ex As Exception
            End Try
        Loop

    End Sub


End Module
