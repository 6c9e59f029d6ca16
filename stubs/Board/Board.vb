' Stand-in for an LED display board, for trying the program where no board is attached. It answers
' on one end of a virtual serial line (socat) and prints each frame it receives and what it
' understood of it. It keeps its unit values and its configuration while it runs; every reply is
' made from them. Usage: mono Board.exe PORT ID
Module Board

    Private Port As New System.IO.Ports.SerialPort(New ComponentModel.Container)
    Private BoardId As Byte
    Private Pending As New List(Of Byte)
    Private Units(511) As Long
    Private Config(4095) As Byte

    Sub Main(ByVal Args() As String)
        Port.PortName = Args(0)
        BoardId = CByte(Args(1))
        AddHandler Port.DataReceived, AddressOf PortDataReceived
        Port.Open()
        Console.WriteLine("Board " & BoardId & " listening on " & Port.PortName)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Sub PortDataReceived(ByVal sender As Object, ByVal e As IO.Ports.SerialDataReceivedEventArgs)
        Dim Chunk(Port.BytesToRead - 1) As Byte
        Pending.AddRange(Chunk.Take(Port.Read(Chunk, 0, Chunk.Length)))
        Do
            ' A frame starts with 2 and holds its own length in bytes 1 and 2.
            Dim Start As Integer = Pending.IndexOf(2)
            If Start < 0 Then
                Pending.Clear()
                Exit Do
            End If
            Pending.RemoveRange(0, Start)
            If Pending.Count < 3 Then Exit Do
            Dim FrameLen As Integer = Pending(1) * &H100 + Pending(2)
            If FrameLen < 9 OrElse (Pending.Count >= FrameLen AndAlso Pending(FrameLen - 1) <> 3) Then
                Pending.RemoveAt(0)
                Continue Do
            End If
            If Pending.Count < FrameLen Then Exit Do
            Dim Frame() As Byte = Pending.GetRange(0, FrameLen).ToArray()
            Pending.RemoveRange(0, FrameLen)
            FrameReceived(Frame)
        Loop
    End Sub

    Private Sub FrameReceived(ByVal Frame() As Byte)
        Dim i As Integer
        Dim VerifyVal As Byte = 0
        Console.WriteLine("<- " & BitConverter.ToString(Frame).Replace("-", " "))
        For i = 1 To Frame.Length - 3
            VerifyVal = VerifyVal Xor Frame(i)
        Next
        If Frame(Frame.Length - 2) <> VerifyVal Then
            Console.WriteLine("   bad checksum, dropped")
            Return
        End If
        If Frame(3) <> BoardId AndAlso Frame(3) <> &HFF Then
            Console.WriteLine("   for board " & Frame(3) & ", dropped")
            Return
        End If
        Dim UnitSt As Integer = Frame(6)
        Dim UnitNum As Integer = Frame(7)
        Select Case Frame(5)
            Case &H21
                Console.WriteLine("   find: answering with ID " & BoardId)
                Reply(&H21, {BoardId})
            Case &H12
                Console.WriteLine("   power " & If(Frame(6) = 1, "on", "off"))
            Case &H20
                Console.WriteLine(String.Format("   clock set to 20{0:00}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}", Frame(6), Frame(7), Frame(8), Frame(9), Frame(10), Frame(11)))
            Case &H23, &H24
                For i = 0 To UnitNum - 1
                    Units(UnitSt + i) = ((CLng(Frame(4 * i + 8)) * &H100 + Frame(4 * i + 9)) * &H100 + Frame(4 * i + 10)) * &H100 + Frame(4 * i + 11)
                Next
                Console.WriteLine("   units " & If(Frame(5) = &H23, "shown", "stored") & " from " & UnitSt & ": " & String.Join(" ", Units.Skip(UnitSt).Take(UnitNum)))
            Case &H30
                Dim Data As New List(Of Byte) From {Frame(6), Frame(7)}
                For i = UnitSt To UnitSt + UnitNum - 1
                    Data.AddRange(BitConverter.GetBytes(CUInt(Units(i))).Reverse())
                Next
                Console.WriteLine("   get units from " & UnitSt & ": " & String.Join(" ", Units.Skip(UnitSt).Take(UnitNum)))
                Reply(&H30, Data.ToArray())
            Case &H25 To &H28
                Console.WriteLine(String.Format("   by address ({0:X2}) from {1}, {2} units: {3}", Frame(5), Frame(6) * &H100 + Frame(7), Frame(8) * &H100 + Frame(9), String.Join(" ", Frame.Skip(10).Take(Frame.Length - 12))))
            Case &H40
                Console.WriteLine("   dots cleared")
            Case &H41
                Console.WriteLine(String.Format("   dots at X {0}, Y {1}, {2} x {3}, {4}", Frame(10), Frame(11), Frame(12) * 8, Frame(13), DotMode(Frame)))
                For Row As Integer = 0 To Frame(13) - 1
                    Dim Line As String = ""
                    For Each DotByte As Byte In Frame.Skip(14 + Row * Frame(12)).Take(Frame(12))
                        Line &= Convert.ToString(DotByte, 2).PadLeft(8, "0"c).Replace("1", "#").Replace("0", ".")
                    Next
                    Console.WriteLine("   " & Line)
                Next
            Case &H88
                Console.WriteLine("   get configuration: answering with " & Config.Length & " bytes")
                Reply(&H89, Config)
            Case &H89
                If Frame.Length = Config.Length + 8 Then
                    Array.Copy(Frame, 6, Config, 0, Config.Length)
                    Console.WriteLine("   configuration stored")
                Else
                    Console.WriteLine("   configuration of a wrong size, ignored")
                End If
            Case Else
                Console.WriteLine("   unknown command")
        End Select
    End Sub

    Private Function DotMode(ByVal Frame() As Byte) As String
        Select Case Frame(6) And &HF0
            Case &H10
                Dim StMin As Integer = (Frame(6) And &HF) * &H100 + Frame(7)
                Dim EdMin As Integer = Frame(8) * &H100 + Frame(9)
                Return String.Format("daily {0}:{1:00} to {2}:{3:00}", StMin \ 60, StMin Mod 60, EdMin \ 60, EdMin Mod 60)
            Case &H20
                Return "weekly, day " & Frame(7) & " to " & Frame(9)
            Case &H30
                Return "monthly, day " & Frame(7) & " to " & Frame(9)
            Case Else
                Return "always"
        End Select
    End Function

    ' Replies have the layout 2, length high, length low, &HEE, board ID, command, data, XOR
    ' checksum of bytes 1 to length-3, 3.
    Private Sub Reply(ByVal Command As Byte, ByVal Data() As Byte)
        Dim i As Integer
        Dim TxLen As Integer = Data.Length + 8
        Dim Txbuf(TxLen - 1) As Byte
        Txbuf(0) = 2
        Txbuf(1) = TxLen \ &H100
        Txbuf(2) = TxLen Mod &H100
        Txbuf(3) = &HEE
        Txbuf(4) = BoardId
        Txbuf(5) = Command
        Data.CopyTo(Txbuf, 6)
        For i = 1 To TxLen - 3
            Txbuf(TxLen - 2) = Txbuf(TxLen - 2) Xor Txbuf(i)
        Next
        Txbuf(TxLen - 1) = 3
        Console.WriteLine("-> " & BitConverter.ToString(Txbuf).Replace("-", " "))
        Port.Write(Txbuf, 0, TxLen)
    End Sub
End Module
