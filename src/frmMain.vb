' A test tool that sends byte messages to a remote host as a client over TCP or UDP, listens on a
' local port for incoming data, and logs traffic to two list boxes and a log. The mode is chosen
' once at load from the command line and held in G_TCP_UDP. Work is driven by 100 ms timers:
' tmrListen accepts and polls the listener, while tmrTCPClient and tmrAuto write a marker string
' into a text box whose TextChanged handler does the actual read or clicks Send. The listener must
' be opened with btnRcvStart before tmrListen does anything, and the client connection is opened
' lazily by the first send.
Option Explicit On

Imports System.Text
Imports System.Net
Imports System.Net.Sockets

Public Class frmMain
    Private encUni As Encoding = Encoding.GetEncoding("utf-16")
    ''' <summary>
    ''' Encodes the text that TCPListen_Send1 writes to the accepted client. SendMessage uses UTF-8
    ''' and DoSendTCPClient_Sub uses Encoding.Default instead.
    ''' </summary>
    Private encSjis As Encoding = Encoding.GetEncoding("shift-jis")
    Private Loc_FirstTime As Long
    Private Const C_MINRCVLEN = 10
    ''' <summary>
    ''' Set from txtPortNo2 in btnRcvStart_Click, which rejects values below 1, and used by both the
    ''' TCP listener and the UDP receive call.
    ''' </summary>
    Private G_ListenPortNo1 As Integer
    ''' <summary>
    ''' Counts tmrAuto ticks since the last automatic send and is compared against
    ''' Loc_ClientInterval.
    ''' </summary>
    Private Loc_SystemCount As Integer
    Private Loc_ClientInterval As Integer

    Private Const C_ME As String = "TCPUDPNET"
    Private Const C_TITLE_TCP As String = "TCP/IP Client/Server"
    Private Const C_TITLE_UDP As String = "UDP/IP Client/Server"

    '******************************************************************************
    '* TCP LISTEN1
    '******************************************************************************
    Private Loc_TcpListenerOpenFlag1 As Integer = 0
    ''' <summary>
    ''' 1 while an accepted client is held in Loc_objTcpListenClient1, else 0. tmrListen_Tick only
    ''' signals a read while this is 1, and every client close path resets it.
    ''' </summary>
    Private Loc_TcpListenConnectFlag1 As Integer = 0
    Private Loc_objTcpListener1 As TcpListener = Nothing
    Private Loc_objTcpListenClient1 As TcpClient = Nothing
    ''' <summary>
    ''' Fetched lazily on the first read in txtEventListen_TextChanged and reset to Nothing with
    ''' each client close, so the next accepted client gets its own stream.
    ''' </summary>
    Private Loc_objNetworkStream1 As NetworkStream = Nothing
    ''' <summary>
    ''' Marker text that tmrListen_Tick writes into txtEventListen to trigger a read. That box's
    ''' handler clears any other non-empty text.
    ''' </summary>
    Private Const C_EVENT1 As String = "#EVENT1#"
    '******************************************************************************
    '* TCP CLIENT
    '******************************************************************************
    Private Const C_TCP_EVENT As String = "#TCPEVENT#"
    ''' <summary>
    ''' 1 only after Connect succeeds in DoTCPOpen1 and 0 again after DoTCPClientClose. The send and
    ''' receive paths test this flag rather than the socket.
    ''' </summary>
    Private Loc_TCPClientOpenFlag As Integer = 0

    Private Loc_TCPIPClientAdr As String
    Private Loc_TCPClientPort As Integer
    Private Loc_objTcpClient As TcpClient = Nothing
    ''' <summary>
    ''' Reset to Nothing on each open and obtained from the client by the send routines, which run
    ''' right after DoTCPOpen1.
    ''' </summary>
    Private Loc_objNetStream As NetworkStream = Nothing
    'データ受信用バッファの設定
    Private Loc_bytReceiveBuffer(2 * 1024) As Byte

    ''' <summary>
    ''' Makes a fresh connection for every call, writes the trimmed message as UTF-8 and closes. It
    ''' is separate from the persistent client in Loc_objTcpClient.
    ''' </summary>
    Private Sub SendMessage() ' ソケットを介してテキストを送信するプロシージャ
        Dim s As String ' ホスト名：ホスト上のIPアドレス
        Dim p As Integer ' ポート番号
        Dim client As TcpClient ' TCPクライアント
        Dim ns As NetworkStream ' ネットワークストリーム（通信路）
        Dim data As Byte() ' 送信するデータ
        Dim txt As String ' クライアントに送るテキスト

        ' [UI]ホストのIPアドレス、接続するポート番号、送信するテキストを取得する
        s = Trim(txtRemoteHost.Text)
        ' Val gives 0 for blank or non-numeric text, and an invalid port makes the TcpClient
        ' constructor throw into the catch below, which lists the message.
        p = Val(Trim(txtPortNo.Text))

        Try
            ' TCPクライアントを生成し接続する
            client = New TcpClient(s, p)

            ' ネットワークストリームを取得する
            ns = client.GetStream()

            '送信するデータを取得する
            txt = Trim(txtMessage.Text)

            ' テキストをサーバーに送信する
            data = Encoding.UTF8.GetBytes(txt)
            ns.Write(data, 0, data.Length)
            ' [UI]送信したメッセージを一覧に追加する
            lstClient.Items.Add("SENT:" & txt)

        Catch ex As Exception
            ' [UI]エラー・メッセージを一覧に追加する
            lstClient.Items.Add(ex.Message)
        End Try

        ' TCPクライアントを閉じる
        If client IsNot Nothing Then client.Close()
    End Sub

    ''' <summary>
    ''' Restores host and port from the same settings keys that frmMain_FormClosing writes,
    ''' defaulting to "50000" and "localhost". It runs after the mode is chosen, so the title
    ''' matches it.
    ''' </summary>
    Private Sub DoInitScreen()
        lstListen.Items.Clear()
        lstClient.Items.Clear()
        ' Hex display is the default, and the DoDisp*_SndRcvData routines read this choice on
        ' every line they format.
        optDspHex.Checked = True
        optDspASCII.Checked = False
        txtPortNo.Text = GetSetting("UDPTOOL", "UDPNET", "Port", "50000")
        txtRemoteHost.Text = GetSetting("UDPTOOL", "UDPNET", "RemoteHost", "localhost")
        Call DoDispTitle()

    End Sub

    ''' <summary>
    ''' Trims the inputs and stores each header field through DoRetValHex into globals. It returns 0
    ''' on every path, so the callers' iRC &lt; 0 exits are not reached.
    ''' </summary>
    Private Function DoGetScreen() As Integer
        txtTRANSID.Text = txtTRANSID.Text.Trim
        txtPROTOCOLID.Text = txtPROTOCOLID.Text.Trim
        txtUnitID.Text = txtUnitID.Text.Trim
        txtFUNCCD.Text = txtFUNCCD.Text.Trim
        txtMessage.Text = txtMessage.Text.Trim
        G_TransferID = DoRetValHex(txtTRANSID.Text)
        G_ProtocolID = DoRetValHex(txtPROTOCOLID.Text)
        G_UnitID = DoRetValHex(txtUnitID.Text)
        G_FunctionCode = DoRetValHex(txtFUNCCD.Text)

        Return (0)
    End Function

    Private Sub DoDispTitle()
        Dim sExt As String
        sExt = " Ver.1.0.1"
        ' 0 selects the TCP title and any other value the UDP title.
        If G_TCP_UDP = 0 Then
            Me.Text = C_TITLE_TCP & sExt  '"TCP/IP Client/Server"
        Else
            Me.Text = C_TITLE_UDP & sExt
        End If

    End Sub

    Private Sub txtMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        ' Enter sends through the one-shot SendMessage connection, not through the btnSend path.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Call SendMessage()
            ' [ENTER]キーによる終端記号（\r）の入力を無視する
            e.Handled = True
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' [UI]ポート番号と送信するテキストを保存する
        SaveSetting("UDPTOOL", "UDPNET", "Port", txtPortNo.Text)
        ' Uses the same section and keys read back in DoInitScreen.
        SaveSetting("UDPTOOL", "UDPNET", "RemoteHost", txtRemoteHost.Text)
        Exit Sub

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' [UI]ポート番号と送信するテキストを復元する
        KSPLoggingInit_WithMainName(C_ME)
        ' TCP is the default. UDP is chosen only when KSPGetCommandLine reports arguments and
        ' G_CommandArgs(1) equals "UDP".
        G_TCP_UDP = 0
        Dim iRC As Integer
        iRC = KSPGetCommandLine()
        If iRC > 0 Then
            If G_CommandArgs(1) = "UDP" Then
                G_TCP_UDP = 1
            End If
        End If
        Call DoInitScreen()
    End Sub


    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Close raises FormClosing first, so the settings are saved before End stops the process.
        Me.Close()
        End
    End Sub

    Private Sub btnRcvStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRcvStart.Click
        txtPortNo2.Text = txtPortNo2.Text.Trim
        G_ListenPortNo1 = Val(txtPortNo2.Text)
        ' Blank or non-numeric input gives 0 from Val and is rejected here.
        If G_ListenPortNo1 < 1 Then
            MsgBox("正しいポート番号を指定してください。", MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        ' Disabled so that the listener or UDP receive is not started a second time on the same
        ' port.
        btnRcvStart.Enabled = False
        If G_TCP_UDP = 0 Then
            Call TCPListen_Open1()
        Else
            ' In UDP mode receiving is handed to KSPUDP_RecvAsync, and tmrListen only drains its
            ' queue every 100 ms.
            Call KSPUDP_RecvAsync(G_ListenPortNo1)
            tmrListen.Interval = 100
            tmrListen.Start()
        End If

    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim iRC As Integer
        Dim sBuff As String
        iRC = DoGetScreen()
        If iRC < 0 Then
            Exit Sub
        End If
        ' While disabled, txtEventAuto_TextChanged skips its click, so a timer tick during the
        ' DoEvents calls inside the send cannot start a nested send.
        btnSend.Enabled = False
        ' In TCP mode the returned string is read as hex digit pairs by DoSendTCPClient_Bin_Sub.
        sBuff = DoMakeModbusCMD(txtMessage.Text)
        If G_TCP_UDP = 0 Then
            iRC = DoSendTCP1_Bin(sBuff)
        Else
            Dim iRemotePort As Integer
            iRemotePort = Val(txtPortNo.Text.Trim)
            ' UDP sends use the same host and port fields as TCP.
            KSPUDP_Send_BINHEX(sBuff, txtRemoteHost.Text, iRemotePort)
        End If
        btnSend.Enabled = True
    End Sub

    Private Sub btnDisConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisConnect.Click
        Call DoTCPClientClose()

    End Sub

    Private Sub btnContStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContStart.Click
        Dim iRC As Integer
        iRC = DoGetScreen()
        If iRC < 0 Then
            Exit Sub
        End If
        btnContStart.Enabled = False
        ' The button text itself holds the state: "Auto" starts automatic sending and "Stop" ends
        ' it.
        If btnContStart.Text = "Auto" Then
            btnContStart.Text = "Stop"
            ' With the threshold at 0, the first tick after starting sends at once.
            Loc_ClientInterval = 0
            tmrAuto.Interval = 100
            tmrAuto.Enabled = True
            btnSend.Enabled = True
            ' Host, port and message are locked and disconnect is blocked while automatic sending
            ' runs, so every automatic send goes to the same target.
            btnDisConnect.Enabled = False
            txtMessage.ReadOnly = True
            txtRemoteHost.ReadOnly = True
            txtPortNo.ReadOnly = True
        Else
            btnContStart.Text = "Auto"
            tmrAuto.Enabled = False
            btnSend.Enabled = True
            btnDisConnect.Enabled = True
            txtMessage.ReadOnly = False
            txtRemoteHost.ReadOnly = False
            txtPortNo.ReadOnly = False
        End If
        btnContStart.Enabled = True

    End Sub

    Private Sub tmrListen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrListen.Tick
        If G_TCP_UDP <> 0 Then
            Dim iCnt As Integer
            iCnt = DoRetQueueDAT1Cnt()
            ' In UDP mode at most one queued item is shown per tick, about ten per second at 100
            ' ms.
            If iCnt < 1 Then
                Exit Sub
            End If
            Dim sGet As String
            sGet = DoGetQueueDAT1()
            Call DoDispListen_RcvData(sGet)
            Exit Sub
        End If

        Try
            If Loc_TcpListenerOpenFlag1 = 0 Then
                Exit Sub
            End If
            ' Pending is tested so that AcceptTcpClient is only called when it will not block the
            ' UI thread.
            If Loc_objTcpListener1.Pending = False Then
                If Loc_TcpListenConnectFlag1 = 0 Then
                    Exit Sub
                End If
            Else
                ' すでに接続を受け付けているクライアントがいる場合は切断する
                If Loc_TcpListenConnectFlag1 = 1 Then
                    ' A new incoming connection replaces the current one, so only one accepted
                    ' client is served at a time.
                    Call TCPListenClient_Close1()
                End If
                Loc_objTcpListenClient1 = Loc_objTcpListener1.AcceptTcpClient
                Loc_TcpListenConnectFlag1 = 1
            End If
            If Loc_TcpListenConnectFlag1 = 1 Then
                ' The marker is only written into an empty box, so a read still in progress is not
                ' re-triggered. The handler clears the box at the end, which lets the next tick
                ' raise TextChanged again.
                If txtEventListen.Text = "" Then
                    txtEventListen.Text = C_EVENT1
                End If
            End If
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "frmMain:tmrTCP_Tick:例外エラー:" & Err.Description)
            DoDispListen("ERR[" & Err.Description & "]")
        End Try
    End Sub

    Private Sub txtEventListen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventListen.TextChanged
        ' A bound of 2048 gives 2049 bytes, the most taken by one Read.
        Dim utBuff(2048) As Byte
        ' Clearing the box at the end raises this handler again with empty text, which returns
        ' here.
        If txtEventListen.Text = "" Then
            Exit Sub
        End If
        If txtEventListen.Text <> C_EVENT1 Then
            txtEventListen.Text = ""
            Exit Sub
        End If
        ' Connected reflects the last socket operation. When it is false, the client is dropped
        ' and the flag reset, so tmrListen stops signalling until the next accept.
        If Loc_objTcpListenClient1.Connected = False Then
            Call TCPListenClient_Close1()
            txtEventListen.Text = ""
            Exit Sub
        End If
        Try
            If Loc_objNetworkStream1 Is Nothing Then
                Loc_objNetworkStream1 = Loc_objTcpListenClient1.GetStream
            End If
            Do
                ' Reads until no data is waiting. The default ReadTimeout of a NetworkStream is
                ' infinite (-1), which is non-zero, so the loop ends at the first empty check.
                If Loc_objNetworkStream1.DataAvailable Then
                    Dim iSize As Integer
                    iSize = Loc_objNetworkStream1.Read(utBuff, 0, utBuff.Length)
                    If iSize > 0 Then
                        Dim sHex As String
                        ' Received bytes are turned into a hex string first, and the display
                        ' routine decodes it for ASCII mode.
                        sHex = DoRetHex_ByByte(utBuff, iSize)
                        Call DoDispListen_RcvData(sHex)
                    End If
                Else
                    If Loc_objNetworkStream1.ReadTimeout <> 0 Then
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "frmMain:txtEvent1_TextChanged:例外エラー:" & ex.Message)
            DoDispListen("ERR[" & ex.Message & "]")
        End Try
        txtEventListen.Text = ""
    End Sub

    Private Sub tmrTCPClient_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTCPClient.Tick
        ' Enabled only by DoTCPOpen1 and disabled by DoTCPClientClose, so client reads are polled
        ' only while a connection is held.
        If txtEventTCPClient.Text = C_TCP_EVENT Then
            Exit Sub
        End If
        txtEventTCPClient.Text = C_TCP_EVENT
    End Sub

    Private Sub txtEventTCPClient_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventTCPClient.TextChanged
        If txtEventTCPClient.Text = "" Then
            Exit Sub
        End If
        If txtEventTCPClient.Text <> C_TCP_EVENT Then
            txtEventTCPClient.Text = ""
            Exit Sub
        End If
        ' The read runs from the TextChanged handler, and the box is cleared afterwards so the
        ' next tick can trigger it again.
        Call DoTCPClient_DataReceive()
        txtEventTCPClient.Text = ""

    End Sub


    Private Sub tmrAuto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAuto.Tick

        ' Ticks are counted until the threshold is reached, and then the counter restarts from 0.
        Loc_SystemCount = Loc_SystemCount + 1
        If Loc_SystemCount < Loc_ClientInterval Then
            Exit Sub
        End If
        Loc_SystemCount = 0
        ' The interval is counted in ticks of 100 ms, so seconds times 10. For example, "3" gives
        ' 30 ticks, or about 3 s. Auto sets Loc_ClientInterval to 0, so the first tick after Auto
        ' sends at once. A blank or non-numeric interval gives 0, which means a send on every
        ' tick.
        Loc_ClientInterval = CInt(Val(txtINTERVAL.Text)) * 10

        ' A marker still present means the previous click has not finished, so this tick's send is
        ' dropped.
        If txtEventAuto.Text = C_TCP_EVENT Then
            Exit Sub
        End If
        txtEventAuto.Text = C_TCP_EVENT

    End Sub

    Private Sub txtEventAuto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventAuto.TextChanged
        If txtEventAuto.Text = "" Then
            Exit Sub
        End If

        If txtEventAuto.Text <> C_TCP_EVENT Then
            txtEventAuto.Text = ""
            Exit Sub
        End If
        ' The click is skipped while btnSend is disabled during a running send, so the tick is
        ' lost rather than nested.
        If btnSend.Enabled = True Then
            btnSend.PerformClick()
        End If

        txtEventAuto.Text = ""

    End Sub


    ''' <summary>
    ''' Requires Loc_objNetworkStream1, which is only set after the first read from the accepted
    ''' client. The logged length is in characters, not encoded bytes.
    ''' </summary>
    Private Sub TCPListen_Send1(ByVal sMsg As String)
        Dim utBuff() As Byte
        Try
            utBuff = encSjis.GetBytes(sMsg)
            Loc_objNetworkStream1.Write(utBuff, 0, utBuff.Length)
            DoDispListen("Send:[" & sMsg.Length.ToString & "][" & sMsg & "]")
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "TCPListen_Send1:例外エラー:" & Err.Description)
            DoDispListen("ERR[" & Err.Description & "]")
        End Try
    End Sub

    Private Sub TCPListen_Send1_ByteByHex(ByVal sHexMsg As String)
        Dim utBuff(256) As Byte
        Try
            Dim iCnt As Integer
            Dim i As Integer
            iCnt = 0
            ' Each two-digit pair becomes one byte: "0A1B" gives 10 and 27 with iCnt 2. An odd
            ' trailing digit is read alone. More than 257 pairs run past the buffer, and the catch
            ' logs the error.
            For i = 1 To sHexMsg.Length Step 2
                utBuff(iCnt) = Val("&H" & Mid(sHexMsg, i, 2))
                iCnt = iCnt + 1
            Next
            Loc_objNetworkStream1.Write(utBuff, 0, iCnt)
        Catch ex As Exception
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "frmMain:TCPListen_Send1_ByteByHex):例外エラー:" & Err.Description)
            DoDispListen("ERR[" & Err.Description & "]")
        End Try
    End Sub

    Private Sub TCPListen_Open1()
        Try
            ' Binds every local interface. The open flag and timer are only set after Start
            ' succeeds, so a failure such as a port already in use leaves the listener inactive.
            Loc_objTcpListener1 = New TcpListener(IPAddress.Any, G_ListenPortNo1)
            Loc_objTcpListener1.Start()
            Loc_objTcpListenClient1 = Nothing
            Loc_TcpListenerOpenFlag1 = 1
            tmrListen.Interval = 100
            tmrListen.Start()
        Catch ex As Exception
            Loc_TcpListenerOpenFlag1 = 0
            Call KSPWrite_Logging(G_MyLOGLevelAlways, 2, "frmMain:TCPListen_Open1:例外エラー:" & Err.Description)
            DoDispListen("ERR[" & Err.Description & "]")
        End Try
    End Sub

    Private Sub TCPListen_Close1()
        ' The accepted client is closed before the listener is stopped. Each step is guarded by
        ' its flag, so a repeated call does nothing.
        If Loc_TcpListenConnectFlag1 = 1 Then
            Try
                Loc_objTcpListenClient1.Close()
                Loc_objTcpListenClient1 = Nothing
                Loc_objNetworkStream1 = Nothing
            Catch ex As Exception

            End Try
            Loc_TcpListenConnectFlag1 = 0
        End If

        If Loc_TcpListenerOpenFlag1 <> 0 Then
            Try
                Loc_objTcpListener1.Stop()
                Loc_objTcpListener1 = Nothing
            Catch ex As Exception
            End Try
            tmrListen.Stop()
            Loc_TcpListenerOpenFlag1 = 0
        End If

    End Sub

    Private Sub TCPListenClient_Close1()
        Try
            Loc_objTcpListenClient1.Close()
            Loc_objTcpListenClient1 = Nothing
            Loc_objNetworkStream1 = Nothing
        Catch ex As Exception
        End Try
        ' The flag is reset even when Close throws, so tmrListen stops signalling for a client
        ' that failed to close.
        Loc_TcpListenConnectFlag1 = 0
    End Sub

    Private Sub DoTCPOpen1()
        Loc_TCPIPClientAdr = txtRemoteHost.Text
        ' The current host and port are read on every open, so the values on screen are used at
        ' connect time.
        Loc_TCPClientPort = Val(txtPortNo.Text)
        ' An open connection is closed first, so at most one client socket is held.
        If Loc_TCPClientOpenFlag = 1 Then
            Call DoTCPClientClose()
        End If
        Call DoDispTextClient("<TCP Client Open>")

        ' A connect failure is swallowed and leaves the flag at 0. Callers check the flag, not an
        ' exception. DoTCPClientClose skips a client while the flag is 0, so the failed socket is
        ' closed here.
        Try
            ' Connect is synchronous, so on return the flag is already 1 or still 0, and the
            ' callers' wait loops end on the first pass or run all 10000 DoEvents.
            Loc_objTcpClient = New TcpClient()
            Loc_objTcpClient.Connect(Loc_TCPIPClientAdr, Loc_TCPClientPort)
            Loc_objNetStream = Nothing
            Loc_TCPClientOpenFlag = 1
            tmrTCPClient.Interval = 100
            tmrTCPClient.Enabled = True
        Catch ex As Exception
            If Loc_objTcpClient IsNot Nothing Then Loc_objTcpClient.Close()
        End Try

    End Sub

    Private Sub DoTCPClientClose()
        ' The poll timer is stopped first so that no receive tick runs against a client being torn
        ' down.
        tmrTCPClient.Enabled = False
        If Loc_TCPClientOpenFlag = 0 Then
            Call DoDispTextClient("<TCP Client Close>----HasBeenClosed")
            Exit Sub
        End If
        Call DoDispTextClient("<TCP Client Close>")

        Try
            Loc_objTcpClient.Close()
            Loc_objTcpClient = Nothing
            Loc_objNetStream = Nothing
        Catch ex As Exception

        End Try
        ' The flag is cleared even if Close throws, so the next send always tries a fresh
        ' connection.
        Loc_TCPClientOpenFlag = 0
    End Sub

    Private Sub DoTCPClient_DataReceive()
        Dim sTemp As String = ""
        Dim iSize As Integer

        If Loc_TCPClientOpenFlag = 0 Then
            Exit Sub
        End If
        ' sTemp is not assigned again, so the ElseIf below never ends the loop, and the
        ' ReadTimeout test (default -1) does.
        sTemp = Nothing

        Try
            Do
                If Loc_objNetStream.DataAvailable Then
                    ' Reads at most 2049 bytes, the bound of 2048 plus one.
                    iSize = Loc_objNetStream.Read(Loc_bytReceiveBuffer, 0, Loc_bytReceiveBuffer.Length)
                    Dim sHex As String
                    sHex = DoRetHex_ByByte(Loc_bytReceiveBuffer, iSize)
                    ' Both branches pass hex, and DoDispClient_SndRcvData applies the display
                    ' choice.
                    If optDspHex.Checked = True Then
                        Call DoDispClient_RcvData(sHex)
                    Else
                        Call DoDispClient_RcvData(sHex)
                    End If
                Else
                    If Loc_objNetStream.ReadTimeout <> 0 Then
                        Exit Do
                    ElseIf sTemp IsNot Nothing Then
                        Exit Do
                    End If
                End If
                ' Lets the UI and other timers run between reads while data keeps arriving.
                My.Application.DoEvents()
            Loop

        Catch ex As Exception
            ' Any read error drops the connection, and the next send reconnects.
            Call DoTCPClientClose()
        End Try

    End Sub

    ''' <summary>
    ''' Retries once: a failed first attempt closes the client, so the second attempt reconnects.
    ''' The result is 0 or -1.
    ''' </summary>
    Private Function DoSendTCP1_Bin(ByVal buff As String) As Integer
        Dim iRC As Integer
        iRC = DoSendTCPClient_Bin_Sub(buff)
        If iRC <> 0 Then
            iRC = DoSendTCPClient_Bin_Sub(buff)
        End If
        Return (iRC)

    End Function

    Private Function DoSendTCPClient_Bin_Sub(ByVal buff As String) As Integer
        Dim iWait As Integer
        Dim iRtnCode As Integer = 0

        If Loc_TCPClientOpenFlag <> 0 Then
            ' A dropped socket is closed here so that the block below reopens it.
            If Loc_objTcpClient.Connected = False Then
                Call DoTCPClientClose()
            End If
        End If

        If Loc_TCPClientOpenFlag = 0 Then
            Call DoTCPOpen1()
            iWait = 0
            ' Waits for the open flag while pumping messages, for up to 10000 passes.
            For iWait = 1 To 10000
                My.Application.DoEvents()
                If Loc_TCPClientOpenFlag = 1 Then
                    Exit For
                End If
            Next
            My.Application.DoEvents()
        End If

        Try
            If Loc_objNetStream Is Nothing Then
                ' If the connect failed, GetStream on the closed client throws, and the catch
                ' below turns that into -1.
                Loc_objNetStream = Loc_objTcpClient.GetStream()
            End If

            If optDspHex.Checked = True Then
                Call DoDispClient_SndData(buff)
            Else
                Call DoDispClient_SndData(buff)
            End If

            Dim iCnt As Integer
            Dim i As Integer
            Dim bytBuffAry() As Byte
            ' Two hex digits per byte: "01030000000A" has 12 characters and gives 6 bytes. A
            ' trailing odd digit is ignored, and only the first iCnt of the iCnt+1 array elements
            ' are written.
            iCnt = buff.Length \ 2
            ReDim bytBuffAry(iCnt)
            For i = 1 To iCnt
                bytBuffAry(i - 1) = DoRetValHex(buff.Substring((i - 1) * 2, 2))
            Next

            Loc_objNetStream.Write(bytBuffAry, 0, iCnt)
            Loc_objNetStream.Flush()
        Catch ex As Exception
            Call DoDispTextClient("<DoSendTCP1_Bin_Sub Err>")
            ' Closing on error lets the retry in DoSendTCP1_Bin start from a fresh connection.
            Call DoTCPClientClose()
            iRtnCode = -1
        End Try
        Return (iRtnCode)

    End Function

    ''' <summary>
    ''' Same single retry as DoSendTCP1_Bin, but for plain text.
    ''' </summary>
    Private Function DoSendTCPClient(ByVal buff As String) As Integer
        Dim iRC As Integer
        iRC = DoSendTCPClient_Sub(buff)
        If iRC <> 0 Then
            iRC = DoSendTCPClient_Sub(buff)
        End If
        Return (iRC)
    End Function

    Private Function DoSendTCPClient_Sub(ByVal buff As String) As Integer
        Dim bytBuff() As Byte
        Dim iWait As Integer
        Dim iRtnCode As Integer = 0

        If Loc_TCPClientOpenFlag <> 0 Then
            If Loc_objTcpClient.Connected = False Then
                Call DoTCPClientClose()
            End If
        End If

        If Loc_TCPClientOpenFlag = 0 Then
            Call DoTCPOpen1()
            For iWait = 1 To 10000
                My.Application.DoEvents()
                If Loc_TCPClientOpenFlag = 1 Then
                    Exit For
                End If
            Next
            My.Application.DoEvents()
        End If

        Try
            Loc_objNetStream = Loc_objTcpClient.GetStream()
            ' Text is encoded with the system default code page, unlike the Shift-JIS used by the
            ' listener side.
            bytBuff = System.Text.Encoding.Default.GetBytes(buff)
            Call DoDispTextClient("Send:[" & buff & "]")
            Loc_objNetStream.Write(bytBuff, 0, bytBuff.Length)
        Catch ex As Exception
            Call DoDispTextClient("<DoSendTCP1_Sub Err>")
            Call DoTCPClientClose()
            iRtnCode = -1
        End Try
        Return (iRtnCode)
    End Function

    Public Sub DoDispListen(ByVal sMsg As String)
        ' Past 5000 entries the whole list is cleared rather than trimmed.
        If lstListen.Items.Count > 5000 Then
            lstListen.Items.Clear()
        End If
        lstListen.Items.Add(DoRetNowTime4LogEtc() & ":" & sMsg)
        ' The log line carries a "2:" prefix instead of the on-screen timestamp.
        Call DoLog1_DayOfMonth("2:" & sMsg)
        ' Selecting the new last item scrolls the list to it.
        lstListen.SetSelected(lstListen.Items.Count - 1, True)

    End Sub

    Public Sub DoDispListen_RcvData(ByVal sSndRcv As String)
        Call DoDispListen_SndRcvData("RCV", sSndRcv)

    End Sub

    Public Sub DoDispListen_SndRcvData(ByVal sTitle As String, ByVal sSndRcv As String)
        Dim sWORK As String = ""
        Dim iLen As Integer
        Dim sAscii As String
        Try
            If optDspHex.Checked = True Then
                ' In hex mode the length is the byte count: "0A1B" shows [2]. In ASCII mode it is
                ' the character count after DoRetChrFromHex.
                iLen = sSndRcv.Length \ 2
                sWORK = sTitle & "[" & iLen.ToString & "][" & sSndRcv & "]"
            Else
                sAscii = DoRetChrFromHex(sSndRcv)
                iLen = sAscii.Length
                sWORK = sTitle & "[" & iLen.ToString & "][" & sAscii & "]"
            End If
        Catch ex As Exception
        End Try
        ' If formatting throws, sWORK stays empty and only the timestamp prefix is listed.
        Call DoDispListen(sWORK)

    End Sub

    Public Sub DoDispClient(ByVal str As String)
        ' Capped at 1000 entries, after which the list is cleared.
        If lstClient.Items.Count > 1000 Then
            lstClient.Items.Clear()
        End If
        Dim sBuff As String
        sBuff = DoRetNowTime4LogEtc() & ":" & str
        lstClient.Items.Add(sBuff)
        lstClient.SetSelected(lstClient.Items.Count - 1, True)

        ' The logged line includes the same timestamp shown in the list.
        Call DoLog1_DayOfMonth(sBuff)

    End Sub

    Public Sub DoDispTextClient(ByVal sMsg As String)

        ' Status texts get a trailing CRLF before they are listed and logged.
        Call DoDispClient(sMsg & vbCrLf)

    End Sub

    Public Sub DoDispClient_SndData(ByVal sSndRcv As String)
        Call DoDispClient_SndRcvData("SND", sSndRcv)

    End Sub

    Public Sub DoDispClient_RcvData(ByVal sSndRcv As String)
        Call DoDispClient_SndRcvData("RCV", sSndRcv)

    End Sub

    ''' <summary>
    ''' Same formatting as DoDispListen_SndRcvData, but the output goes to the client list.
    ''' </summary>
    Public Sub DoDispClient_SndRcvData(ByVal sTitle As String, ByVal sSndRcv As String)
        Dim sWORK As String = ""
        Dim iLen As Integer
        Dim sAscii As String
        Try
            If optDspHex.Checked = True Then
                iLen = sSndRcv.Length \ 2
                sWORK = sTitle & "[" & iLen.ToString & "][" & sSndRcv & "]"
            Else
                sAscii = DoRetChrFromHex(sSndRcv)
                iLen = sAscii.Length
                sWORK = sTitle & "[" & iLen.ToString & "][" & sAscii & "]"
            End If
        Catch ex As Exception

        End Try
        Call DoDispClient(sWORK)

    End Sub

End Class
