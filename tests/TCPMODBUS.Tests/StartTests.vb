''' <summary>
''' Checks what frmMain shows at start and what it saves on closing, through the UDPTOOL/UDPNET
''' settings it reads and writes.
''' </summary>
Public Class StartTests
    Implements IDisposable
    ' These tests write the saved host and port; the user's own are put back after each.
    Private ReadOnly sSavedHost As String = GetSetting("UDPTOOL", "UDPNET", "RemoteHost", "localhost")
    Private ReadOnly sSavedPort As String = GetSetting("UDPTOOL", "UDPNET", "Port", "50000")

    Public Sub Dispose() Implements IDisposable.Dispose
        SaveSetting("UDPTOOL", "UDPNET", "RemoteHost", sSavedHost)
        SaveSetting("UDPTOOL", "UDPNET", "Port", sSavedPort)
    End Sub

    <Fact>
    Public Sub Start_ShowsTcpTitleHexAndSavedHostPort()
        SaveSetting("UDPTOOL", "UDPNET", "RemoteHost", "start-host")
        SaveSetting("UDPTOOL", "UDPNET", "Port", "50123")
        Using f = ShowForm()
            Assert.Equal("TCP/IP Client/Server Ver.1.0.1", f.Text)
            Assert.True(f.optDspHex.Checked)
            Assert.Equal("start-host", f.txtRemoteHost.Text)
            Assert.Equal("50123", f.txtPortNo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_SavesHostAndPortForTheNextStart()
        Dim f = ShowForm()
        f.txtRemoteHost.Text = "saved-host"
        f.txtPortNo.Text = "50321"
        ' Close, not Dispose, is what must save; the second form then reads the saved values back.
        f.Close()
        Using f2 = ShowForm()
            Assert.Equal("saved-host", f2.txtRemoteHost.Text)
            Assert.Equal("50321", f2.txtPortNo.Text)
        End Using
    End Sub
End Class
