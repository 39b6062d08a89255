Public Class TcpClientTests
    ''' <summary>
    ''' Transaction 0, protocol 0, length 6, unit 1, function 1, then data 0000 0008; four data
    ''' bytes plus unit and function give the length 6.
    ''' </summary>
    Private ReadOnly DefaultFrame As Byte() = {0, 0, 0, 0, 0, 6, 1, 1, 0, 0, 0, 8}

    <Fact>
    Public Sub Send_DeliversDefaultFrameAndListsIt()
        Dim peer = NewPeer()
        Using f = ShowForm()
            Target(f, PortOf(peer))
            f.btnSend.PerformClick()
            Using c = Accept(peer)
                Assert.Equal(DefaultFrame, ReadAtLeast(c.GetStream, 12))
            End Using
            Assert.True(HasLine(f.lstClient, "<TCP Client Open>" & vbCrLf))
            Assert.True(HasLine(f.lstClient, "SND[12][000000000006010100000008]"))
        End Using
        peer.Stop()
    End Sub

    <Fact>
    Public Sub Reply_ListedAsHexThenAsAscii()
        Dim peer = NewPeer()
        Using f = ShowForm()
            Target(f, PortOf(peer))
            f.btnSend.PerformClick()
            Using c = Accept(peer)
                c.GetStream.Write({&H48, &H69, &HD}, 0, 3)
                Assert.True(PumpUntil(Function() HasLine(f.lstClient, "RCV[3][48690D]")))
                ' The switch applies to the next reply, so 4F 4B is listed as OK.
                f.optDspASCII.Checked = True
                c.GetStream.Write({&H4F, &H4B}, 0, 2)
                Assert.True(PumpUntil(Function() HasLine(f.lstClient, "RCV[2][OK]")))
            End Using
        End Using
        peer.Stop()
    End Sub

    <Fact>
    Public Sub Send_WithNoPeer_ListsErrorsRetriesOnceAndGoesOn()
        Using f = ShowForm()
            Target(f, FreePort())
            f.btnSend.PerformClick()
            ' One click with nothing listening lists exactly two errors, the first try and one
            ' retry, and leaves the button usable.
            Assert.Equal(2, Lines(f.lstClient).Count(Function(s) s.Contains("<DoSendTCP1_Bin_Sub Err>")))
            Assert.True(f.btnSend.Enabled)
            ' The failed connects leave no socket open behind them. Sockets let go by earlier
            ' tests are collected first, so none of them closes while this counts.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ' Each entry of /proc/self/fd is an open descriptor of this process, so an equal count
            ' after a second failed send means it left no socket open.
            Dim iFds As Integer = IO.Directory.GetFileSystemEntries("/proc/self/fd").Length
            f.btnSend.PerformClick()
            Assert.Equal(iFds, IO.Directory.GetFileSystemEntries("/proc/self/fd").Length)
        End Using
    End Sub

    <Fact>
    Public Sub DisCon_ClosesThenReportsHasBeenClosed()
        Dim peer = NewPeer()
        Using f = ShowForm()
            Target(f, PortOf(peer))
            f.btnSend.PerformClick()
            f.btnDisConnect.PerformClick()
            Assert.True(HasLine(f.lstClient, ":<TCP Client Close>" & vbCrLf))
            f.btnDisConnect.PerformClick()
            Assert.True(HasLine(f.lstClient, "<TCP Client Close>----HasBeenClosed" & vbCrLf))
        End Using
        peer.Stop()
    End Sub

    <Fact>
    Public Sub Auto_SendsAtOnceEachStartThenRepeatsWithInputsLockedUntilStop()
        Dim peer = NewPeer()
        Using f = ShowForm()
            Target(f, PortOf(peer))
            f.txtINTERVAL.Text = "9"
            f.btnContStart.PerformClick()
            Assert.True(f.txtRemoteHost.ReadOnly And f.txtPortNo.ReadOnly And f.txtMessage.ReadOnly)
            Using c = Accept(peer)
                Assert.Equal(12, ReadAtLeast(c.GetStream, 12).Length)
                ' Stop, set interval 0 and start again; the restart must send at once and then
                ' repeat, so at least two more frames come.
                f.btnContStart.PerformClick()
                f.txtINTERVAL.Text = "0"
                f.btnContStart.PerformClick()
                Assert.True(ReadAtLeast(c.GetStream, 24).Length >= 24)
            End Using
            f.btnContStart.PerformClick()
            Assert.Equal("Auto", f.btnContStart.Text)
            Assert.False(f.tmrAuto.Enabled Or f.txtRemoteHost.ReadOnly)
        End Using
        peer.Stop()
    End Sub

    <Fact>
    Public Sub Enter_SendsTheBoxTextAsUtf8()
        Dim peer = NewPeer()
        Using f = ShowForm()
            Target(f, PortOf(peer))
            f.txtMessage.Text = "送信"
            ' OnKeyPress is protected, so reflection raises KeyPress on the box as if Enter were
            ' typed.
            Dim OnKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            OnKeyPress.Invoke(f.txtMessage, {New KeyPressEventArgs(ChrW(Keys.Enter))})
            Using c = Accept(peer)
                ' Each of the two characters is three bytes in UTF-8, six in all.
                Assert.Equal(Text.Encoding.UTF8.GetBytes("送信"), ReadAtLeast(c.GetStream, 6))
            End Using
            Assert.True(HasLine(f.lstClient, "SENT:送信"))
            ' With nothing listening, Enter lists the error instead of throwing.
            peer.Stop()
            OnKeyPress.Invoke(f.txtMessage, {New KeyPressEventArgs(ChrW(Keys.Enter))})
            ' The failed Enter adds only one line, and it is not a SENT line.
            Assert.Equal(2, f.lstClient.Items.Count)
            Assert.DoesNotContain("SENT:", Lines(f.lstClient).Last)
        End Using
    End Sub

    <Fact>
    Public Sub Log_HoldsTheLinesShown()
        Using f = ShowForm()
            f.btnDisConnect.PerformClick()
            Dim sShown As String = Lines(f.lstClient).Last.TrimEnd
            ' The path is built the way DoLogWrite builds it: the LOG folder beside the program,
            ' the main name, and the two-digit day of the month.
            Dim sLog As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG", "TCPUDPNET_" & Now.ToString("dd") & ".log"))
            Assert.Contains(sShown, sLog)
        End Using
    End Sub
End Class
