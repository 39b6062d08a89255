<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Shows a real frmMain and pumps its messages, so its timers and events run.</summary>
Module FormHelper
    Public Function ShowForm() As frmMain
        Dim f As New frmMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Pumps messages until the condition holds, or false after 5 seconds.</summary>
    Public Function PumpUntil(ByVal cond As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Now.AddSeconds(5)
        Do Until cond()
            If Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Public Function Lines(ByVal lst As ListBox) As String()
        Return lst.Items.Cast(Of Object).Select(Function(o) o.ToString).ToArray
    End Function

    Public Function HasLine(ByVal lst As ListBox, ByVal sEnd As String) As Boolean
        Return Lines(lst).Any(Function(s) s.EndsWith(sEnd))
    End Function

    ''' <summary>A listener of the test's own on a free port of 127.0.0.1.</summary>
    Public Function NewPeer() As TcpListener
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Return l
    End Function

    Public Function PortOf(ByVal l As TcpListener) As Integer
        Return CType(l.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>Pumps until the form has connected to the peer, then takes that connection.</summary>
    Public Function Accept(ByVal peer As TcpListener) As TcpClient
        Assert.True(PumpUntil(AddressOf peer.Pending))
        Return peer.AcceptTcpClient()
    End Function

    ''' <summary>A TCP port of this machine that nothing listens on.</summary>
    Public Function FreePort() As Integer
        Dim l = NewPeer()
        FreePort = PortOf(l)
        l.Stop()
    End Function

    ''' <summary>Points the form's client at the peer's port on this machine.</summary>
    Public Sub Target(ByVal f As frmMain, ByVal iPort As Integer)
        f.txtRemoteHost.Text = "127.0.0.1"
        f.txtPortNo.Text = iPort.ToString
    End Sub

    ''' <summary>Reads from the stream while pumping, until at least iCount bytes have come.</summary>
    Public Function ReadAtLeast(ByVal ns As NetworkStream, ByVal iCount As Integer) As Byte()
        Dim got As New List(Of Byte)
        Dim buff(4095) As Byte
        PumpUntil(Function()
                      Do While ns.DataAvailable
                          got.AddRange(buff.Take(ns.Read(buff, 0, buff.Length)))
                      Loop
                      Return got.Count >= iCount
                  End Function)
        Return got.ToArray
    End Function
End Module
