''' <summary>
''' UDP send and receive for UDP mode. Received datagrams wait as hex text in the queue DAT1 until
''' frmMain's listen timer takes them out.
''' </summary>
Module KSPUDP
    Private ReadOnly DAT1 As New Collections.Generic.Queue(Of String)

    ''' <summary>Sends each two hex digits as one byte, all in one datagram to host:port.</summary>
    Public Sub KSPUDP_Send_BINHEX(ByVal sHex As String, ByVal sHost As String, ByVal iPort As Integer)
        Dim bytBuff(sHex.Length \ 2 - 1) As Byte
        Dim i As Integer
        For i = 0 To bytBuff.Length - 1
            bytBuff(i) = DoRetValHex(sHex.Substring(i * 2, 2))
        Next
        Try
            Using objUdp As New Net.Sockets.UdpClient()
                objUdp.Send(bytBuff, bytBuff.Length, sHost, iPort)
            End Using
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "KSPUDP_Send_BINHEX:例外エラー:" & ex.Message)
        End Try
    End Sub

    ''' <summary>Binds the port and receives in the background, putting each datagram into DAT1.</summary>
    Public Sub KSPUDP_RecvAsync(ByVal iPort As Integer)
        Dim objUdp As Net.Sockets.UdpClient
        Try
            objUdp = New Net.Sockets.UdpClient(iPort)
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "KSPUDP_RecvAsync:例外エラー:" & ex.Message)
            Exit Sub
        End Try
        Dim objThread As New Threading.Thread(Sub() KSPUDP_RecvLoop(objUdp))
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    Private Sub KSPUDP_RecvLoop(ByVal objUdp As Net.Sockets.UdpClient)
        Dim objRemote As Net.IPEndPoint = Nothing
        Dim bytBuff() As Byte
        Try
            Do
                bytBuff = objUdp.Receive(objRemote)
                SyncLock DAT1
                    DAT1.Enqueue(DoRetHex_ByByte(bytBuff, bytBuff.Length))
                End SyncLock
            Loop
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "KSPUDP_RecvLoop:例外エラー:" & ex.Message)
        End Try
    End Sub

    Public Function DoRetQueueDAT1Cnt() As Integer
        SyncLock DAT1
            Return (DAT1.Count)
        End SyncLock
    End Function

    Public Function DoGetQueueDAT1() As String
        SyncLock DAT1
            Return (DAT1.Dequeue())
        End SyncLock
    End Function
End Module
