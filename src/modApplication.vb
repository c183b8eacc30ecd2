' Holds global application state, a development-only communication log and a CSV line splitter,
' and maps command prefixes with CMDeV according to g_eV from modCommon. modIrDA.SendCommand calls
' WriteCommLog for each frame it sends and each complete reply it receives. WriteCommLog opens the
' log lazily and formats the frame with modCommon.DispCtrlCode. CloseCommLog dereferences the
' writer, so it only succeeds after a successful OpenCommLog.
Option Strict Off
Option Explicit On
Imports System.io
Imports System.Security.Cryptography

Module modApplication
#Region "Global "
    Public g_startPath As String
    Public g_DevEnv As Boolean
    Public errCnt As Integer 'for the errCnt in the PID
    Public nUserLevel As UserLevel
    Public commFlag As Boolean
    Public nCommFunc As CommFunc
    Private fsCommLog As FileStream
    Private writerCommLog As StreamWriter
    ''' <summary>
    ''' A relative name, so the log file is resolved against the current working directory.
    ''' </summary>
    Const logFName As String = "Gx6000PidComm.log"
    Public Enum UserLevel
        NA
        Normal
        Seizo
        SuperUser
    End Enum

    Public Enum CommFunc
        Upload
        Download
        EraseFlash
        DetectorOff
        RomNo10eV
        RomNo11eV
    End Enum
    Public Const PidMaxGasCnt As Integer = 999
    Public g_SelectedPID As Integer = 0
    Public Const maxGrpCnt As Integer = 26 'ABCDEFGHIJKLMNOPQRSTUVWXYZ
    Public Const maxUsualCnt As Integer = 30
    ''' <summary>
    ''' Sized from maxUsualCnt, so valid indices run from 0 to 29.
    ''' </summary>
    Public UsualDown(maxUsualCnt - 1) As Integer
    ''' <summary>
    ''' The upper bound is 6, so the array has seven elements.
    ''' </summary>
    Public LastDown(6) As Integer
    Public Const DisableVal As String = "-"
    Public Const DisableCmdVal As String = "*****"
    Public g_ListVersion As String = ""
    Public g_SerialNo As String = ""
    Public defSelNum As Integer
    Public iblNum As Integer
    Public liwCnt As Integer
    Public liwStr() As String
    Public lnwStr As String
    Public luwStr As String
    Public Const CsvHeader As String = "Gas name,Formula,CAS number,Factor"
    ''' <summary>
    ''' Twelve columns in the same order as ColNumber.GasName through ColNumber.PpmTWA.
    ''' </summary>
    Public Const CsvHeader2 As String = "Gas name,Formula,Factor,Short name,1st Alarm,2nd Alarm,STEL,TWA,1st Alarm,2nd Alarm,STEL,TWA"
    Public Const GX6000PNO10eV As String = "05606"
    Public Const GX6000PNO11eV As String = "05861"


#End Region

#Region "File Management"
    Public Const COMMON_FILE_NAME = "GX6000PID"
    Public Const INITIAL_FILE_NAME As String = COMMON_FILE_NAME & ".ini" ''Initial settings file name
#End Region

#Region "Crypt "
    Public cryptPassword As String = "<CRYPT_PASSWORD>"
