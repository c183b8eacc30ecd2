' Opens a serial link through RKCommLibrary.RKComm and exchanges framed commands over it. Init
' prefers the first USB serial port matching a fixed device ID, falls back to the first listed
' port, and registers Comm_OnComm. Comm_OnComm appends received bytes, decoded as Shift-JIS, to
' strRecv. SendCommand clears strRecv, sends STX, "00", the command, ETX, the checksum and EOT,
' and polls strRecv until EOT arrives. Init must run first because it creates serialPort.
Option Strict Off
Option Explicit On
Imports System.IO.Ports

Module modIrDA
    Private serialPort As RKCommLibrary.RKComm
    Private strRecv As String
    Public Sub Init()
        Dim _portNames() As String
        Try
            _portNames = RKCommLibrary.RKComm.GetUsbSerials("VID_10C4&PID_EA60")
            If _portNames.Length > 0 Then
                serialPort = New RKCommLibrary.RKComm(_portNames(0), 0)
                serialPort.Open()
            Else
                ' Without a matching USB device, a port object is created unopened and gets a port
                ' name further down.
                serialPort = New RKCommLibrary.RKComm
            End If

            AddHandler serialPort.OnComm, AddressOf Comm_OnComm

            If (serialPort.IsOpen = False) Then
                _portNames = RKCommLibrary.RKComm.GetPortNames()

                If _portNames.Length > 0 Then
                    serialPort.PortName = _portNames(0)
                End If
                serialPort.Open()
                If serialPort.IsOpen = False Then
                    Exit Sub
                End If
            End If

        Catch exp As System.Net.Sockets.SocketException
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    Public Function IsIrDAOpen() As Boolean
        IsIrDAOpen = serialPort.IsOpen
    End Function
    Private Sub Comm_OnComm(ByVal sender As Object, ByVal e As RKCommLibrary.SerialEventArgs)
        serialPort_DataReceived(e.ReceiveArray, e.ReceiveArray.Length)
    End Sub

    Private Sub serialPort_DataReceived(ByRef buf As Byte(), ByVal len As Integer)

        ' strRecv is shared with SendCommand, which polls it while this handler appends each
        ' received chunk.
        strRecv = strRecv & System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(buf)

    End Sub

    Public Function SendCommand(ByVal cmd As String, ByRef strRecvData As String) As Boolean
        Dim strSum, sendStr As String
        Dim cSendBytes() As Byte
        Dim i, waitCnt As Integer
        Dim blResult As Boolean = False

        strRecvData = ""
        strRecv = ""
        On Error GoTo SendCommand_Error

        If serialPort.IsOpen = False Then
            Dim _portNames() As String
            _portNames = RKCommLibrary.RKComm.GetPortNames()
            If _portNames.Length > 0 Then
                serialPort.PortName = _portNames(0)
            End If
            serialPort.Open()
            If serialPort.IsOpen = False Then
                Exit Function
            End If
        End If

        '-- Send Start
        sendStr = Chr(2) & "00" & cmd & Chr(3)
        ' Pads to two uppercase hex digits: 5 gives "05" and 125 gives "7D".
        strSum = "0" & Hex(CalcSum(sendStr))
        strSum = strSum.Substring(strSum.Length - 2)
        sendStr = sendStr & strSum & Chr(4)
        WriteCommLog(sendStr, False)
        ReDim cSendBytes(sendStr.Length - 1)
        For i = 0 To cSendBytes.Length - 1
            cSendBytes(i) = CByte(Asc(sendStr.Chars(i)))
        Next i
        commFlag = True
        serialPort.Write(cSendBytes, 0, cSendBytes.Length)

        '-- Receive
        For waitCnt = 0 To 500 And serialPort.IsOpen
            If strRecv.Length > strRecvData.Length Then
                strRecvData = strRecv
                commFlag = True
                ' InStr is 1-based, so any positive result means EOT has arrived and the reply is
                ' complete.
                i = InStr(strRecvData, Chr(4))
                If i > 0 Then
                    WriteCommLog(strRecvData, True)
                    blResult = True
                    Exit For
                Else
                    ' Resetting the counter restarts the wait after each new chunk, so a reply
                    ' that arrives in pieces keeps the loop going.
                    waitCnt = 0
                End If
            End If
            System.Threading.Thread.Sleep(10)
        Next waitCnt
        ' When no EOT arrives, the caller gets an empty string and False.
        If blResult = False Then strRecvData = ""
        SendCommand = blResult
        Exit Function
' Any runtime error after On Error jumps here, and the function returns False.
SendCommand_Error:
        blResult = False
    End Function
End Module
