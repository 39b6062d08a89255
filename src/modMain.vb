''' <summary>
''' The program's shared state and the Modbus TCP frame and hex helpers that frmMain calls.
''' </summary>
Module modMain
    ''' <summary>0 = TCP, 1 = UDP. Set in frmMain_Load and read by every send and listen path.</summary>
    Public G_TCP_UDP As Integer
    Public G_TransferID As Integer
    Public G_ProtocolID As Integer
    Public G_UnitID As Integer
    Public G_FunctionCode As Integer

    ''' <summary>
    ''' The value of hex text, for example "0A" gives 10 and "FFFF" gives 65535. Blank or non-hex
    ''' text gives 0.
    ''' </summary>
    Public Function DoRetValHex(ByVal sHex As String) As Integer
        Dim iVal As Integer
        If Integer.TryParse(sHex, Globalization.NumberStyles.HexNumber, Nothing, iVal) Then
            Return (iVal)
        End If
        Return (0)
    End Function

    ''' <summary>
    ''' The Modbus TCP request as hex text: transaction ID, protocol ID, length, unit ID, function
    ''' code and data. The length counts the bytes that follow it: unit ID, function code and data.
    ''' </summary>
    Public Function DoMakeModbusCMD(ByVal sData As String) As String
        Dim iLen As Integer
        iLen = 2 + sData.Length \ 2
        Return (G_TransferID.ToString("X4") & G_ProtocolID.ToString("X4") & iLen.ToString("X4") _
            & G_UnitID.ToString("X2") & G_FunctionCode.ToString("X2") & sData).ToUpper
    End Function

    ''' <summary>The first iCnt bytes as uppercase hex, two digits a byte.</summary>
    Public Function DoRetHex_ByByte(ByVal bytBuff() As Byte, ByVal iCnt As Integer) As String
        Return (BitConverter.ToString(bytBuff, 0, iCnt).Replace("-", ""))
    End Function

    ''' <summary>Each two hex digits as the character of that code, for ASCII display.</summary>
    Public Function DoRetChrFromHex(ByVal sHex As String) As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer
        For i = 0 To sHex.Length - 2 Step 2
            sb.Append(ChrW(DoRetValHex(sHex.Substring(i, 2))))
        Next
        Return (sb.ToString)
    End Function

    ''' <summary>The local date and time to the millisecond, which starts every list line.</summary>
    Public Function DoRetNowTime4LogEtc() As String
        Return (Now.ToString("yyyy/MM/dd HH:mm:ss.fff"))
    End Function
End Module
