''' <summary>
''' Drives frmMain's listen side with real sockets and expects each TCP chunk or UDP datagram as its
''' own RCV[count][hex] line in lstListen.
''' </summary>
Public Class ListenTests
    <Fact>
    Public Sub ListenTcp_ListsEachChunk_NewClientReplacesOld()
        Using f = ShowForm()
            ' FreePort releases its port first, so the form's listener can bind it.
            f.txtPortNo2.Text = FreePort().ToString
            f.btnRcvStart.PerformClick()
            Dim c1 As New TcpClient("127.0.0.1", CInt(f.txtPortNo2.Text))
            c1.GetStream.Write({1, 2, &HAB}, 0, 3)
            Assert.True(PumpUntil(Function() HasLine(f.lstListen, "RCV[3][0102AB]")))
            Dim c2 As New TcpClient("127.0.0.1", CInt(f.txtPortNo2.Text))
            c2.GetStream.Write({&HCD}, 0, 1)
            Assert.True(PumpUntil(Function() HasLine(f.lstListen, "RCV[1][CD]")))
            Dim buff(0) As Byte
            c1.ReceiveTimeout = 5000
            ' A zero-byte read means c1 was closed from the form's side once c2 connected; the
            ' timeout fails the test rather than hanging it.
            Assert.Equal(0, c1.GetStream.Read(buff, 0, 1))
            c1.Close()
            c2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Udp_SendAndListen_OneDatagramATickInOrder()
        Using f = ShowForm()
            ' G_TCP_UDP is shared by all tests, so it is put back to TCP in Finally.
            G_TCP_UDP = 1
            Try
                Dim iPort As Integer
                Using u As New UdpClient(0)
                    iPort = CType(u.Client.LocalEndPoint, IPEndPoint).Port
                End Using
                f.txtPortNo2.Text = iPort.ToString
                f.btnRcvStart.PerformClick()
                Target(f, iPort)
                f.btnSend.PerformClick()
                Assert.True(PumpUntil(Function() HasLine(f.lstListen, "RCV[12][000000000006010100000008]")))
                Using u As New UdpClient()
                    u.Send({&HA1}, 1, "127.0.0.1", iPort)
                    u.Send({&HB2}, 1, "127.0.0.1", iPort)
                End Using
                Assert.True(PumpUntil(Function() HasLine(f.lstListen, "RCV[1][B2]")))
                ' The second-last line must be A1, so the two back-to-back datagrams are listed in
                ' the order sent.
                Assert.EndsWith("RCV[1][A1]", Lines(f.lstListen).Reverse.ElementAt(1))
            Finally
                G_TCP_UDP = 0
            End Try
        End Using
    End Sub
End Class
