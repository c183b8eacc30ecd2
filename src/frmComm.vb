' Runs one communication job with the device on a background worker while this dialog shows
' progress, then closes the dialog with OK, Abort or Cancel. When the form loads, the worker
' starts; DoWork picks the job from nCommFunc, sets sendCnt to the number of sends that job
' expects, and calls one Comm routine. Every routine sends through SendCommandP, so each
' successful exchange advances the bar. An upload writes Upload.tmp from the commands it sends,
' then downloads the data back into Download.tmp, and CompareData checks the two files. Abort or
' closing clears running, which makes the next send fail and unwinds the job.
Imports System.IO
Imports System.Text


Public Class frmComm

    ''' <summary>
    ''' Full scale of the progress bar. Progress is reported in thousandths of the job, not percent,
    ''' and ProgressChanged writes values from 0 to 1000 straight into ProgressBar1.Value.
    ''' </summary>
    Const progCnt As Integer = 1000

    ''' <summary>
    ''' Count of successful sends in the current job. DoWork resets it, and it is reset again before
    ''' the upload's read-back download.
    ''' </summary>
    Private sendNum As Integer
    ''' <summary>
    ''' Expected number of sends in the current job, used as the progress divisor. CommDownload
    ''' replaces it once the record count is known, and CommEraseFlash uses it as its block count.
    ''' </summary>
    Private sendCnt As Integer
    ''' <summary>
    ''' Cleared on the form's thread by abort or closing, and read by the worker in SendCommandP
    ''' before every send.
    ''' </summary>
    Private running As Boolean


    Private Sub frmComm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must be True before the worker starts, because SendCommandP refuses to send while it is
        ' False.
        running = True
        ProgressBar1.Maximum = progCnt
        BackgroundWorker1.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Sends one command and, on success, reports progress as sendNum * progCnt / sendCnt; for
    ''' example, 502 of 1004 sends gives 500. After an abort it sends nothing and returns False, so
    ''' callers treat an abort like a failed exchange.
    ''' </summary>
    Private Function SendCommandP(ByVal cmd As String, ByRef strRecvData As String) As Boolean
        Dim success As Boolean
        Dim per As Integer

        If running = False Then
            BackgroundWorker1.CancelAsync()
            Return False
        End If

        success = modIrDA.SendCommand(cmd, strRecvData)
        If success Then
            sendNum += 1
            per = CInt(sendNum * progCnt / sendCnt)
            Try
                ' ReportProgress hands the value to ProgressChanged on the form's thread. An
                ' exception here is shown but does not fail the send.
                BackgroundWorker1.ReportProgress(per)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        Return success

    End Function

    ''' <summary>
    ''' Runs on the worker thread. Each case sets sendCnt before its Comm routine so progress is
    ''' scaled to that job, and the routine's Boolean becomes e.Result as OK or Abort. An unhandled
    ''' exception reaches RunWorkerCompleted as e.Error instead.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim cmdResult As Boolean

        cmdResult = True

        If g_DevEnv Then
            OpenCommLog()
        End If

        sendNum = 0
        Select Case nCommFunc
            Case CommFunc.RomNo10eV
                sendCnt = 1
                ' A ROM number below the required minimum, or the "   -1" of a failed read, gives
                ' Abort.
                If CInt(CommRomNo()) < CInt(GX6000PNO10eV) Then
                    cmdResult = False
                End If
            Case CommFunc.RomNo11eV
                sendCnt = 1
                If CInt(CommRomNo()) < CInt(GX6000PNO11eV) Then
                    cmdResult = False
                End If
            Case CommFunc.Download
                ' Initial estimate only. CommDownload sets sendCnt to 6 plus the record total once
                ' it has read the group counts.
                sendCnt = 1004
                cmdResult = CommDownload()
            Case CommFunc.Upload
                ' One send per liwStr entry plus seven fixed sends (stop, LI end, lnwStr, luwStr,
                ' LS, LR, LV), hence 7 + liwCnt.
                sendCnt = 7 + liwCnt
                cmdResult = CommUpload()
                'Upload成功
                If cmdResult Then
                    ' Progress restarts from zero for the read-back download.
                    sendNum = 0
                    sendCnt = 1003
                    cmdResult = CommDownload() 'ダウンロード
                    ' CompareData decides the upload's outcome, and any field that differs between
                    ' the two files gives Abort.
                    If cmdResult Then
                        'Upload.tmp,Download.tmpを比較
                        cmdResult = CompareData("Upload.tmp", "Download.tmp")
                    End If
                End If
            Case CommFunc.EraseFlash
                ' Blocks 000 to 511 are erased. CommEraseFlash uses sendCnt as its loop bound, so
                ' sendCnt must be set before the call.
                sendCnt = 512
                cmdResult = CommEraseFlash()
            Case CommFunc.DetectorOff
                sendCnt = 1
                cmdResult = CommDetectorOff()
        End Select

        If g_DevEnv Then
            CloseCommLog()
        End If

        If cmdResult = True Then
            e.Result = DialogResult.OK
        Else
            e.Result = DialogResult.Abort
        End If

    End Sub

    ''' <summary>
    ''' Reads in a fixed order: group counts (LN), the usual list (LU), the last list (LR), the gas
    ''' selection (LS) and the list version (LV). It then reads every record into Download.tmp and
    ''' finishes with the serial number. Each step runs only if all earlier ones succeeded; a failed
    ''' send, a bad checksum or a NAK (Chr(21)) reply stops the sequence.
    ''' </summary>
    Private Function CommDownload() As Boolean

        Dim grp(maxGrpCnt) As Char
        Dim grpCnt(maxGrpCnt) As Integer
        Dim resultStr As String = ""
        Dim packetData As String
        Dim packetPos As Integer  'パケットデータ位置
        Dim cmdResult As Boolean
        Dim readGas As Integer
        Dim grpIdx As Integer
        Dim usualIdx, lastIdx, recNo As Integer
        Dim gas As Integer
        Dim sum As Integer

        cmdResult = True

        Try
            'Read Gas Information
            If SendCommandP(CMDeV("LN,R,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Or resultStr.Length <> &H8F Then
                cmdResult = False
            Else
                ' The LN reply must be exactly 143 (&H8F) characters. Its entries start at index
                ' 9, each made of a comma, a group letter and a three-digit count (5 characters),
                ' and ",****" ends the list early. sum totals the counts; for example,
                ' ",A012,B003,****" gives 15 records.
                sum = 0
                packetPos = 9
                grpIdx = 0
                Do
                    If resultStr.Chars(packetPos) <> "," Then
                        cmdResult = False
                        Exit Do
                    End If
                    grp(grpIdx) = resultStr.Chars(packetPos + 1)
                    packetData = resultStr.Substring(packetPos + 2, &H3)
                    If grp(grpIdx) = "*" And packetData = "***" Then
                        Exit Do
                    End If
                    If IsNumeric(packetData) = False Then
                        cmdResult = False
                        Exit Do
                    End If
                    grpCnt(grpIdx) = CInt(packetData)
                    sum += grpCnt(grpIdx)
                    packetPos += 5
                    grpIdx += 1
                Loop Until grpIdx > maxGrpCnt - 1
            End If

            'Read Zero
            If cmdResult Then
                If SendCommandP(CMDeV("LU,R,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                Else
                    ' Each LU entry is a comma and three digits (4 characters) starting at index
                    ' 9. Exactly maxUsualCnt values fill UsualDown, with no end marker.
                    packetPos = 9
                    usualIdx = 0
                    Do
                        If resultStr.Chars(packetPos) <> "," Then
                            cmdResult = False
                            Exit Do
                        End If
                        packetData = resultStr.Substring(packetPos + 1, &H3)
                        If IsNumeric(packetData) = False Then
                            cmdResult = False
                            Exit Do
                        End If
                        UsualDown(usualIdx) = CInt(packetData)

                        packetPos += 4
                        usualIdx += 1
                    Loop Until usualIdx > maxUsualCnt - 1
                End If
            End If

            'Read Last
            If cmdResult Then
                If SendCommandP(CMDeV("LR,R,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                Else
                    ' The LR reply carries seven such entries, which fill LastDown(0) to
                    ' LastDown(6).
                    packetPos = 9
                    lastIdx = 0
                    Do
                        If resultStr.Chars(packetPos) <> "," Then
                            cmdResult = False
                            Exit Do
                        End If

                        packetData = resultStr.Substring(packetPos + 1, &H3)
                        If IsNumeric(packetData) = False Then
                            cmdResult = False
                            Exit Do
                        End If
                        LastDown(lastIdx) = CInt(packetData)

                        packetPos += 4
                        lastIdx += 1
                    Loop Until lastIdx > 6
                End If
            End If

            'Read Calibration Gas Information
            If cmdResult Then
                If SendCommandP(CMDeV("LS,R,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                Else
                    ' The selector is at index 10 and the three-digit value at index 12. Selector
                    ' 0 takes the PID from UsualDown, 1 takes it from LastDown, and any other
                    ' selector uses the value itself; for example, selector 1 with "003" takes
                    ' LastDown(2). A value of 0 leaves g_SelectedPID unchanged.
                    gas = CInt(resultStr.Substring(10, 1))
                    readGas = CInt(resultStr.Substring(12, 3))
                    If readGas > 0 Then
                        If gas = 0 Then
                            g_SelectedPID = UsualDown(readGas - 1)
                        ElseIf gas = 1 Then
                            g_SelectedPID = LastDown(readGas - 1)
                        Else
                            g_SelectedPID = readGas
                        End If
                    End If
                End If
            End If

            'Read Gas List Version
            If cmdResult Then
                If SendCommandP(CMDeV("LV,R,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                Else
                    ' The version is the 14 (&HE) characters from index 10, the width CommUpload
                    ' pads to when writing it.
                    g_ListVersion = resultStr.Substring(10, &HE)
                End If
            End If

            If cmdResult Then
                ' Download.tmp is created only after all header reads succeed, and its first line
                ' has the same layout as Upload.tmp's header.
                Dim fs As FileStream = New FileStream("Download.tmp", FileMode.Create)
                Dim writer As StreamWriter = New StreamWriter(fs, Encoding.Default)

                writer.WriteLine(CsvHeader2 & "," & g_SelectedPID & "," & g_ListVersion)

                ' Five sends are already counted, plus one per record and the final IN read; for
                ' example, sum 15 gives 21, so a full run ends at progCnt.
                sendCnt = &H6 + sum
                For recNo = 1 To sum
                    ' Record replies echo the three-digit record number, so a NAK here arrives as
                    ' "NNN," followed by Chr(21).
                    If SendCommandP(CMDeV("LI,R,") & CStr(recNo).PadLeft(3, "0"c), resultStr) = False _
                        Or CheckSum(resultStr) = False _
                        Or GetCmdData(resultStr) = CStr(recNo).PadLeft(3, "0"c) & "," & Chr(21) Then
                        cmdResult = False
                        Exit For
                    End If

                    ' The record's last column is its 1-based position in UsualDown, or 0 when it
                    ' is not listed.
                    SaveCsvRecord(writer, resultStr, True, CInt(inUsualNo(recNo)))
                Next
                writer.Close()

                'Read Instrument Number
                SendCommandP("IN,R,", resultStr)
                ' The IN exchange does not affect the result. The serial number is the 20
                ' characters from 1-based position 11.
                g_SerialNo = Mid(resultStr, &HB, &H14)
            End If
        Catch ex As Exception
            ' Any exception, such as a short reply indexed past its end, is shown and turns the
            ' download into a failure.
            MsgBox(ex.StackTrace)
            MsgBox(ex.Message)
            cmdResult = False
        End Try
        Return cmdResult
    End Function

    ''' <summary>
    ''' Returns the 1-based index of the first match for no in UsualDown as text, or "0" when there
    ''' is no match; with UsualDown = {5, 12, ...}, a no of 12 gives "2".
    ''' </summary>
    Private Function inUsualNo(ByVal no As Integer) As String
        Dim i As Integer
        Dim ret As String

        ret = "0"
        For i = 0 To maxUsualCnt - 1
            If UsualDown(i) = no Then
                ret = CStr(i + 1)
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Stops the bump test, then sends each liwStr record while logging it to Upload.tmp. It then
    ''' ends the record write with LI,E, sends lnwStr and luwStr, selects the gas, zeroes the seven
    ''' last entries and writes the list version, stopping at the first failure. Upload.tmp rows are
    ''' built from the sent command text, not the replies, so they line up with the later download.
    ''' </summary>
    Private Function CommUpload() As Boolean

        Dim i As Integer

        Dim resultStr As String = ""
        Dim cmdResult As Boolean
        Dim num As Integer
        Dim cmd As String

        cmdResult = True

        'Stop Bump Test
        If SendCommandP(CMDeV("LC,W,"), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
            cmdResult = False
        Else
            'Create Upload.tmp
            Dim fs As FileStream = New FileStream("Upload.tmp", FileMode.Create)
            Dim writer As StreamWriter = New StreamWriter(fs, Encoding.Default)

            ' A defSelNum of 0 falls back to iblNum. The LS write below makes the same choice, so
            ' the file header and the value sent agree.
            If defSelNum = 0 Then
                num = iblNum
            Else
                num = defSelNum
            End If
            writer.WriteLine(CsvHeader2 & "," & num & "," & g_ListVersion)

            For i = 0 To liwCnt - 1
                If SendCommandP(liwStr(i), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                    Exit For
                End If

                ' Record i + 1 matches the 1-based record number the download uses, so both files
                ' get the same last column for the same record.
                SaveCsvRecord(writer, liwStr(i), False, CInt(inUsualNo(i + 1)))
            Next
            writer.Close()
        End If

        'Write End
        If cmdResult Then
            ' The end command carries iblNum padded to three digits; for example, 25 becomes
            ' "025".
            If SendCommandP(CMDeV("LI,E,") & CStr(iblNum).PadLeft(3, "0"c), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            Else
                If SendCommandP(lnwStr, resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                    cmdResult = False
                End If
            End If
        End If

        'Write End 2
        If cmdResult Then
            If SendCommandP(luwStr, resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            End If
        End If

        'Write Gas Information
        If cmdResult Then
            ' Selector 2 is a case that CommDownload treats as a literal value, so reading it back
            ' yields this number as g_SelectedPID.
            cmd = CMDeV("LS,W,2,")
            If defSelNum = 0 Then
                cmd += CStr(iblNum).PadLeft(3, "0"c)
            Else
                cmd += CStr(defSelNum).PadLeft(3, "0"c)
            End If
            If SendCommandP(cmd, resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            End If
        End If

        'Write Zero
        If cmdResult Then
            ' Builds "LR,W,000,...,000" with seven zero entries, one for each LastDown value that
            ' CommDownload reads back.
            cmd = CMDeV("LR,W")
            For i = 1 To 7
                cmd += ",000"
            Next
            If SendCommandP(cmd, resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            End If
        End If

        'Write Gas List Version
        If cmdResult Then
            ' PadLeft(&HE) right-aligns the version in the 14 characters CommDownload reads.
            ' CompareData trims fields, so the padding does not count as a difference.
            cmd = CMDeV("LV,W,") & g_ListVersion.PadLeft(&HE)
            If SendCommandP(cmd, resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            End If
        End If

        Return cmdResult

    End Function

    ''' <summary>
    ''' Sends LE,W,000 up to sendCnt - 1 and keeps going after a failed block, so every block is
    ''' attempted and any failure makes the result False. After an abort, the remaining iterations
    ''' fail without sending.
    ''' </summary>
    Private Function CommEraseFlash() As Boolean

        Dim i As Integer
        Dim cmdResult As Boolean
        Dim resultStr As String = ""

        cmdResult = True

        For i = 0 To sendCnt - 1
            If SendCommandP(CMDeV("LE,W,") & CStr(i).PadLeft(3, "0"c), resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
                cmdResult = False
            End If
        Next

        Return cmdResult

    End Function

    ''' <summary>
    ''' Returns the five characters from 1-based position 11 of the VP reply. DoWork converts them
    ''' with CInt, so a non-numeric field raises an exception that ends the worker with Cancel.
    ''' </summary>
    Private Function CommRomNo() As String

        Dim resultStr As String = "   -1"

        ' A failed read returns "   -1", which fails every ROM check.
        If SendCommandP("VP,R,", resultStr) = False Then
            Return "   -1"
        End If

        Return Mid(resultStr, 11, 5)

    End Function

    ''' <summary>
    ''' A single RO,W, exchange that succeeds only with a sent command, a valid checksum and no NAK
    ''' reply.
    ''' </summary>
    Private Function CommDetectorOff() As Boolean

        Dim cmdResult As Boolean
        Dim resultStr As String = ""

        cmdResult = True

        If SendCommandP("RO,W,", resultStr) = False Or CheckSum(resultStr) = False Or GetCmdData(resultStr) = Chr(21) Then
            cmdResult = False
        End If

        Return cmdResult

    End Function

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Runs on the form's thread with values from 0 to progCnt, as computed in SendCommandP.
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The result is set here, on the form's thread: Mono closes a modal form as soon as its
        ' result is set, and doing that from the worker's thread can leave the dialog open. A
        ' worker that failed returns Cancel, not the previous run's result.
        Me.DialogResult = If(e.Error Is Nothing, e.Result, DialogResult.Cancel)
        Me.Close()
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Disabling the button prevents repeated clicks.
        btnAbort.Enabled = False
        ' The worker sees this at its next SendCommandP call, which requests cancellation and
        ' fails, so the job stops at its next check.
        running = False
        ' Setting DialogResult on a modal dialog closes it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmComm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the dialog by any other route also stops further sends.
        running = False
    End Sub

    ''' <summary>
    ''' Turns one comma-separated record into a 13-column CSV line. With down True the input is a
    ''' reply, and Mid$ from position 11 with length Len - 14 drops 10 leading and 4 trailing
    ''' characters. With down False it is a sent command, which loses 5 leading characters and 1
    ''' trailing.
    ''' </summary>
    Private Sub SaveCsvRecord(ByVal writer As IO.StreamWriter, ByVal strRes As String, ByVal down As Boolean, ByVal usualNo As Integer)

        Dim strData() As String
        Dim strDataAry(12) As String
        Dim i As Integer
        Dim s As String

        Try
            If down Then
                strData = Split(Mid$(strRes, &HB, Len(strRes) - &HE), ",", -1)
            Else
                strData = Split(Mid$(strRes, &H6, Len(strRes) - &H6), ",", -1)
            End If

            ' A text field that contains commas splits into extra fields. These are rejoined from
            ' field 12 onward, inner quotes are doubled and the whole is wrapped in quotes, so
            ' fields A and B become "A,B".
            If strData.Length > 13 Then
                s = strData(12)
                For i = 13 To strData.Length - 1
                    s = s & "," & strData(i)
                Next
                s = Trim(s.Replace("""", """"""))
                s = """" & s & """"
            Else
                s = strData(12)
            End If
            strDataAry(0) = Trim(s)
            strDataAry(1) = Trim(strData(3))
            ' Field 2 is scaled by 1/100; for example, "0250" becomes 2.5.
            strDataAry(2) = CStr(CDbl(Trim(strData(2))) / 100)
            strDataAry(3) = Trim(strData(1))
            For i = 4 To 11
                ' DisableCmdVal is swapped for DisableVal. Other numeric values are normalised
                ' through Val, so "007" is written as 7.
                If Trim(strData(i)) = DisableCmdVal Then
                    strDataAry(i) = DisableVal
                Else
                    strDataAry(i) = Trim(strData(i))
                    If IsNumeric(strDataAry(i)) Then
                        strDataAry(i) = CStr(Val(strDataAry(i)))
                    End If
                End If
            Next i
            ' The For loop leaves i at 12, so this fills the last column with usualNo.
            strDataAry(i) = CStr(usualNo)

            writer.WriteLine(String.Join(",", strDataAry))
        Catch ex As Exception
            ' A malformed record, for example one with fewer than 13 fields, is reported and
            ' skipped. The caller is not told, so the file simply lacks that line.
            MessageBox.Show(ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads both files line by line in step, for as many lines as the first file has, and compares
    ''' each field with its counterpart. Numeric pairs are compared by Val, so 7 and 7.0 match;
    ''' other fields are compared after trimming. Any difference or exception gives False, and extra
    ''' lines in the second file are ignored.
    ''' </summary>
    Private Function CompareData(ByVal fn1 As String, ByVal fn2 As String) As Boolean
        Dim str1, str2 As String
        Dim dat1(), dat2() As String
        Dim diffCnt As Integer = 0
        Dim i As Integer

        ' The readers are opened outside the Try, so a missing file raises to DoWork instead of
        ' returning False.
        Dim sr1 As New StreamReader(fn1, Encoding.Default)
        Dim sr2 As New StreamReader(fn2, Encoding.Default)
        Try
            Do While sr1.EndOfStream = False
                str1 = sr1.ReadLine()
                dat1 = SplitCsv(str1)
                str2 = sr2.ReadLine()
                dat2 = SplitCsv(str2)
                For i = 0 To dat1.Length - 1
                    If (IsNumeric(dat1(i)) AndAlso IsNumeric(dat2(i))) Then
                        If (Val(dat1(i)) <> Val(dat2(i))) Then
                            diffCnt += 1
                        End If
                    Else
                        If Trim(dat1(i)) <> Trim(dat2(i)) Then
                            diffCnt += 1
                        End If
                    End If
                Next
            Loop

            If (diffCnt > 0) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        Finally
            sr1.Close()
            sr2.Close()
            ' Outside the development environment, both temporary files are deleted whatever the
            ' outcome.
            If g_DevEnv = False Then
                FileIO.FileSystem.DeleteFile(fn1)
                FileIO.FileSystem.DeleteFile(fn2)
            End If
        End Try

    End Function

End Class
