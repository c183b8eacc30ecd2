' Stand-in for the instrument, a device these machines lack. It opens the far end of a serial
' line (one end of a socat pty pair) and answers every frame the program sends from lists it
' keeps in memory for the run, one a lamp.
' Arguments: the port path, and the five-digit ROM number it reports (default 06000).
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Module Program
    Const STX As Char = ChrW(2), ETX As Char = ChrW(3), EOT As Char = ChrW(4), NAK As Char = ChrW(21)
    ' The command letters, in the order of each lamp's two-character codes.
    ReadOnly Ops As String() = {"LC", "LE", "LI", "LN", "LS", "LV", "LR", "LU"}

    Private Class Lamp
        Public Records As New SortedDictionary(Of Integer, String)
        ' What LN, LU, LR, LS and LV write and read back: groups, favourites, last gases, default gas, version.
        Public Fields As New Dictionary(Of String, String) From {
            {"LN", String.Join(",", Enumerable.Repeat("****", 26))},
            {"LU", String.Join(",", Enumerable.Repeat("000", 30))},
            {"LR", String.Join(",", Enumerable.Repeat("000", 7))},
            {"LS", "0,000"},
            {"LV", New String(" "c, 14)}}
    End Class

    ReadOnly Lamps As Lamp() = {New Lamp(), New Lamp(), New Lamp()}
    Dim romNo As String = "06000"
    Public DetectorOn As Boolean = True

    Function Main(ByVal args As String()) As Integer
        If args.Length > 1 Then romNo = args(1)
        Dim input As New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim output As New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim frame As New StringBuilder()
        Dim buf(4095) As Byte
        Do
            Dim n As Integer = input.Read(buf, 0, buf.Length)
            If n <= 0 Then Return 0
            For i As Integer = 0 To n - 1
                Dim c As Char = ChrW(buf(i))
                If c = STX Then frame.Clear()
                frame.Append(c)
                If c = EOT Then
                    Dim reply As Byte() = Encoding.ASCII.GetBytes(Answer(frame.ToString()))
                    output.Write(reply, 0, reply.Length)
                    output.Flush()
                    frame.Clear()
                End If
            Next
        Loop
    End Function

    ''' <summary>The checksum the program uses: the two's complement of the byte sum, as two hex digits.</summary>
    Function Sum(ByVal text As String) As String
        Dim total As Integer = 0
        For Each c As Char In text
            total -= AscW(c)
        Next
        Return (total And &HFF).ToString("X2")
    End Function

    Function Reply(ByVal code As String, ByVal data As String) As String
        Dim body As String = STX & "00" & code & ",ACK," & data & ETX
        Return body & Sum(body) & EOT
    End Function

    ''' <summary>Answers one frame: STX "00" command ETX sum EOT.</summary>
    Function Answer(ByVal frame As String) As String
        Dim etxAt As Integer = frame.IndexOf(ETX)
        If etxAt < 3 OrElse frame.Length < etxAt + 4 OrElse frame.Substring(etxAt + 1, 2) <> Sum(frame.Substring(0, etxAt + 1)) Then
            Return Reply("??", NAK)
        End If
        Dim cmd As String = frame.Substring(3, etxAt - 3)
        Console.WriteLine("< " & cmd.TrimEnd())
        Dim code As String = cmd.Substring(0, Math.Min(2, cmd.Length))
        Dim fields As String() = cmd.Split(","c)
        Select Case cmd.Substring(0, Math.Min(5, cmd.Length))
            Case "IN,R,"
                Return Reply(code, "SN-STANDIN-000000001")
            Case "VP,R,"
                Return Reply(code, romNo)
            Case "RO,W,"
                DetectorOn = False
                Console.WriteLine("detector off")
                Return Reply(code, "")
        End Select
        Dim lampNo As Integer = -1, op As String = ""
        If Array.IndexOf(Ops, code) >= 0 Then
            lampNo = 0 : op = code
        ElseIf code.Length = 2 AndAlso code(1) >= "1"c AndAlso code(1) <= "8"c AndAlso (code(0) = "L"c OrElse code(0) = "1"c) Then
            lampNo = If(code(0) = "L"c, 1, 2) : op = Ops(AscW(code(1)) - AscW("1"c))
        End If
        If lampNo < 0 OrElse fields.Length < 2 Then Return Reply(code, NAK)
        Dim lamp As Lamp = Lamps(lampNo)
        Dim rest As String = If(cmd.Length > 5, cmd.Substring(5), "")
        Select Case op & "," & fields(1)
            Case "LC,W", "LI,E"
                Return Reply(code, "")
            Case "LI,W"
                lamp.Records(CInt(fields(2))) = rest
                Return Reply(code, "")
            Case "LI,R"
                Dim no As Integer = CInt(fields(2))
                If lamp.Records.ContainsKey(no) Then Return Reply(code, lamp.Records(no))
                Return Reply(code, fields(2) & "," & NAK)
            Case "LE,W"
                Lamps(lampNo) = New Lamp()
                Return Reply(code, "")
        End Select
        If lamp.Fields.ContainsKey(op) AndAlso fields(1) = "W" Then
            lamp.Fields(op) = rest
            Return Reply(code, "")
        ElseIf lamp.Fields.ContainsKey(op) AndAlso fields(1) = "R" Then
            Return Reply(code, lamp.Fields(op))
        End If
        Return Reply(code, NAK)
    End Function
End Module
