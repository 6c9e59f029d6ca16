' Talks to devices over a serial port from a Windows Forms window. Each command routine builds a
' frame, shows it in hex in TxTextBox and writes it to ZaldarenSerialPort. The DataReceived
' handler collects reply bytes into RxBuf and hands complete frames to RxSub on the UI thread.
' Frames start with 2, carry their big-endian total length in bytes 1 and 2, the command in byte
' 5, an XOR check byte second to last, and 3 as the last byte. RsCn, RsCnL and SanFindCN are state
' shared by the receive path, ClsRsTimer and the scan controls, and ComPortInit must open the port
' before any send can succeed.
Imports System.IO.Ports

Public Class MainForm

    ''' <summary>
    ''' Receive accumulator of 4104 bytes, of which the first RsCn are valid. Its length also fixes
    ''' the size of a saved configuration file, because the &amp;H89 case writes the whole array
    ''' whatever RsCn is. It fixes the size of the frame SetCfgSub sends as well.
    ''' </summary>
    Private RxBuf(4103) As Byte
    ''' <summary>
    ''' Packed pixel bytes filled by PicToBuf, one byte per 8 horizontal pixels. A 256 x 64 image
    ''' needs 32 * 64 = 2048 bytes, exactly this array's size.
    ''' </summary>
    Private DotData(2047) As Byte
    ''' <summary>
    ''' Number of bytes assembled in RxBuf so far, which is also the next write index. RxSub resets
    ''' it to 0 after each complete frame. The receive handler resets it on a timeout, a wrong start
    ''' byte or a full buffer.
    ''' </summary>
    Private RsCn As Integer
    ''' <summary>
    ''' ClsRsTimer ticks since the last DataReceived event. The tick handler caps it at 10, and the
    ''' receive handler sets it back to 0.
    ''' </summary>
    Private RsCnL As Integer
    ''' <summary>
    ''' &amp;HFF means a single find, so a reply raises a message box. Any other value is the next
    ''' device id a running sweep will query, from 0 to 254.
    ''' </summary>
    Private SanFindCN As Byte = &HFF
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mComPortArray() As String
        ' Fills the port list once at load. If no ports exist, the box stays empty and nothing is
        ' selected.
        mComPortArray = System.IO.Ports.SerialPort.GetPortNames
        For Each strComPort As String In mComPortArray
            ComPortComboBox.Items.Add(strComPort)
        Next strComPort
        ' Selecting the first port gives ComPortComboBox.Text a value for ComPortInit to use.
        If ComPortComboBox.Items.Count > 0 Then
            ComPortComboBox.SelectedIndex = 0
        End If
    End Sub
    Private Sub MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing the form closes the port and stops ClsRsTimer through the same routine the rest
        ' of the form uses.
        ComPortClose()
    End Sub
    '打开串口初始化
    Private Sub ComPortInit()
        Try
            ' SerialPort refuses PortName changes while open, so an open port is closed before its
            ' settings are rewritten.
            If ZaldarenSerialPort.IsOpen = True Then
                ZaldarenSerialPort.Close()
            End If
            ZaldarenSerialPort.PortName = ComPortComboBox.Text
            ' Val turns non-numeric text into 0, which SerialPort rejects as a baud rate; the
            ' exception lands in the Catch below.
            ZaldarenSerialPort.BaudRate = Val(BaudTextBox.Text)
            ZaldarenSerialPort.DataBits = 8
            ZaldarenSerialPort.StopBits = System.IO.Ports.StopBits.One
            ZaldarenSerialPort.Parity = System.IO.Ports.Parity.None
            ZaldarenSerialPort.Open()
            If (ZaldarenSerialPort.IsOpen = True) Then
                ToolStripStatusLabel1.Text = ZaldarenSerialPort.PortName & "正常开启" & "(" & BaudTextBox.Text & ")"
                ToolStripStatusLabel1.ForeColor = Color.Green
            End If

            ' This line is reached only when Open did not throw, so RsCnL ages only while a port
            ' is open.
            ClsRsTimer.Enabled = True
        Catch ex As Exception
            ToolStripStatusLabel1.Text = ZaldarenSerialPort.PortName & "开启失败"
            ToolStripStatusLabel1.ForeColor = Color.Red
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '关闭串口
    Private Sub ComPortClose()
        Try
            ZaldarenSerialPort.Close()
            If (ZaldarenSerialPort.IsOpen = False) Then
                ToolStripStatusLabel1.Text = "串口关闭"
                ToolStripStatusLabel1.ForeColor = Color.Black
            End If
            ' Stopping the timer freezes RsCnL, so the first data after a reopen is judged against
            ' the count left from before.
            ClsRsTimer.Enabled = False
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub ClsRsTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClsRsTimer.Tick
        RsCnL += 1
        ' The cap keeps the counter small; any value above 3 already means the partial frame is
        ' stale.
        If RsCnL > 10 Then
            RsCnL = 10
        End If
    End Sub
    '串口接收响应
    Sub ZaldarenSerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles ZaldarenSerialPort.DataReceived
        ' SerialPort raises this event on a worker thread, so the handler touches only RxBuf, RsCn
        ' and RsCnL, and reaches the controls through Invoke.
        Dim BytesCn As Integer
        ' More than three ticks since the previous bytes means the partial frame is abandoned and
        ' new bytes are written from index 0.
        If (RsCnL > 3) Then
            RsCn = 0
        End If
        RsCnL = 0
        ' A buffer whose first byte is not the start byte 2 is overwritten from index 0. For
        ' example, a noise byte &H55 stored at 0 is replaced on the next event.
        If (RxBuf(0) <> 2) Then
            RsCn = 0
        End If
        ' A full buffer with no complete frame in it is discarded and filled again from the start.
        If (RsCn >= RxBuf.Length) Then
            RsCn = 0
        End If
        BytesCn = ZaldarenSerialPort.BytesToRead
        ' Reading is clamped to the free space so Read never writes past index 4103. Bytes beyond
        ' that stay in the driver's buffer for the next event.
        If (BytesCn > RxBuf.Length - RsCn) Then
            BytesCn = RxBuf.Length - RsCn
        End If
        ' Read may return fewer bytes than asked for, so RsCn advances by the count actually read.
        BytesCn = ZaldarenSerialPort.Read(RxBuf, RsCn, BytesCn)
        RsCn = RsCn + BytesCn
        ' A frame counts as complete only when at least 9 bytes are in, the last byte is 3, the
        ' count reaches the big-endian length in bytes 1 and 2, and byte 3 is &HEE. Until
        ' then bytes keep accumulating across events.
        If (RsCn > 8 AndAlso RxBuf(RsCn - 1) = 3 AndAlso RsCn >= (RxBuf(1) * &H100 + RxBuf(2)) AndAlso RxBuf(3) = &HEE) Then
            ' Invoke waits until RxSub returns, so RsCn is already reset before this thread can
            ' read the next bytes.
            Invoke(New EventHandler(AddressOf RxSub))
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the XOR over bytes 1 through RsCn-3 and compares it with byte RsCn-2. The check
    ''' uses the received count, not the declared length, which may be smaller. On a match it shows
    ''' the frame in hex and acts on command byte 5. A mismatch is dropped without any message.
    ''' </summary>
    Private Sub RxSub(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim VerifyVal, Len As Byte
        ' Long holds four-byte unsigned values up to &HFFFFFFFF without turning negative.
        Dim UnitVal&

        VerifyVal = 0
        For i = 1 To RsCn - 3
            VerifyVal = VerifyVal Xor RxBuf(i)
        Next i
        If (RxBuf(RsCn - 2) = VerifyVal) Then
            ' The text is built first and set once: Mono's TextBox measures its whole line on
            ' every change, which would make a 4104-byte frame take minutes.
            Dim RsText As String = ""
            For i = 0 To RsCn - 1
                RsText &= String.Format("{0:X2}", RxBuf(i)) & " "
            Next i
            RsTextBox.Text = RsText
            Select Case RxBuf(5)
                Case &H21 '&H01,扫描，设置设备返回0x21
                    ' A single find pops a message box, and because Invoke is waiting, the receive
                    ' thread stays blocked until it is dismissed. During a sweep, responding ids
                    ' are appended to the status text instead.
                    If (SanFindCN = &HFF) Then
                        ToolStripStatusLabel2.Text = "找到" & " " & Str(RxBuf(6)) & " " & "号设备~！"
                        MsgBox("找到" & " " & Str(RxBuf(6)) & " " & "号设备~！", MsgBoxStyle.Information)
                    Else
                        ToolStripStatusLabel2.Text &= (Str(RxBuf(6)) & " ")
                    End If
                    ' Later commands use LedIDText, so they target the device that answered; after
                    ' a sweep this is the last responder.
                    LedIDText.Text = RxBuf(6)
                Case &H30 '&H02,设置数据，返回0x30
                    ' Byte 7 gives the count of four-byte big-endian values, which start at byte
                    ' 8.
                    Len = RxBuf(7)
                    For i = 0 To Len - 1
                        ' Filling stops at the number of controls in ValGroupBox or where a
                        ' value's last byte would reach past the received data. With RsCn = 20, i
                        ' = 3 needs byte 23 and ends the loop.
                        If (i >= ValGroupBox.Controls.Count OrElse i * 4 + 11 >= RsCn) Then
                            Exit For
                        End If
                        ' The bytes 00 01 02 03 give 66051.
                        UnitVal = RxBuf(i * 4 + 8) * &H1000000L + RxBuf(i * 4 + 9) * &H10000 + RxBuf(i * 4 + 10) * &H100 + RxBuf(i * 4 + 11)
                        ' Values go to controls by their index in the Controls collection, not by
                        ' their position on screen.
                        ValGroupBox.Controls(i).Text = UnitVal.ToString
                    Next
                Case &H89
                    ' Byte 3 is set to &HFF, the same value SetTime sends in that byte, before the
                    ' frame is stored.
                    RxBuf(3) = &HFF
                    VerifyVal = 0
                    For i = 1 To RsCn - 3
                        VerifyVal = VerifyVal Xor RxBuf(i)
                    Next i
                    ' Byte 3 lies inside the XOR range, so the check byte must be recomputed or
                    ' the saved frame would fail the check.
                    RxBuf(RsCn - 2) = VerifyVal
                    If (CfgSaveFileDialog.ShowDialog() = DialogResult.OK) Then
                        ' The extension is appended to the chosen name. All 4104 bytes are
                        ' written, including any bytes past RsCn left over from earlier frames.
                        My.Computer.FileSystem.WriteAllBytes(CfgSaveFileDialog.FileName & ".ZaldarenCfg", RxBuf, False)
                        ToolStripStatusLabel2.Text = "获取成功~！"
                    End If
                Case Else
                    ToolStripStatusLabel2.Text = " 无有效命令的完整数据包 "
            End Select
        End If
        ' The reset runs whether or not the check matched, so the next event starts a new frame at
        ' index 0.
        RsCn = 0
    End Sub
    '发送函数
    '设备扫描,读取设备3个状态
    Private Sub FindSub(ByVal LedId As Byte)
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        ' A find for id 1 produces 02 00 09 01 EE 21 01 C6 03, where C6 is 00 xor 09 xor 01 xor EE
        ' xor 21 xor 01.
        TxLen = 9
        ReDim Txbuf(0 To TxLen - 1)


        Txbuf(0) = 2
        ' The total length is split big-endian: 9 becomes 00 09.
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H21
        Txbuf(6) = LedId
        VerifyVal = 0
        ' This is the same range RxSub checks: from the length high byte through the byte before
        ' the check byte.
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        ' The receive box is cleared so that the next reply is shown on its own.
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '校准看板时间
    Private Sub SetTime()
        ' Sends a 14-byte &H20 frame with &HFF in byte 3 and the current local time as six bytes:
        ' year within the century, month, day, hour (24-hour), minute and second.
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte, TimeStr As String
        TxLen = 14
        ReDim Txbuf(0 To TxLen - 1)

        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = &HFF
        Txbuf(4) = &HEE
        Txbuf(5) = &H20
        TimeStr = Format(Now, "yyMMddHHmmss")
        ' Each two-digit piece becomes its decimal value, not BCD. For example, minute "45" is
        ' sent as &H2D.
        Txbuf(6) = Mid(TimeStr, 1, 2)
        Txbuf(7) = Mid(TimeStr, 3, 2)
        Txbuf(8) = Mid(TimeStr, 5, 2)
        Txbuf(9) = Mid(TimeStr, 7, 2)
        Txbuf(10) = Mid(TimeStr, 9, 2)
        Txbuf(11) = Mid(TimeStr, 11, 2)
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '设置看板开/关机,0x01,设置设备
    Private Sub KgCtrlSub(ByVal LedId As Byte, ByVal KgVal As Byte)
        ' Sends a 9-byte &H12 frame with KgVal in byte 6; KGkBtn passes 1 and KGgBtn passes 0.
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        TxLen = 9
        ReDim Txbuf(0 To TxLen - 1)


        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H12
        Txbuf(6) = KgVal
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '发送获取配置命令
    Private Sub GetCfgSub(ByVal LedId As Byte)
        ' Sends a 9-byte &H88 frame with 0 in byte 6. RxSub saves incoming frames whose command
        ' byte is &H89 as configuration files.
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        TxLen = 9
        ReDim Txbuf(0 To TxLen - 1)


        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H88
        Txbuf(6) = 0
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '发送下载配置命令
    Private Sub SetCfgSub(ByVal CfgFileName As String)
        Dim CfgLen As Integer
        Dim BytesBuf() As Byte
        ' The whole file is read, but only its first RxBuf.Length bytes are written, so any longer
        ' tail is ignored.
        BytesBuf = My.Computer.FileSystem.ReadAllBytes(CfgFileName)
        ' Exactly one configuration frame, the 4104 bytes RxBuf holds, is sent unchanged. A file
        ' shorter than that makes Write throw, which the Catch reports.
        CfgLen = RxBuf.Length
        Try
            ZaldarenSerialPort.Write(BytesBuf, 0, CfgLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The status is set after the Try, whether or not Write threw.
        ToolStripStatusLabel2.Text = "配置数据下载结束~！"
    End Sub

    '参数1：起始地址，参数2：长度
    Private Sub GetUnitVal(ByVal LedId As Byte, ByVal UnitSt As Byte, ByVal UnitNum As Byte)
        ' Sends a 10-byte &H30 request with the start unit in byte 6 and the count in byte 7;
        ' RxSub fills ValGroupBox from a reply with the same command byte.
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        TxLen = 10
        ReDim Txbuf(0 To TxLen - 1)


        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H30
        Txbuf(6) = UnitSt
        Txbuf(7) = UnitNum
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sends TxType with the start and count as single bytes in 6 and 7, then one four-byte
    ''' big-endian value per control. A count of 3 gives TxLen 22.
    ''' </summary>
    Private Sub UnitValTxSub(ByVal LedId As Byte, ByVal TxType As Byte)
        Dim UnitNumB, UnitStB As Byte
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim UnitVal As Long
        Dim VerifyVal As Byte
        ' Converting the text straight to Byte means values above 255 throw before the frame is
        ' built, outside the Try.
        UnitStB = UnitStTextBox.Text
        UnitNumB = UnitNumTextBox.Text
        ' UnitNumB * 4 is computed as Integer, so a count of 255 gives 1030 bytes without
        ' overflow.
        TxLen = 10 + (UnitNumB * 4)
        ReDim Txbuf(0 To TxLen - 1)

        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = TxType
        Txbuf(6) = UnitStB
        Txbuf(7) = UnitNumB
        ' UnitNumTextBox must not exceed the number of controls in ValGroupBox, since control i is
        ' read for each value.
        For i = 0 To UnitNumB - 1
            UnitVal = Val(ValGroupBox.Controls(i).Text)
            ' The low byte is taken first, and each division by &H100 shifts the next byte down.
            ' For example, 66051 is written as 00 01 02 03.
            Txbuf(4 * i + 11) = UnitVal Mod &H100
            UnitVal = UnitVal \ &H100
            Txbuf(4 * i + 10) = UnitVal Mod &H100
            UnitVal = UnitVal \ &H100
            Txbuf(4 * i + 9) = UnitVal Mod &H100
            UnitVal = UnitVal \ &H100
            Txbuf(4 * i + 8) = UnitVal Mod &H100
        Next
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sends TxType with the start and count as 16-bit big-endian values in bytes 6 to 9, then one
    ''' byte per control from byte 10. Start 300 is sent as 01 2C, and a count of 5 gives TxLen 17.
    ''' </summary>
    Private Sub AddValTxSub(ByVal LedId As Byte, ByVal TxType As Byte)
        Dim UnitNumI, UnitStI As Integer
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        UnitStI = Val(UnitStTextBox.Text)
        UnitNumI = Val(UnitNumTextBox.Text)
        TxLen = 12 + UnitNumI
        ReDim Txbuf(0 To TxLen - 1)

        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = TxType
        Txbuf(6) = UnitStI \ &H100
        Txbuf(7) = UnitStI Mod &H100
        Txbuf(8) = UnitNumI \ &H100
        Txbuf(9) = UnitNumI Mod &H100
        For i = 0 To UnitNumI - 1
            ' Each control's text is converted to one byte, so its values must lie in 0 to 255.
            Txbuf(i + 10) = ValGroupBox.Controls(i).Text
        Next
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '清空点阵数据
    Private Sub ClsDotSub(ByVal LedId As Byte)
        ' Sends a 9-byte &H40 frame with 0 in byte 6.
        Dim i As Integer
        Dim TxLen As Integer
        Dim Txbuf() As Byte
        Dim VerifyVal As Byte
        TxLen = 9
        ReDim Txbuf(0 To TxLen - 1)


        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H40
        Txbuf(6) = 0
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        TxTextBox.Text = ""
        For i = 0 To TxLen - 1
            TxTextBox.Text &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '文字处理
    Private Sub DotFontBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DotFontBtn.Click
        ' The chosen font is used by DotTxtBtn. Cancelling keeps the previous font.
        DotFontDialog.ShowDialog()
    End Sub

    Private Sub DotTxtBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DotTxtBtn.Click
        ' The new bitmap starts transparent, and the text is drawn in Color.Red because PicToBuf
        ' lights only pixels whose ARGB exactly equals red. Blended edge pixels therefore stay
        ' off.
        Dim MyBitmap As New Bitmap(256, 64)
        Dim m_Graphic As Graphics = Graphics.FromImage(MyBitmap)
        Dim Brush As SolidBrush = New SolidBrush(System.Drawing.Color.Red)
        ' The text starts 3 pixels left of the image edge.
        m_Graphic.DrawString(DotTextBox.Text, DotFontDialog.Font, Brush, -3, 0)
        Dim OldImage As Image = DotPictureBox.Image
        DotPictureBox.Image = MyBitmap
        ' The replaced image is disposed only after the box shows the new one.
        If (OldImage IsNot Nothing) Then
            OldImage.Dispose()
        End If
        Brush.Dispose()
        m_Graphic.Dispose()
    End Sub

    Private Sub DotPicBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DotPicBtn.Click
        DotOpenFileDialog.Filter = "图片文件 (*.jpg)|*.jpg|所有文件(*.*)|*.*"
        ' A cancelled dialog keeps the last file name, which is not loaded again.
        If (DotOpenFileDialog.ShowDialog() <> DialogResult.OK) Then
            Exit Sub
        End If
        Dim curPath As String = DotOpenFileDialog.FileName
        If System.IO.File.Exists(curPath) Then
            DotPictureBox.Image = Bitmap.FromFile(curPath)
        End If
    End Sub

    ''' <summary>
    ''' Packs HT rows of WD bytes into DotData, row by row. The leftmost of each group of 8 pixels
    ''' goes in bit 7, so pixels 0 and 7 red give &amp;H81. The image must be at least WD * 8 by HT
    ''' pixels, and WD * HT must not exceed 2048.
    ''' </summary>
    Private Sub PicToBuf(ByVal WD As Integer, ByVal HT As Integer)
        Dim X, Y, Cn As Integer
        Dim i As Integer
        Dim DotVal As Byte
        ' An image must already be in DotPictureBox, either drawn by DotTxtBtn or loaded by
        ' DotPicBtn.
        Dim MyBitmap As Bitmap = DirectCast(DotPictureBox.Image, Bitmap)
        Dim vCompareVal = Color.Red.ToArgb
        Cn = 0

        For Y = 0 To HT - 1
            For X = 0 To WD - 1
                DotVal = 0
                For i = 0 To 7
                    If MyBitmap.GetPixel(X * 8 + i, Y).ToArgb = vCompareVal Then
                        DotVal += 2 ^ (7 - i)
                    End If
                Next
                DotData(Cn) = DotVal
                Cn += 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds a frame of &amp;H10 + WD * HT bytes: the header through byte 13, the pixel bytes from
    ''' byte 14, then the check byte and 3. For a 256 x 64 image, TxLen is &amp;H810, sent as 08 10.
    ''' </summary>
    Private Sub SendDotSub(ByVal LedId As Byte)
        Dim i, XP, YP, WD, HT As Integer
        Dim VerifyVal As Byte
        Dim Len, TxLen As Integer
        Dim Txbuf() As Byte
        XP = XstTextBox.Text
        YP = YstTextBox.Text
        ' Integer division drops leftover pixel columns, so a width of 100 gives 12 bytes,
        ' covering 96 pixels.
        WD = CInt(WDTextBox.Text) \ 8 '点阵列数(实际点阵列数*)
        HT = HTTextBox.Text '点阵行数
        Len = WD * HT '点阵图空间大小
        TxLen = &H10 + Len '发送空间大小
        ReDim Txbuf(0 To TxLen - 1)

        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = LedId
        Txbuf(4) = &HEE
        Txbuf(5) = &H41  '设置点阵
        Dim TimeArray() As String
        ' In daily mode, times are minutes since midnight. "08:00" is 480 = &H1E0, giving byte 6 =
        ' &H11 and byte 7 = &HE0; "19:30" is 1170, giving 04 92. The upper nibble of byte 6 holds
        ' the mode and the lower nibble holds the minutes' high byte.
        If (RadioButton3.Checked = True) Then
            TimeArray = Split(DotStTimeTextBox.Text, ":")
            Txbuf(6) = &H10 + (CInt(TimeArray(0)) * 60 + CInt(TimeArray(1))) \ &H100
            Txbuf(7) = (CInt(TimeArray(0)) * 60 + CInt(TimeArray(1))) Mod &H100
            TimeArray = Split(DotEdTimeTextBox.Text, ":")
            Txbuf(8) = (CInt(TimeArray(0)) * 60 + CInt(TimeArray(1))) \ &H100
            Txbuf(9) = (CInt(TimeArray(0)) * 60 + CInt(TimeArray(1))) Mod &H100
        ElseIf (RadioButton2.Checked = True) Then
            Txbuf(6) = &H20
            Txbuf(7) = DotStTimeTextBox.Text
            Txbuf(8) = &H0
            Txbuf(9) = DotEdTimeTextBox.Text
        ElseIf (RadioButton1.Checked = True) Then
            Txbuf(6) = &H30
            Txbuf(7) = DotStTimeTextBox.Text
            Txbuf(8) = &H0
            Txbuf(9) = DotEdTimeTextBox.Text
        Else
            Txbuf(6) = 0
            Txbuf(7) = 0
            Txbuf(8) = 0
            Txbuf(9) = 0
        End If

        ' Position, byte width and height must each fit in one byte.
        Txbuf(10) = XP
        Txbuf(11) = YP
        Txbuf(12) = WD
        Txbuf(13) = HT
        ' DotData must be refilled from the current image before it is copied into the frame.
        PicToBuf(WD, HT)
        For i = 0 To Len - 1
            Txbuf(i + &HE) = DotData(i)
        Next i
        VerifyVal = 0
        For i = 1 To TxLen - 3
            VerifyVal = VerifyVal Xor Txbuf(i)
        Next i
        Txbuf(TxLen - 2) = VerifyVal
        Txbuf(TxLen - 1) = 3

        ' Set once, as in RxSub: a 256 x 64 image gives 2064 bytes.
        Dim TxText As String = ""
        For i = 0 To TxLen - 1
            TxText &= String.Format("{0:X2}", Txbuf(i)) & " "
        Next
        TxTextBox.Text = TxText
        RsTextBox.Text = ""
        Try
            ZaldarenSerialPort.Write(Txbuf, 0, TxLen)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        StLabel.Text = "一直显示该参数无效"
        EdLabel.Text = "一直显示该参数无效"
        ' These zeros match the Else branch of SendDotSub, which sends zeros for the schedule
        ' bytes.
        DotStTimeTextBox.Text = "0"
        DotEdTimeTextBox.Text = "0"
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        StLabel.Text = "每日开始显示的时刻"
        EdLabel.Text = "每日结束显示的时刻"
        ' The default values are in the hh:mm form that SendDotSub splits on ":".
        DotStTimeTextBox.Text = "08:00"
        DotEdTimeTextBox.Text = "19:30"
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        StLabel.Text = "每周星期几开始显示"
        EdLabel.Text = "每周星期几结束显示"
        ' These are plain numbers that SendDotSub converts directly to bytes.
        DotStTimeTextBox.Text = "0"
        DotEdTimeTextBox.Text = "3"
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        StLabel.Text = "每月的几号开始显示"
        EdLabel.Text = "每月的几号结束显示"
        DotStTimeTextBox.Text = "5"
        DotEdTimeTextBox.Text = "15"
    End Sub

    Private Sub OpenPortBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenPortBtn.Click
        ComPortInit()
    End Sub

    Private Sub FindBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindBtn.Click
        ' Marks a single find, so the reply is reported with a message box.
        SanFindCN = &HFF
        FindSub(LedIDText.Text)
    End Sub

    Private Sub SanFindBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SanFindBtn.Click
        '扫描设备
        If (SanFindCN = &HFF) Then
            ' Starting a sweep clears the status text so responders can be appended from id 0.
            SanFindCN = 0
            ToolStripStatusLabel2.Text = ""
            SanFindTimer.Enabled = True
        Else
            SanFindCN = &HFF
            SanFindTimer.Enabled = False
        End If

    End Sub

    Private Sub KGkBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KGkBtn.Click
        KgCtrlSub(LedIDText.Text, 1)
    End Sub

    Private Sub KGgBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KGgBtn.Click
        KgCtrlSub(LedIDText.Text, 0)
    End Sub

    Private Sub ExitBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        ' Closing raises FormClosed, which closes the port.
        Me.Close()
    End Sub

    Private Sub GetUnitBtn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetUnitBtn.Click
        ' Both text boxes are converted to Byte at the call, so values above 255 throw here.
        GetUnitVal(LedIDText.Text, UnitStTextBox.Text, UnitNumTextBox.Text)
    End Sub

    Private Sub SetUnit23Btn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUnit23Btn.Click
        UnitValTxSub(LedIDText.Text, &H23) '数据通选
    End Sub

    Private Sub SetUnit24Btn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUnit24Btn.Click
        UnitValTxSub(LedIDText.Text, &H24) '数据存储
    End Sub

    Private Sub SetAdd25Btn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAdd25Btn.Click
        AddValTxSub(LedIDText.Text, &H25) '地址数显通选
    End Sub

    Private Sub SetAdd26Btn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAdd26Btn.Click
        AddValTxSub(LedIDText.Text, &H26) '地址直显通选
    End Sub

    Private Sub SetAdd27Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAdd27Btn.Click
        AddValTxSub(LedIDText.Text, &H27) '地址数显存储
    End Sub

    Private Sub SetAdd28Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAdd28Btn.Click
        AddValTxSub(LedIDText.Text, &H28) '地址直显存储
    End Sub

    Private Sub SendTimeBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendTimeBtn.Click
        SetTime()
    End Sub

    Private Sub SanFindTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SanFindTimer.Tick
        ' One find is sent per tick, and then the id advances. After id 254 the value reaches &HFF
        ' and the timer stops, so 255 ids are queried and the form is back in single-find mode.
        FindSub(SanFindCN)
        SanFindCN += 1
        If (SanFindCN = &HFF) Then
            SanFindTimer.Enabled = False
        End If
    End Sub

    Private Sub SendDotBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendDotBtn.Click
        SendDotSub(LedIDText.Text)
    End Sub

    Private Sub ClsDotBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClsDotBtn.Click
        ClsDotSub(LedIDText.Text)
    End Sub

    Private Sub GetCfgBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetCfgBtn.Click
        ' RxSub replaces this status text once an &H89 reply is saved.
        ToolStripStatusLabel2.Text = "正在获取配置数据，请稍后..."
        GetCfgSub(LedIDText.Text)
    End Sub

    Private Sub SetCfgBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetCfgBtn.Click
        DotOpenFileDialog.Filter = "看板结构配置文件 (*.ZaldarenCfg)|*.ZaldarenCfg|所有文件(*.*)|*.*"
        ' A cancelled dialog keeps the last file name, which is not sent again.
        If (DotOpenFileDialog.ShowDialog() <> DialogResult.OK) Then
            Exit Sub
        End If
        Dim CfgFileName As String
        CfgFileName = DotOpenFileDialog.FileName
        ' Only an existing file is sent, and its status text is replaced by SetCfgSub when the
        ' write ends.
        If System.IO.File.Exists(CfgFileName) Then
            ToolStripStatusLabel2.Text = "正在下载配置数据，请稍后..."
            SetCfgSub(CfgFileName)
        End If
    End Sub
End Class
