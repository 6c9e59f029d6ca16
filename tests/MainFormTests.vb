''' <summary>
''' Each job of MainForm, clicked as a user does, with its port open on the line whose far end the
''' test reads and writes.
''' </summary>
Public Class MainFormTests
    Implements IClassFixture(Of Line), IDisposable

    ''' <summary>
    ''' xUnit builds one Line for the whole class and passes it to every test's constructor, so all
    ''' tests share one socat pair and one UI thread.
    ''' </summary>
    Private ReadOnly L As Line
    ''' <summary>
    ''' A new MainForm is made for each test, because xUnit creates a new instance of this class for
    ''' every Fact.
    ''' </summary>
    Private ReadOnly Form As MainForm

    ''' <summary>
    ''' Each test starts with a shown form whose port is open on the app end of the line. Bytes that
    ''' reached the far end before the test body runs are thrown away, so the test's first Take sees
    ''' only the frames it caused.
    ''' </summary>
    Public Sub New(ByVal Fixture As Line)
        L = Fixture
        Form = NewForm()
        ' Controls may only be touched on the thread that created them, so this work goes through
        ' Run, which waits until the UI thread has done it.
        L.Run(Sub()
                  Find("ComPortComboBox").Text = L.Dir & "/app"
                  Button("OpenPortBtn").PerformClick()
              End Sub)
        ' The Line's reader thread appends to Received, so clearing it must hold the same lock.
        SyncLock L.Received
            L.Received.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' The form is created and shown on the UI thread so that its handle belongs to the thread
    ''' running the message loop.
    ''' </summary>
    Private Function NewForm() As MainForm
        Return L.Run(Function()
                         Dim F As New MainForm
                         F.Show()
                         Return F
                     End Function)
    End Function

    ''' <summary>
    ''' Searches nested containers too and takes the first match; a name with no control gives an
    ''' empty array, and indexing it throws.
    ''' </summary>
    Private Function Find(ByVal Name As String) As Control
        Return Form.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>
    ''' The conversion fails at run time if the named control is not a Button.
    ''' </summary>
    Private Function Button(ByVal Name As String) As Button
        Return Find(Name)
    End Function

    Private Function Text(ByVal Name As String) As String
        Return L.Run(Function() Find(Name).Text)
    End Function

    Private Sub SetText(ByVal Name As String, ByVal Value As String)
        L.Run(Sub() Find(Name).Text = Value)
    End Sub

    ''' <summary>
    ''' Status labels are found by number inside StatusStrip1, e.g. 2 gives ToolStripStatusLabel2.
    ''' </summary>
    Private Function Status(ByVal Number As Integer) As ToolStripItem
        Return L.Run(Function() CType(Find("StatusStrip1"), StatusStrip).Items("ToolStripStatusLabel" & Number))
    End Function

    ''' <summary>
    ''' Reads a non-public instance property of the form by reflection; a wrong name makes
    ''' GetProperty return Nothing and GetValue then throws.
    ''' </summary>
    Private Function Member(ByVal Name As String) As Object
        Return GetType(MainForm).GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form)
    End Function

    ''' <summary>
    ''' Posted without waiting, so a click that opens a modal dialog does not block the test thread;
    ''' the test then answers the dialog or reads frames.
    ''' </summary>
    Private Sub Click(ByVal Name As String)
        L.Post(Sub() Button(Name).PerformClick())
    End Sub

    ''' <summary>
    ''' Each byte becomes two upper-case hex digits and a space, the last one included, e.g. {2,
    ''' &amp;H21} gives "02 21 ", the form the text boxes show.
    ''' </summary>
    Private Shared Function Hex(ByVal Bytes() As Byte) As String
        Return String.Join("", Bytes.Select(Function(B) B.ToString("X2") & " "))
    End Function

    <Fact>
    Public Sub StartListsThePortNames()
        ' GetPortNames is taken from the runtime type of the port the form holds, so the expected
        ' list comes from the same class the form asks.
        Dim Names() As String = Member("ZaldarenSerialPort").GetType().GetMethod("GetPortNames").Invoke(Nothing, Nothing)
        Dim Form2 As MainForm = NewForm()
        Dim Combo As ComboBox = Form2.Controls.Find("ComPortComboBox", True)(0)
        Assert.Equal(Names, L.Run(Function() Combo.Items.Cast(Of String).ToArray()))
        ' With no ports the combo text must be empty.
        Assert.Equal(If(Names.FirstOrDefault(), ""), L.Run(Function() Combo.Text))
        ' Dispose closes only Form, so this second form is closed here.
        L.Run(Sub() Form2.Close())
    End Sub

    <Fact>
    Public Sub OpenPortShowsTheStatus()
        ' The constructor's open shows the port name, a fixed text and the baud rate 57600 in
        ' green.
        Assert.Equal(L.Dir & "/app正常开启(57600)", Status(1).Text)
        Assert.Equal(Color.Green, Status(1).ForeColor)
        ' A path in the test directory that does not exist, so opening fails, a message box names
        ' it and the status turns red.
        SetText("ComPortComboBox", L.Dir & "/none")
        Click("OpenPortBtn")
        Assert.Contains("none", L.Answer())
        Assert.Equal(L.Dir & "/none开启失败", Status(1).Text)
        Assert.Equal(Color.Red, Status(1).ForeColor)
    End Sub

    <Fact>
    Public Sub TestConnectionFindsTheBoard()
        SetText("LedIDText", "1")
        Click("FindBtn")
        ' Requests put the target ID at byte 3 and &HEE at byte 4, the reverse of replies.
        ' Checksum: 0 Xor 9 Xor 1 Xor &HEE Xor &H21 Xor 1 = &HC6.
        Assert.Equal(New Byte() {2, 0, 9, 1, &HEE, &H21, 1, &HC6, 3}, L.Take(9))
        Assert.Equal("02 00 09 01 EE 21 01 C6 03 ", Text("TxTextBox"))
        ' The board answers with ID 7 though 1 was asked; the form takes the ID from the reply.
        L.Send(Line.Reply(7, &H21, 7))
        Assert.Equal("找到  7 号设备~！", L.Answer())
        L.WaitFor(Function() Text("LedIDText") = "7")
        Assert.Equal("找到  7 号设备~！", Status(2).Text)
        Assert.Equal(Hex(Line.Reply(7, &H21, 7)), Text("RsTextBox"))
    End Sub

    <Fact>
    Public Sub ScanProbesEachIdUntilClickedAgain()
        ' Scanning sends one find frame per ID, counting from 0, with the ID both as target (byte
        ' 3) and as data (byte 6).
        Click("SanFindBtn")
        For Id As Byte = 0 To 2
            Dim Frame() As Byte = L.Take(9)
            Assert.Equal(Id, Frame(3))
            Assert.Equal(Id, Frame(6))
        Next
        L.Send(Line.Reply(1, &H21, 1))
        ' A reply during a scan adds its ID to the second status label instead of opening a
        ' message box.
        L.WaitFor(Function() Status(2).Text = " 1 ")
        Click("SanFindBtn")
        ' The first wait lets frames already under way arrive before clearing; the second proves
        ' that no new frame follows the stopping click.
        Thread.Sleep(300)
        SyncLock L.Received
            L.Received.Clear()
        End SyncLock
        Thread.Sleep(300)
        Assert.Equal(0, L.Received.Count)
        Assert.Equal(0, L.Run(Function() Application.OpenForms.Cast(Of Form).Count(Function(F) Not TypeOf F Is MainForm)))
    End Sub

    <Fact>
    Public Sub PowerOnAndOff()
        Click("KGkBtn")
        ' No ID was entered, so the default 255 makes these broadcasts to &HFF; data 1 is on and 0
        ' is off, and the checksum moves from &HB to &HA with it.
        Assert.Equal(New Byte() {2, 0, 9, &HFF, &HEE, &H12, 1, &HB, 3}, L.Take(9))
        Click("KGgBtn")
        Assert.Equal(New Byte() {2, 0, 9, &HFF, &HEE, &H12, 0, &HA, 3}, L.Take(9))
    End Sub

    <Fact>
    Public Sub ClockSendsTheTimeAsPlainNumbers()
        ' One second early because the seconds are cut, not rounded. A click at 10:00:00.7 sends
        ' 10:00:00, which lies before a Before of 10:00:00.7 but after one of 09:59:59.7.
        Dim Before As Date = Now.AddSeconds(-1)
        Click("SendTimeBtn")
        Dim Frame() As Byte = L.Take(14)
        Assert.Equal(New Byte() {2, 0, 14, &HFF, &HEE, &H20}, Frame.Take(6))
        ' Bytes 6 to 11 are year minus 2000, month, day, hour, minute and second as plain values,
        ' so they rebuild a Date directly.
        Dim Sent As New Date(2000 + Frame(6), Frame(7), Frame(8), Frame(9), Frame(10), Frame(11))
        Assert.InRange(Sent, Before, Now)
        Assert.Equal(Line.Checksum(Frame), Frame(Frame.Length - 2))
    End Sub

    <Fact>
    Public Sub GetUnitValuesFillsTheValueBoxes()
        SetText("UnitStTextBox", "2")
        SetText("UnitNumTextBox", "3")
        Click("GetUnitBtn")
        ' Data is the start 2 and the count 3; checksum 0 Xor &HA Xor &HFF Xor &HEE Xor &H30 Xor 2
        ' Xor 3 = &H2A.
        Assert.Equal(New Byte() {2, 0, 10, &HFF, &HEE, &H30, 2, 3, &H2A, 3}, L.Take(10))
        ' The reply echoes the start and count, then gives three big-endian four-byte values: 300,
        ' 7 and 65536. They fill TextBox10 downward whatever the start is.
        L.Send(Line.Reply(1, &H30, 2, 3, 0, 0, 1, &H2C, 0, 0, 0, 7, 0, 1, 0, 0))
        L.WaitFor(Function() Text("TextBox10") = "300")
        Assert.Equal("7", Text("TextBox9"))
        Assert.Equal("65536", Text("TextBox8"))
        Assert.Equal("0", Text("TextBox7"))
        ' &H80 0 0 0 must show as 2147483648, so the value is read unsigned.
        L.Send(Line.Reply(1, &H30, 2, 1, &H80, 0, 0, 0))
        L.WaitFor(Function() Text("TextBox10") = "2147483648")
    End Sub

    ''' <summary>
    ''' Start stays at the form's default 0. Length 18 = 8 framing bytes + start and count + 2 units
    ''' of 4 bytes, e.g. 300 becomes 0 0 1 &amp;H2C.
    ''' </summary>
    <Fact>
    Public Sub SetUnitValuesSendsFourBytesAUnit()
        SetText("UnitNumTextBox", "2")
        SetText("TextBox10", "300")
        SetText("TextBox9", "7")
        For Each Command As Byte In {&H23, &H24}
            ' The button name holds the command in hex, e.g. SetUnit23Btn.
            Click("SetUnit" & Command.ToString("X") & "Btn")
            Dim Frame() As Byte = L.Take(18)
            Assert.Equal(New Byte() {2, 0, 18, &HFF, &HEE, Command, 0, 2, 0, 0, 1, &H2C, 0, 0, 0, 7}, Frame.Take(16))
            Assert.Equal(Line.Checksum(Frame), Frame(Frame.Length - 2))
        Next
    End Sub

    <Fact>
    Public Sub SetByAddressSendsSixteenBitStartAndCount()
        SetText("UnitStTextBox", "258")
        SetText("UnitNumTextBox", "3")
        SetText("TextBox10", "1")
        SetText("TextBox9", "2")
        SetText("TextBox8", "255")
        For Each Command As Byte In {&H25, &H26, &H27, &H28}
            Click("SetAdd" & Command.ToString("X") & "Btn")
            Dim Frame() As Byte = L.Take(15)
            ' The start 258 goes as 1, 2 and the count 3 as 0, 3, then each value as one byte: 1,
            ' 2, 255. Length 15 = 8 + 4 + 3.
            Assert.Equal(New Byte() {2, 0, 15, &HFF, &HEE, Command, 1, 2, 0, 3, 1, 2, 255}, Frame.Take(13))
            Assert.Equal(Line.Checksum(Frame), Frame(Frame.Length - 2))
        Next
    End Sub

    <Fact>
    Public Sub FontTextPreviewAndPicture()
        Click("DotFontBtn")
        ' The font dialog is accepted as it opens.
        L.Answer()
        Click("DotTxtBtn")
        L.WaitFor(Function() CType(Find("DotPictureBox"), PictureBox).Image IsNot Nothing)
        Assert.True(L.Run(Function()
                              Dim Preview As Bitmap = CType(Find("DotPictureBox"), PictureBox).Image
                              ' The text preview must be 256 by 64 and hold at least one pixel
                              ' whose red exceeds 128.
                              Return Preview.Size = New Size(256, 64) AndAlso Enumerable.Range(0, 256 * 64).Any(Function(P) Preview.GetPixel(P Mod 256, P \ 256).R > 128)
                          End Function))
        Dim Picture As String = L.Dir & "/picture.bmp"
        Using Made As New Bitmap(64, 16)
            Made.SetPixel(3, 2, Color.Red)
            Made.Save(Picture, Imaging.ImageFormat.Bmp)
        End Using
        Click("DotPicBtn")
        L.Answer(Picture)
        ' The picture is shown at its own size, and its pixel keeps its colour.
        L.WaitFor(Function() CType(Find("DotPictureBox"), PictureBox).Image.Size = New Size(64, 16))
        Assert.Equal(Color.Red.ToArgb, L.Run(Function() CType(CType(Find("DotPictureBox"), PictureBox).Image, Bitmap).GetPixel(3, 2).ToArgb))
        Click("DotTxtBtn")
        Click("DotPicBtn")
        ' The text click is posted first, so the preview is text again when the picture dialog is
        ' cancelled; the cancel must leave that preview in place.
        L.Answer(Cancel:=True)
        Assert.Equal(New Size(256, 64), L.Run(Function() CType(Find("DotPictureBox"), PictureBox).Image.Size))
    End Sub

    <Fact>
    Public Sub DisplayModesSetLabelsAndDefaultTimes()
        For Each Mode In {({"3", "每日开始显示的时刻", "每日结束显示的时刻", "08:00", "19:30"}),
                          ({"2", "每周星期几开始显示", "每周星期几结束显示", "0", "3"}),
                          ({"1", "每月的几号开始显示", "每月的几号结束显示", "5", "15"}),
                          ({"4", "一直显示该参数无效", "一直显示该参数无效", "0", "0"})}
            L.Run(Sub() CType(Find("RadioButton" & Mode(0)), RadioButton).Checked = True)
            Assert.Equal(Mode.Skip(1), {Text("StLabel"), Text("EdLabel"), Text("DotStTimeTextBox"), Text("DotEdTimeTextBox")})
        Next
    End Sub

    <Fact>
    Public Sub SendDotsAndClearDots()
        Dim Image As New Bitmap(64, 16)
        Image.SetPixel(0, 0, Color.Red)
        Image.SetPixel(7, 0, Color.Red)
        Image.SetPixel(8, 1, Color.Red)
        Image.SetPixel(9, 1, Color.FromArgb(255, 254, 0, 0))
        L.Run(Sub() CType(Find("DotPictureBox"), PictureBox).Image = Image)
        ' Mode bytes are the mode in the high nibble of byte 6, then start and end. Daily 08:00 is
        ' 480 minutes = &H1E0, giving &H11, &HE0; 19:30 is 1170 = &H492, giving 4, &H92. Weekly
        ' and monthly put the days in bytes 7 and 9.
        For Each Mode In {({"4", 0, 0, 0, 0}), ({"3", &H11, &HE0, 4, &H92}), ({"2", &H20, 0, 0, 3}), ({"1", &H30, 5, 0, 15})}
            L.Run(Sub() CType(Find("RadioButton" & Mode(0)), RadioButton).Checked = True)
            Click("SendDotBtn")
            ' 14 header bytes + 8 bytes a row × 16 rows + checksum and end = 144.
            Dim Frame() As Byte = L.Take(144)
            ' The X default is 192 and the width goes in bytes: 64 pixels give 8.
            Assert.Equal(New Byte() {2, 0, 144, &HFF, &HEE, &H41, Mode(1), Mode(2), Mode(3), Mode(4), 192, 0, 8, 16}, Frame.Take(14))
            Dim Dots(127) As Byte
            ' Pixels (0,0) and (7,0) set the high and low bits of byte 0; (8,1) sets the high bit
            ' of row 1's second byte, index 9. A red of 254 at (9,1) gives no dot.
            Dots(0) = &H81
            Dots(9) = &H80
            Assert.Equal(Dots, Frame.Skip(14).Take(128))
            Assert.Equal(Line.Checksum(Frame), Frame(Frame.Length - 2))
        Next
        Dim Whole As New Bitmap(256, 64)
        Whole.SetPixel(255, 63, Color.Red)
        SetText("XstTextBox", "0")
        SetText("WDTextBox", "256")
        SetText("HTTextBox", "64")
        L.Run(Sub() CType(Find("DotPictureBox"), PictureBox).Image = Whole)
        Click("SendDotBtn")
        ' 256 by 64 gives 32 bytes × 64 rows = 2048 dot bytes + 16 = 2064, so the length needs
        ' both length bytes (&H0810).
        Dim Largest() As Byte = L.Take(2064)
        Assert.Equal(New Byte() {0, 0, 32, 64}, Largest.Skip(10).Take(4))
        ' Pixel (255,63) is the low bit of the last dot byte, 14 + 2047 = 2061.
        Assert.Equal(1, Largest(2061))
        Click("ClsDotBtn")
        Assert.Equal(New Byte() {2, 0, 9, &HFF, &HEE, &H40, 0, &H58, 3}, L.Take(9))
    End Sub

    <Fact>
    Public Sub GetConfigurationSavesTheFrame()
        Click("GetCfgBtn")
        ' The request carries a single 0 data byte; checksum &H90.
        Assert.Equal(New Byte() {2, 0, 9, &HFF, &HEE, &H88, 0, &H90, 3}, L.Take(9))
        ' Values mod 251 do not repeat every 256 bytes, so a shifted copy would not match.
        Dim Data() As Byte = Enumerable.Range(0, 4096).Select(Function(I) CByte(I Mod 251)).ToArray()
        L.Send(Line.Reply(5, &H89, Data))
        ' The save dialog may take long to appear; the typed name gets the extension .ZaldarenCfg
        ' added.
        L.Answer(L.Dir & "/saved", 120)
        L.WaitFor(Function() Status(2).Text = "获取成功~！")
        Dim Saved() As Byte = File.ReadAllBytes(L.Dir & "/saved.ZaldarenCfg")
        Assert.Equal(4104, Saved.Length)
        ' The saved frame has &HFF at byte 3 where the reply had &HEE. Its checksum at length-2
        ' still matches, so it is recomputed.
        Assert.Equal(New Byte() {2, &H10, 8, &HFF, 5, &H89}, Saved.Take(6))
        Assert.Equal(Data, Saved.Skip(6).Take(4096))
        Assert.Equal(Line.Checksum(Saved), Saved(Saved.Length - 2))
        Click("GetCfgBtn")
        L.Take(9)
        ' A reply with one data byte is of the wrong size; after cancelling whatever dialog opens,
        ' the status keeps its waiting text and the first file is unchanged.
        L.Send(Line.Reply(5, &H89, 1))
        L.Answer(Cancel:=True)
        Assert.Equal("正在获取配置数据，请稍后...", Status(2).Text)
        Assert.Equal(Saved, File.ReadAllBytes(L.Dir & "/saved.ZaldarenCfg"))
    End Sub

    <Fact>
    Public Sub DownloadConfigurationSendsTheFileUnchanged()
        Dim Cfg(4103) As Byte
        ' Seed 3 gives arbitrary bytes that are no valid frame, so the form must send the file
        ' unchecked, byte for byte.
        Call New Random(3).NextBytes(Cfg)
        File.WriteAllBytes(L.Dir & "/board.ZaldarenCfg", Cfg)
        Click("SetCfgBtn")
        L.Answer(L.Dir & "/board.ZaldarenCfg")
        Assert.Equal(Cfg, L.Take(4104))
        L.WaitFor(Function() Status(2).Text = "配置数据下载结束~！")
        Click("SetCfgBtn")
        L.Answer(Cancel:=True)
        Thread.Sleep(300)
        Assert.Equal(0, L.Received.Count)
    End Sub

    <Fact>
    Public Sub ExitClosesThePort()
        ' The port and the label are taken before the click, since the form is disposed
        ' afterwards.
        Dim Port As Object = Member("ZaldarenSerialPort")
        Dim Label As ToolStripItem = Status(1)
        Click("ExitBtn")
        L.WaitFor(Function() Form.IsDisposed)
        Assert.False(Port.IsOpen)
        Assert.Equal("串口关闭", Label.Text)
    End Sub

    <Fact>
    Public Sub ReceiveRules()
        ' Flipping a bit of the checksum (byte 7) makes the frame invalid; had it been taken,
        ' LedIDText would become 9.
        Dim BadChecksum() As Byte = Line.Reply(9, &H21, 9)
        BadChecksum(7) = BadChecksum(7) Xor 1
        L.Send(BadChecksum)
        Thread.Sleep(300)
        Dim Split() As Byte = Line.Reply(9, &H55, 1, 2)
        ' The frame arrives in two parts 100 ms apart, so the form must join them before checking
        ' it.
        L.Send(Split.Take(4).ToArray())
        Thread.Sleep(100)
        L.Send(Split.Skip(4).ToArray())
        L.WaitFor(Function() Status(2).Text = " 无有效命令的完整数据包 ")
        Assert.Equal(Hex(Split), Text("RsTextBox"))
        ' 255 is the default ID, so the bad-checksum reply was ignored, and no dialog was opened
        ' for either frame.
        Assert.Equal("255", Text("LedIDText"))
        Assert.Equal(0, L.Run(Function() Application.OpenForms.Cast(Of Form).Count(Function(F) Not TypeOf F Is MainForm)))
    End Sub

    ''' <summary>
    ''' Runs after each test; a test that already closed the form, as Exit does, leaves nothing to
    ''' close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        L.Run(Sub()
                  If Not Form.IsDisposed Then Form.Close()
              End Sub)
    End Sub
End Class
