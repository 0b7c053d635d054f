' Stand-in for the ISP programmer device that the program reaches over its serial port. It is
' not the device's firmware: it speaks the device's ASCII commands on standard input and output
' (tied to a pseudo-terminal by socat, see device.sh) and keeps a flash memory of its own.
' Arguments: the chip ID that "8" answers (default 69) and the memory size in bytes (default 8192).
' A read ("7") answers only for addresses inside the memory.
Imports System.IO

Module IspDevice

    Dim input As Stream = Console.OpenStandardInput()
    Dim output As Stream = Console.OpenStandardOutput()

    Sub Send(ByVal s As String)
        Dim b() As Byte = Text.Encoding.ASCII.GetBytes(s)
        output.Write(b, 0, b.Length)
        output.Flush()
    End Sub

    ' A byte arrives as two hex characters, high nibble first.
    Function ReadHexByte() As Integer
        Dim hi As Integer = input.ReadByte()
        Dim lo As Integer = input.ReadByte()
        If lo < 0 Then End
        Return Convert.ToInt32(ChrW(hi) & ChrW(lo), 16)
    End Function

    ' A two-byte parameter, high byte first; each byte is answered with an echo and a sync character.
    Function ReadWord() As Integer
        Dim hi As Integer = ReadHexByte()
        Send(hi.ToString("X2").Substring(1) & ".")
        Dim lo As Integer = ReadHexByte()
        Send(lo.ToString("X2").Substring(1) & ".")
        Return hi * 256 + lo
    End Function

    Sub Main(ByVal args() As String)
        Dim id As String = If(args.Length > 0, args(0), "69")
        Dim memory(If(args.Length > 1, CInt(args(1)), 8192) - 1) As Byte
        Dim address As Integer = 0
        Dim count As Integer = 1
        For i As Integer = 0 To memory.Length - 1 : memory(i) = &HFF : Next

        Do
            Dim c As Integer = input.ReadByte()
            Select Case c
                Case -1
                    Exit Do
                Case AscW("8")
                    Send(id)
                Case AscW("1")
                    For i As Integer = 0 To memory.Length - 1 : memory(i) = &HFF : Next
                Case AscW("2")
                    address = ReadWord()
                Case AscW("3")
                    count = ReadWord() + 1
                Case AscW("6")
                    ' Flash can only clear bits until the next erase.
                    For i As Integer = 1 To count
                        Dim b As Integer = ReadHexByte()
                        Dim ok As Boolean = address < memory.Length
                        If ok Then
                            memory(address) = memory(address) And b
                            ok = memory(address) = b
                        End If
                        Send(If(ok, "O", "E"))
                        address += 1
                    Next
                Case AscW("7")
                    Dim sb As New Text.StringBuilder()
                    For a As Integer = address To address + count - 1
                        If a < memory.Length Then sb.Append(memory(a).ToString("X2"))
                    Next
                    Send(sb.ToString())
            End Select
        Loop
    End Sub

End Module
