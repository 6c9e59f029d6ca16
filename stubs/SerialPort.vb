' Stand-in for System.IO.Ports.SerialPort, compiled in place of the framework's one off Windows.
' Mono's SerialPort cannot open a pseudo-terminal (it sets DTR/RTS and fails with "Inappropriate
' ioctl for device") and never raises DataReceived. This one opens the device file that PortName
' names, reads it on a background thread and raises DataReceived on that thread. Line settings are
' kept but not applied: the line's far end sets them. Only the members the programs call are here.
Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits ComponentModel.Component

        Private Port As FileStream
        Private Received As New List(Of Byte)
        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property StopBits As StopBits = StopBits.One
        Public Property Parity As Parity = Parity.None

        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
        Private Structure PollFd
            Public Fd As Integer
            Public Events As Short
            Public REvents As Short
        End Structure

        <Runtime.InteropServices.DllImport("libc", SetLastError:=True)>
        Private Shared Function poll(ByRef Fds As PollFd, ByVal Count As UInteger, ByVal Timeout As Integer) As Integer
        End Function

        Public Sub New(ByVal Container As ComponentModel.IContainer)
            Container.Add(Me)
        End Sub

        Public Shared Function GetPortNames() As String()
            Dim Names As New List(Of String)
            For Each Name As String In Directory.GetFiles("/dev", "tty*")
                If Name.StartsWith("/dev/ttyS") OrElse Name.StartsWith("/dev/ttyUSB") OrElse Name.StartsWith("/dev/ttyACM") Then
                    Names.Add(Name)
                End If
            Next
            Return Names.ToArray()
        End Function

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return Port IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            If IsOpen Then
                Throw New InvalidOperationException("The port is already open.")
            End If
            Port = New FileStream(PortName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Dim Reader As New Threading.Thread(AddressOf ReadLoop)
            Reader.IsBackground = True
            Reader.Start(Port)
        End Sub

        Public Sub Close()
            Dim Closing As FileStream = Port
            Port = Nothing
            If Closing IsNot Nothing Then
                Closing.Dispose()
            End If
            SyncLock Received
                Received.Clear()
            End SyncLock
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock Received
                    Return Received.Count
                End SyncLock
            End Get
        End Property

        Public Function Read(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer) As Integer
            SyncLock Received
                Count = Math.Min(Count, Received.Count)
                Received.CopyTo(0, Buffer, Offset, Count)
                Received.RemoveRange(0, Count)
            End SyncLock
            Return Count
        End Function

        Public Sub Write(ByVal Buffer() As Byte, ByVal Offset As Integer, ByVal Count As Integer)
            If Not IsOpen Then
                Throw New InvalidOperationException("The port is closed.")
            End If
            Port.Write(Buffer, Offset, Count)
            Port.Flush()
        End Sub

        ' Waits for data in slices of 100 ms, so that the thread ends soon after Close.
        Private Sub ReadLoop(ByVal State As Object)
            Dim Stream As FileStream = State
            Dim Buffer(4095) As Byte
            Dim Fd As New PollFd With {.Fd = Stream.SafeFileHandle.DangerousGetHandle().ToInt32(), .Events = 1}
            Try
                Do While Stream Is Port
                    If poll(Fd, 1, 100) > 0 Then
                        Dim Count As Integer = Stream.Read(Buffer, 0, Buffer.Length)
                        If Count = 0 Then
                            Exit Do
                        End If
                        SyncLock Received
                            Received.AddRange(Buffer.Take(Count))
                        End SyncLock
                        ' The framework's event arguments cannot be made outside System.dll.
                        RaiseEvent DataReceived(Me, Nothing)
                    End If
                Loop
            Catch ex As Exception When Stream IsNot Port
            End Try
        End Sub

        Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            Close()
            MyBase.Dispose(Disposing)
        End Sub
    End Class
End Namespace
