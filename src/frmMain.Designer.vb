<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnSend = New System.Windows.Forms.Button
        Me.txtRemoteHost = New System.Windows.Forms.TextBox
        Me.lstClient = New System.Windows.Forms.ListBox
        Me.txtPortNo = New System.Windows.Forms.TextBox
        Me.pnlLISTEN = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optDspASCII = New System.Windows.Forms.RadioButton
        Me.optDspHex = New System.Windows.Forms.RadioButton
        Me.btnRcvStart = New System.Windows.Forms.Button
        Me.txtPortNo2 = New System.Windows.Forms.TextBox
        Me.lstListen = New System.Windows.Forms.ListBox
        Me.btnEnd = New System.Windows.Forms.Button
        Me.btnContStart = New System.Windows.Forms.Button
        Me.lblInterval = New System.Windows.Forms.Label
        Me.txtINTERVAL = New System.Windows.Forms.TextBox
        Me.tmrListen = New System.Windows.Forms.Timer(Me.components)
        Me.txtEventListen = New System.Windows.Forms.TextBox
        Me.txtEventAuto = New System.Windows.Forms.TextBox
        Me.txtEventTCPClient = New System.Windows.Forms.TextBox
        Me.tmrTCPClient = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAuto = New System.Windows.Forms.Timer(Me.components)
        Me.btnDisConnect = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lbl05 = New System.Windows.Forms.Label
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.txtTRANSID = New System.Windows.Forms.TextBox
        Me.txtPROTOCOLID = New System.Windows.Forms.TextBox
        Me.txtUnitID = New System.Windows.Forms.TextBox
        Me.txtFUNCCD = New System.Windows.Forms.TextBox
        Me.lbl04 = New System.Windows.Forms.Label
        Me.lbl03 = New System.Windows.Forms.Label
        Me.lbl02 = New System.Windows.Forms.Label
        Me.lbl01 = New System.Windows.Forms.Label
        Me.pnlLISTEN.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSend
        '
        Me.btnSend.BackColor = System.Drawing.Color.Black
        Me.btnSend.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSend.ForeColor = System.Drawing.Color.White
        Me.btnSend.Location = New System.Drawing.Point(355, 1)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(50, 23)
        Me.btnSend.TabIndex = 14
        Me.btnSend.Text = "送信"
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'txtRemoteHost
        '
        Me.txtRemoteHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtRemoteHost.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRemoteHost.Location = New System.Drawing.Point(5, 3)
        Me.txtRemoteHost.Name = "txtRemoteHost"
        Me.txtRemoteHost.Size = New System.Drawing.Size(110, 19)
        Me.txtRemoteHost.TabIndex = 9
        Me.txtRemoteHost.Text = "localhost"
        '
        'lstClient
        '
        Me.lstClient.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstClient.ForeColor = System.Drawing.Color.White
        Me.lstClient.FormattingEnabled = True
        Me.lstClient.HorizontalScrollbar = True
        Me.lstClient.ItemHeight = 12
        Me.lstClient.Location = New System.Drawing.Point(6, 78)
        Me.lstClient.Name = "lstClient"
        Me.lstClient.Size = New System.Drawing.Size(450, 172)
        Me.lstClient.TabIndex = 20
        '
        'txtPortNo
        '
        Me.txtPortNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtPortNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPortNo.Location = New System.Drawing.Point(115, 3)
        Me.txtPortNo.Name = "txtPortNo"
        Me.txtPortNo.Size = New System.Drawing.Size(43, 19)
        Me.txtPortNo.TabIndex = 10
        Me.txtPortNo.Text = "50000"
        Me.txtPortNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlLISTEN
        '
        Me.pnlLISTEN.Controls.Add(Me.GroupBox1)
        Me.pnlLISTEN.Controls.Add(Me.btnRcvStart)
        Me.pnlLISTEN.Controls.Add(Me.txtPortNo2)
        Me.pnlLISTEN.Controls.Add(Me.lstListen)
        Me.pnlLISTEN.Location = New System.Drawing.Point(4, 253)
        Me.pnlLISTEN.Name = "pnlLISTEN"
        Me.pnlLISTEN.Size = New System.Drawing.Size(452, 264)
        Me.pnlLISTEN.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optDspASCII)
        Me.GroupBox1.Controls.Add(Me.optDspHex)
        Me.GroupBox1.Location = New System.Drawing.Point(6, -4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 38)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'optDspASCII
        '
        Me.optDspASCII.AutoSize = True
        Me.optDspASCII.ForeColor = System.Drawing.Color.White
        Me.optDspASCII.Location = New System.Drawing.Point(81, 14)
        Me.optDspASCII.Name = "optDspASCII"
        Me.optDspASCII.Size = New System.Drawing.Size(76, 16)
        Me.optDspASCII.TabIndex = 7
        Me.optDspASCII.TabStop = True
        Me.optDspASCII.Text = "ASCII表示"
        Me.optDspASCII.UseVisualStyleBackColor = True
        '
        'optDspHex
        '
        Me.optDspHex.AutoSize = True
        Me.optDspHex.ForeColor = System.Drawing.Color.White
        Me.optDspHex.Location = New System.Drawing.Point(6, 14)
        Me.optDspHex.Name = "optDspHex"
        Me.optDspHex.Size = New System.Drawing.Size(69, 16)
        Me.optDspHex.TabIndex = 6
        Me.optDspHex.TabStop = True
        Me.optDspHex.Text = "HEX表示"
        Me.optDspHex.UseVisualStyleBackColor = True
        '
        'btnRcvStart
        '
        Me.btnRcvStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRcvStart.ForeColor = System.Drawing.Color.White
        Me.btnRcvStart.Location = New System.Drawing.Point(377, 7)
        Me.btnRcvStart.Name = "btnRcvStart"
        Me.btnRcvStart.Size = New System.Drawing.Size(73, 24)
        Me.btnRcvStart.TabIndex = 8
        Me.btnRcvStart.Text = "受信OPEN"
        Me.btnRcvStart.UseVisualStyleBackColor = False
        '
        'txtPortNo2
        '
        Me.txtPortNo2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPortNo2.Location = New System.Drawing.Point(334, 10)
        Me.txtPortNo2.Name = "txtPortNo2"
        Me.txtPortNo2.Size = New System.Drawing.Size(44, 19)
        Me.txtPortNo2.TabIndex = 5
        Me.txtPortNo2.Text = "50000"
        Me.txtPortNo2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lstListen
        '
        Me.lstListen.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstListen.ForeColor = System.Drawing.Color.White
        Me.lstListen.FormattingEnabled = True
        Me.lstListen.HorizontalScrollbar = True
        Me.lstListen.ItemHeight = 12
        Me.lstListen.Location = New System.Drawing.Point(5, 35)
        Me.lstListen.Name = "lstListen"
        Me.lstListen.Size = New System.Drawing.Size(445, 220)
        Me.lstListen.TabIndex = 21
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.Red
        Me.btnEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.White
        Me.btnEnd.Location = New System.Drawing.Point(405, 1)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(52, 24)
        Me.btnEnd.TabIndex = 15
        Me.btnEnd.Text = "終了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'btnContStart
        '
        Me.btnContStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnContStart.ForeColor = System.Drawing.Color.White
        Me.btnContStart.Location = New System.Drawing.Point(309, 1)
        Me.btnContStart.Name = "btnContStart"
        Me.btnContStart.Size = New System.Drawing.Size(47, 24)
        Me.btnContStart.TabIndex = 13
        Me.btnContStart.Text = "Auto"
        Me.btnContStart.UseVisualStyleBackColor = False
        '
        'lblInterval
        '
        Me.lblInterval.AutoSize = True
        Me.lblInterval.ForeColor = System.Drawing.Color.White
        Me.lblInterval.Location = New System.Drawing.Point(218, 7)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(69, 12)
        Me.lblInterval.TabIndex = 5
        Me.lblInterval.Text = "送信間隔(秒"
        '
        'txtINTERVAL
        '
        Me.txtINTERVAL.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtINTERVAL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtINTERVAL.Location = New System.Drawing.Point(289, 3)
        Me.txtINTERVAL.Name = "txtINTERVAL"
        Me.txtINTERVAL.Size = New System.Drawing.Size(19, 19)
        Me.txtINTERVAL.TabIndex = 12
        Me.txtINTERVAL.Text = "3"
        Me.txtINTERVAL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tmrListen
        '
        '
        'txtEventListen
        '
        Me.txtEventListen.Location = New System.Drawing.Point(2, 180)
        Me.txtEventListen.Name = "txtEventListen"
        Me.txtEventListen.Size = New System.Drawing.Size(13, 19)
        Me.txtEventListen.TabIndex = 12
        Me.txtEventListen.Visible = False
        '
        'txtEventAuto
        '
        Me.txtEventAuto.Location = New System.Drawing.Point(2, 155)
        Me.txtEventAuto.Name = "txtEventAuto"
        Me.txtEventAuto.Size = New System.Drawing.Size(13, 19)
        Me.txtEventAuto.TabIndex = 15
        Me.txtEventAuto.Visible = False
        '
        'txtEventTCPClient
        '
        Me.txtEventTCPClient.Location = New System.Drawing.Point(2, 130)
        Me.txtEventTCPClient.Name = "txtEventTCPClient"
        Me.txtEventTCPClient.Size = New System.Drawing.Size(13, 19)
        Me.txtEventTCPClient.TabIndex = 16
        Me.txtEventTCPClient.Visible = False
        '
        'tmrTCPClient
        '
        '
        'tmrAuto
        '
        '
        'btnDisConnect
        '
        Me.btnDisConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDisConnect.ForeColor = System.Drawing.Color.White
        Me.btnDisConnect.Location = New System.Drawing.Point(157, 1)
        Me.btnDisConnect.Name = "btnDisConnect"
        Me.btnDisConnect.Size = New System.Drawing.Size(54, 23)
        Me.btnDisConnect.TabIndex = 11
        Me.btnDisConnect.Text = "DisCon"
        Me.btnDisConnect.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lbl05)
        Me.Panel1.Controls.Add(Me.txtMessage)
        Me.Panel1.Controls.Add(Me.txtTRANSID)
        Me.Panel1.Controls.Add(Me.txtPROTOCOLID)
        Me.Panel1.Controls.Add(Me.txtUnitID)
        Me.Panel1.Controls.Add(Me.txtFUNCCD)
        Me.Panel1.Controls.Add(Me.lbl04)
        Me.Panel1.Controls.Add(Me.lbl03)
        Me.Panel1.Controls.Add(Me.lbl02)
        Me.Panel1.Controls.Add(Me.lbl01)
        Me.Panel1.Location = New System.Drawing.Point(6, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(449, 52)
        Me.Panel1.TabIndex = 18
        '
        'lbl05
        '
        Me.lbl05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl05.ForeColor = System.Drawing.Color.White
        Me.lbl05.Location = New System.Drawing.Point(7, 28)
        Me.lbl05.Name = "lbl05"
        Me.lbl05.Size = New System.Drawing.Size(114, 14)
        Me.lbl05.TabIndex = 9
        Me.lbl05.Text = "転送データ(Hex)"
        '
        'txtMessage
        '
        Me.txtMessage.BackColor = System.Drawing.Color.White
        Me.txtMessage.Location = New System.Drawing.Point(121, 25)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(318, 19)
        Me.txtMessage.TabIndex = 4
        Me.txtMessage.Text = "00000008"
        '
        'txtTRANSID
        '
        Me.txtTRANSID.Location = New System.Drawing.Point(58, 4)
        Me.txtTRANSID.Name = "txtTRANSID"
        Me.txtTRANSID.Size = New System.Drawing.Size(34, 19)
        Me.txtTRANSID.TabIndex = 0
        Me.txtTRANSID.Text = "0000"
        Me.txtTRANSID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPROTOCOLID
        '
        Me.txtPROTOCOLID.Location = New System.Drawing.Point(165, 4)
        Me.txtPROTOCOLID.Name = "txtPROTOCOLID"
        Me.txtPROTOCOLID.Size = New System.Drawing.Size(34, 19)
        Me.txtPROTOCOLID.TabIndex = 1
        Me.txtPROTOCOLID.Text = "0000"
        Me.txtPROTOCOLID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnitID
        '
        Me.txtUnitID.Location = New System.Drawing.Point(269, 4)
        Me.txtUnitID.Name = "txtUnitID"
        Me.txtUnitID.Size = New System.Drawing.Size(26, 19)
        Me.txtUnitID.TabIndex = 2
        Me.txtUnitID.Text = "01"
        Me.txtUnitID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFUNCCD
        '
        Me.txtFUNCCD.Location = New System.Drawing.Point(412, 4)
        Me.txtFUNCCD.Name = "txtFUNCCD"
        Me.txtFUNCCD.Size = New System.Drawing.Size(26, 19)
        Me.txtFUNCCD.TabIndex = 3
        Me.txtFUNCCD.Text = "01"
        Me.txtFUNCCD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl04
        '
        Me.lbl04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl04.ForeColor = System.Drawing.Color.White
        Me.lbl04.Location = New System.Drawing.Point(343, 7)
        Me.lbl04.Name = "lbl04"
        Me.lbl04.Size = New System.Drawing.Size(67, 17)
        Me.lbl04.TabIndex = 3
        Me.lbl04.Text = "機能ｺｰﾄﾞ"
        '
        'lbl03
        '
        Me.lbl03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl03.ForeColor = System.Drawing.Color.White
        Me.lbl03.Location = New System.Drawing.Point(220, 7)
        Me.lbl03.Name = "lbl03"
        Me.lbl03.Size = New System.Drawing.Size(51, 17)
        Me.lbl03.TabIndex = 2
        Me.lbl03.Text = "ﾕﾆｯﾄID"
        '
        'lbl02
        '
        Me.lbl02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl02.ForeColor = System.Drawing.Color.White
        Me.lbl02.Location = New System.Drawing.Point(102, 7)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(64, 17)
        Me.lbl02.TabIndex = 1
        Me.lbl02.Text = "ﾌﾟﾛﾄｺﾙID"
        '
        'lbl01
        '
        Me.lbl01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.ForeColor = System.Drawing.Color.White
        Me.lbl01.Location = New System.Drawing.Point(7, 7)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(51, 17)
        Me.lbl01.TabIndex = 0
        Me.lbl01.Text = "転送ID"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(462, 521)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnDisConnect)
        Me.Controls.Add(Me.txtEventTCPClient)
        Me.Controls.Add(Me.txtEventAuto)
        Me.Controls.Add(Me.txtEventListen)
        Me.Controls.Add(Me.txtINTERVAL)
        Me.Controls.Add(Me.btnContStart)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.pnlLISTEN)
        Me.Controls.Add(Me.txtPortNo)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.lstClient)
        Me.Controls.Add(Me.txtRemoteHost)
        Me.Controls.Add(Me.btnSend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "TCP/IP Client/Server"
        Me.pnlLISTEN.ResumeLayout(False)
        Me.pnlLISTEN.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtRemoteHost As System.Windows.Forms.TextBox
    Friend WithEvents lstClient As System.Windows.Forms.ListBox
    Friend WithEvents txtPortNo As System.Windows.Forms.TextBox
    Friend WithEvents pnlLISTEN As System.Windows.Forms.Panel
    Friend WithEvents lstListen As System.Windows.Forms.ListBox
    Friend WithEvents btnRcvStart As System.Windows.Forms.Button
    Friend WithEvents txtPortNo2 As System.Windows.Forms.TextBox
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnContStart As System.Windows.Forms.Button
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents txtINTERVAL As System.Windows.Forms.TextBox
    Friend WithEvents tmrListen As System.Windows.Forms.Timer
    Friend WithEvents txtEventListen As System.Windows.Forms.TextBox
    Friend WithEvents txtEventAuto As System.Windows.Forms.TextBox
    Friend WithEvents txtEventTCPClient As System.Windows.Forms.TextBox
    Friend WithEvents tmrTCPClient As System.Windows.Forms.Timer
    Friend WithEvents tmrAuto As System.Windows.Forms.Timer
    Friend WithEvents btnDisConnect As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optDspASCII As System.Windows.Forms.RadioButton
    Friend WithEvents optDspHex As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl04 As System.Windows.Forms.Label
    Friend WithEvents lbl03 As System.Windows.Forms.Label
    Friend WithEvents lbl02 As System.Windows.Forms.Label
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents txtTRANSID As System.Windows.Forms.TextBox
    Friend WithEvents txtPROTOCOLID As System.Windows.Forms.TextBox
    Friend WithEvents txtUnitID As System.Windows.Forms.TextBox
    Friend WithEvents txtFUNCCD As System.Windows.Forms.TextBox
    Friend WithEvents lbl05 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox

End Class
