''' <summary>
''' Sets the shared header globals, then checks whole Modbus frames and hex parsing against fixed
''' values.
''' </summary>
Public Class FrameTests
    <Fact>
    Public Sub ModbusFrame_LengthCountsUnitFunctionAndDataBytes()
        G_TransferID = &H1A2B
        G_ProtocolID = 0
        G_UnitID = &H11
        G_FunctionCode = 3
        Assert.Equal("1A2B000000061103006B0003", DoMakeModbusCMD("006B0003"))
        ' Two data bytes give the length 0004, and the lowercase data comes back uppercase.
        Assert.Equal("1A2B000000041103ABCD", DoMakeModbusCMD("abcd"))
    End Sub

    <Fact>
    Public Sub HexValue_FullRangeAndZeroForBlankOrNonHex()
        Assert.Equal(65535, DoRetValHex("FFFF"))
        Assert.Equal(0, DoRetValHex(""))
        Assert.Equal(0, DoRetValHex("G1"))
    End Sub
End Class