#End Region
    Public Function OpenCommLog() As Boolean
        Try
            ' Each step runs only while its field is Nothing, so repeated calls reuse the open
            ' stream. FileMode.Append creates the file if it is missing and writes at its end.
            If fsCommLog Is Nothing Then fsCommLog = New FileStream(logFName, FileMode.Append)
            If writerCommLog Is Nothing Then writerCommLog = New StreamWriter(fsCommLog, System.Text.Encoding.Default)
        Catch excp As Exception
            MessageBox.Show(excp.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Both fields are cleared after a failure so that the next call tries to open the file
            ' again.
            writerCommLog = Nothing
            fsCommLog = Nothing
            Return False
        End Try
        Return True
    End Function
    Public Function CloseCommLog() As Boolean
        Try
            ' Closing the StreamWriter also closes the FileStream beneath it. If no log is open,
            ' the call throws, the error is shown, and the function returns False.
            writerCommLog.Close()
            writerCommLog = Nothing
            fsCommLog = Nothing
        Catch excp As Exception
            MessageBox.Show(excp.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    Public Function WriteCommLog(ByVal str As String, ByVal dirRecv As Boolean) As Boolean
        Dim line As String
        ' Logging is skipped outside the development environment, and the call still reports
        ' success.
        If g_DevEnv = False Then Return True
        ' A failed open has already shown its error in OpenCommLog, and this call still returns
        ' True.
        If OpenCommLog() = False Then Return True

        ' Each line is a millisecond timestamp, then " < " for received or " > " for sent, then
        ' the frame. Lines stay buffered in the writer until it flushes or CloseCommLog closes it.
        line = Format(Now, "yyyy/MM/dd HH:mm:ss.fff")
        If dirRecv Then
            line &= " < "
        Else
            line &= " > "
        End If
        line &= modCommon.DispCtrlCode(str)
        Try
            writerCommLog.WriteLine(line)
        Catch excp As Exception
            MessageBox.Show(excp.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

#Region "csv parser"
    ''' <summary>
    ''' Splits one CSV line, honouring double quotes and doubled "" inside them. For example,
    ''' x,"1,2",y gives {"x", "1,2", "y"}, and a trailing comma adds a final empty field, after a
    ''' quoted field too. An empty input gives one empty field.
    ''' </summary>
    Public Function SplitCsv(ByVal str As String) As String()
        Dim field As String
        Dim lPoint As Integer
        Dim s As String
        Dim counter As Integer
        Dim ret() As String

        ' Starts as a zero-length array, so ret.Length is the next free index and each field grows
        ' the array by one.
        ReDim ret(-1)
        s = str
        Do
            If s <> "" AndAlso s.Chars(0) = """"c Then
                s = s.Substring(1)
                ' The search starts at lPoint + 2, which steps over a doubled "" as a pair. The
                ' first lone quote ends the field: for a""b",c the quote at 1 is doubled, the next
                ' search starts at 3, and the quote at 4 closes the field a"b.
                lPoint = -2
                Do
                    lPoint = s.IndexOf(""""c, lPoint + 2)
                    ' A quote that is never closed returns only the fields gathered so far.
                    If lPoint < 0 Then Return ret
                    If lPoint + 1 >= s.Length OrElse s.Chars(lPoint + 1) <> """"c Then Exit Do
                Loop
                field = s.Substring(0, lPoint)
                counter = ret.Length
                ReDim Preserve ret(counter)
                ret(counter) = field.Replace("""""", """")
                s = s.Substring(lPoint + 1)
                If s = "" Then Exit Do
                ' Text after a closing quote that is not a comma ends the split. "ab"c,d gives
                ' only {"ab"}.
                If s.Chars(0) <> ","c Then Exit Do
                s = s.Substring(1)
            Else
                lPoint = s.IndexOf(",")
                If lPoint < 0 Then
                    counter = ret.Length
                    ReDim Preserve ret(counter)
                    ret(counter) = s
                    Exit Do
                Else
                    field = s.Substring(0, lPoint)
                    counter = ret.Length
                    ReDim Preserve ret(counter)
                    ret(counter) = field
                    ' The comma was the last character, so a final empty field is added. For
                    ' example, a,b, gives {"a", "b", ""}.
                    If s.Length <= lPoint + 1 Then
                        counter = ret.Length
                        ReDim Preserve ret(counter)
                        ret(counter) = ""
                        Exit Do
                    End If
                    s = s.Substring(lPoint + 1)
                End If
            End If
        Loop
        Return ret
    End Function

#End Region

#Region " Application included Common "
    ''' <summary>
    ''' For "10.6 eV" the command is returned as it is. For "10.0 eV" the two-letter prefix LC, LE,
    ''' LI, LN, LS, LV, LR or LU becomes L1 through L8, so LCxyz gives L1xyz. Any other g_eV value
    ''' maps the same prefixes to 11 through 18, giving 11xyz. An unrecognized prefix shows a
    ''' message and returns "".
    ''' </summary>
    Friend Function CMDeV(ByVal cmd As String) As String
        CMDeV = ""
        If g_eV = "10.6 eV" Then
            CMDeV = cmd
        ElseIf g_eV = "10.0 eV" Then
            Select Case Mid(cmd, 1, 2)
                Case "LC"
                    CMDeV = "L1" + Mid(cmd, 3)
                Case "LE"
                    CMDeV = "L2" + Mid(cmd, 3)
                Case "LI"
                    CMDeV = "L3" + Mid(cmd, 3)
                Case "LN"
                    CMDeV = "L4" + Mid(cmd, 3)
                Case "LS"
                    CMDeV = "L5" + Mid(cmd, 3)
                Case "LV"
                    CMDeV = "L6" + Mid(cmd, 3)
                Case "LR"
                    CMDeV = "L7" + Mid(cmd, 3)
                Case "LU"
                    CMDeV = "L8" + Mid(cmd, 3)
                Case Else
                    MsgBox("er")
            End Select
        Else
            Select Case Mid(cmd, 1, 2)
                Case "LC"
                    CMDeV = "11" + Mid(cmd, 3)
                Case "LE"
                    CMDeV = "12" + Mid(cmd, 3)
                Case "LI"
                    CMDeV = "13" + Mid(cmd, 3)
                Case "LN"
                    CMDeV = "14" + Mid(cmd, 3)
                Case "LS"
                    CMDeV = "15" + Mid(cmd, 3)
                Case "LV"
                    CMDeV = "16" + Mid(cmd, 3)
                Case "LR"
                    CMDeV = "17" + Mid(cmd, 3)
                Case "LU"
                    CMDeV = "18" + Mid(cmd, 3)
                Case Else
                    MsgBox("er")
            End Select
        End If
        Return CMDeV
    End Function
#End Region
End Module
