''' <summary>
''' A socat line whose far end the tests read and write, and a UI thread with a message loop on
''' which each test's MainForm lives.
''' </summary>
Public Class Line
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Received As New List(Of Byte)
    Private ReadOnly Socat As Process
    Private ReadOnly FarEnd As FileStream
    Private ReadOnly Reader As Thread
    Private Host As Control

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & Dir & "/app pty,raw,echo=0,link=" & Dir & "/far")
        Dim Waited As Integer
        Do Until File.Exists(Dir & "/far") AndAlso File.Exists(Dir & "/app") OrElse Waited > 100
            Thread.Sleep(50)
            Waited += 1
        Loop
        FarEnd = New FileStream(Dir & "/far", FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Reader = New Thread(Sub()
                                Dim Buffer(8191) As Byte
                                Try
                                    Dim Count As Integer = FarEnd.Read(Buffer, 0, Buffer.Length)
                                    Do While Count > 0
                                        SyncLock Received
                                            Received.AddRange(Buffer.Take(Count))
                                        End SyncLock
                                        Count = FarEnd.Read(Buffer, 0, Buffer.Length)
                                    Loop
                                Catch ex As IOException
                                    ' The line ends when socat is stopped.
                                End Try
                            End Sub)
        Reader.IsBackground = True
        Reader.Start()
        Dim Ready As New ManualResetEvent(False)
        Dim Ui As New Thread(Sub()
                                 Host = New Control
                                 Host.CreateControl()
                                 Ready.Set()
                                 Application.Run()
                             End Sub)
        Ui.IsBackground = True
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        Ready.WaitOne()
    End Sub

    Public Function Run(Of T)(ByVal Work As Func(Of T)) As T
        Return Host.Invoke(Work)
    End Function

    Public Sub Run(ByVal Work As Action)
        Host.Invoke(Work)
    End Sub

    ''' <summary>Runs the work on the UI thread without waiting, as a click that may open a dialog.</summary>
    Public Sub Post(ByVal Work As Action)
        Host.BeginInvoke(Work)
    End Sub

    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 10)
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Do Until Run(Condition)
            If Now > Limit Then Throw New TimeoutException("The form did not reach the expected state.")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits for Count bytes at the far end and takes them.</summary>
    Public Function Take(ByVal Count As Integer) As Byte()
        Dim Limit As Date = Now.AddSeconds(10)
        Do
            SyncLock Received
                If Received.Count >= Count Then
                    Dim Bytes() As Byte = Received.Take(Count).ToArray()
                    Received.RemoveRange(0, Count)
                    Return Bytes
                End If
            End SyncLock
            If Now > Limit Then Throw New TimeoutException("Only " & Received.Count & " of " & Count & " bytes were sent.")
            Thread.Sleep(20)
        Loop
    End Function

    Public Sub Send(ByVal Bytes() As Byte)
        FarEnd.Write(Bytes, 0, Bytes.Length)
        FarEnd.Flush()
    End Sub

    ''' <summary>A reply as a board makes it: 2, length, &amp;HEE, ID, command, data, XOR of bytes 1 to length-3, 3.</summary>
    Public Shared Function Reply(ByVal Id As Byte, ByVal Command As Byte, ByVal ParamArray Data() As Byte) As Byte()
        Dim Bytes As New List(Of Byte) From {2, 0, 0, &HEE, Id, Command}
        Bytes.AddRange(Data)
        Bytes.AddRange({0, 3})
        Bytes(1) = Bytes.Count \ &H100
        Bytes(2) = Bytes.Count Mod &H100
        Dim Frame() As Byte = Bytes.ToArray()
        Frame(Frame.Length - 2) = Checksum(Frame)
        Return Frame
    End Function

    ''' <summary>The XOR of bytes 1 to length-3, which a frame carries at length-2.</summary>
    Public Shared Function Checksum(ByVal Frame() As Byte) As Byte
        Return Frame.Skip(1).Take(Frame.Length - 3).Aggregate(Function(A, B) A Xor B)
    End Function

    ''' <summary>
    ''' Answers the dialog that the form has open as a user would: a file name typed, then the
    ''' accepting button, or Cancel. Gives back a message box's text.
    ''' </summary>
    Public Function Answer(Optional ByVal FileName As String = Nothing, Optional ByVal Seconds As Integer = 10, Optional ByVal Cancel As Boolean = False) As String
        WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(F) Not TypeOf F Is MainForm), Seconds)
        Return Run(Function()
                       Dim Dialog As Form = Application.OpenForms.Cast(Of Form).Last(Function(F) Not TypeOf F Is MainForm)
                       If FileName IsNot Nothing Then Dialog.ActiveControl.Text = FileName
                       Dialog.Controls.OfType(Of Button).First(Function(B) If(Cancel, {"Cancel"}, {"OK", "Save", "Open"}).Contains(B.Text)).PerformClick()
                       Dim Text = Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                       Return If(Text Is Nothing, Nothing, CStr(Text.GetValue(Dialog)))
                   End Function)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.BeginInvoke(New Action(AddressOf Application.ExitThread))
        Socat.Kill()
        Reader.Join(5000)
        Directory.Delete(Dir, True)
    End Sub
End Class
