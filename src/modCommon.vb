' Shared helpers for the serial protocol and for text input: control-code constants, the window
' title and edit state, and the g_eV setting that CMDeV reads. CalcSum produces the checksum that
' modIrDA.SendCommand appends to each frame. CheckSum verifies a frame by the same sum up to ETX,
' and GetCmdData strips fixed-size framing from a reply. DispCtrlCode turns control codes into
' readable tags for the communication log.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Module modCommon
#Region " Definition "
    Const C_SOH As Integer = &H1
    Const C_STX As Integer = &H2
    Const C_ETX As Integer = &H3
    Const C_EOT As Integer = &H4
    Const C_ENQ As Integer = &H5
    Const C_ACK As Integer = &H6
    Const C_DLE As Integer = &H10
    Const C_NAK As Integer = &H15
    Const C_SYN As Integer = &H16
    Const C_ETB As Integer = &H17
    Const C_CR As Integer = &HD
    Const C_SUB As Integer = &H1A

    Friend Const TITLE As String = "GX-6000 PID Gas List Editor"
    Friend TitleStr As String
    Friend g_edit_sts As Boolean = False
    ''' <summary>
    ''' Compared by CMDeV against the exact texts "10.6 eV" and "10.0 eV", so any other text selects
    ''' its third mapping.
    ''' </summary>
    Friend g_eV As String = "10.6 eV"
    Friend g_frombtn As New Button
#End Region

#Region " RS-232-C Communication "

    ''' <summary>
    ''' Subtracting every character code and keeping the low byte gives the two's complement of the
    ''' byte sum, so sum plus checksum is 0 modulo 256. For "AB", 65 + 66 = 131 and -131 And
    ''' &amp;HFF = 125 (&amp;H7D). The ByRef string is not modified.
    ''' </summary>
    Public Function CalcSum(ByRef strCmd As String) As Integer
        Dim lngSum, i As Integer

        lngSum = 0
        For i = 0 To strCmd.Length - 1
            lngSum = lngSum - Asc(strCmd.Chars(i))
        Next i
        lngSum = lngSum And &HFF
        CalcSum = lngSum
    End Function

    ''' <summary>
    ''' The sum includes every character up to and including the first ETX, as CalcSum does for
    ''' frames built by SendCommand. The frame needs ETX, two hex digits and at least one more
    ''' character after them, otherwise the result is False. A string without ETX also returns
    ''' False.
    ''' </summary>
    Public Function CheckSum(ByRef strCmd As String) As Boolean
        Dim lngSum, i As Integer

        CheckSum = False
        lngSum = 0
        For i = 0 To strCmd.Length - 1
            lngSum = lngSum - Asc(strCmd.Chars(i))
            If strCmd.Chars(i) = Chr(C_ETX) Then
                If i + 4 > strCmd.Length Then Exit For
                lngSum = lngSum And &HFF
                If lngSum = Val("&H" & strCmd.Substring(i + 1, 2)) Then CheckSum = True
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Drops 10 leading and 4 trailing characters. A 20-character reply gives Substring(10, 6), and
    ''' a reply of 14 characters or fewer gives "".
    ''' </summary>
    Public Function GetCmdData(ByRef strCmd As String) As String
        If strCmd.Length > 14 Then
            GetCmdData = strCmd.Substring(10, strCmd.Length - 14)
        Else
            GetCmdData = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the index of the first character outside the printable range &amp;H20 to &amp;H7E,
    ''' or -1 when there is none, including for an empty string.
    ''' </summary>
    Public Function InNonAsciiChar(ByVal str As String) As Integer
        Dim i As Integer
        Dim c As Char
        Dim result As Integer = -1

        If str.Length > 0 Then
            For i = 0 To str.Length - 1
                c = str.Chars(i)
                If Asc(c) < &H20 Or Asc(c) > &H7E Then
                    result = i
                    Exit For
                End If
            Next i
        End If
        Return result
    End Function


    Public Function IsAlphabet(ByVal c As Char) As Boolean
        Dim asciiCode As Integer
        ' Upper-casing first makes 'a' and 'A' both count as letters.
        asciiCode = Asc(c.ToString.ToUpper)
        If asciiCode < &H41 Or asciiCode > &H5A Then Return False
        Return True
    End Function

    '*********************************************************************************
    'Function Name:CheckE2Chr
    '
    '   [Name]  :CheckE2Chr
    '   [Input] :KeyCode   ... Pressed key code.
    '           :OnlyDisplay... Accept lower case letters and symbols as they are.
    '           :Quotes    ... If this parameter is false then (') is not accepted.
    '   [Output]:Return value ... If the KeyCode is acceptable then return true.
    '                             If the KeyCode is inacceptable then return false.
    '            KeyCode value... Convert KeyCode
    '   [Description]Check characters that can be defined as unit data.
    '       Only ASCII 20h Hex - 7Eh Hex , 08h Hex(Back space) are acceptable.
    '       a - z convert to A - Z unless OnlyDisplay is true
    'Function End
    Friend Function CheckE2Chr(ByRef KeyCode As Integer, Optional ByVal OnlyDisplay As Boolean = False, _
               Optional ByVal Quotes As Boolean = True) As Boolean
        Dim AcceptKey As Boolean = False

        ' Space, '-', digits and upper case are accepted in both modes. Without OnlyDisplay every
        ' other symbol is rejected, so Quotes has no effect there. '{' (&H7B) and '}' (&H7D) are
        ' never accepted.
        If KeyCode >= &H20 And KeyCode <= &H7E Then
            If KeyCode = &H20 Then AcceptKey = True         ' SPACE
            If KeyCode = &H2D Then AcceptKey = True         ' -
            If KeyCode >= &H30 And KeyCode <= &H39 Then AcceptKey = True    ' 0-9
            If KeyCode >= &H41 And KeyCode <= &H5A Then AcceptKey = True    ' A-Z
            If OnlyDisplay = True Then
                If KeyCode >= &H61 And KeyCode <= &H7A Then
                    AcceptKey = True    ' a-z
                ElseIf KeyCode >= &H20 And KeyCode <= &H2F Then
                    If KeyCode <> &H27 Or Quotes = True Then AcceptKey = True   ' ''"!#$%&-,./
                ElseIf KeyCode >= &H3A And KeyCode <= &H40 Then
                    AcceptKey = True       ':;<=>?@
                ElseIf KeyCode >= &H5B And KeyCode <= &H60 Then
                    AcceptKey = True       '[\]^_`
                ElseIf KeyCode = &H7C Or KeyCode = &H7E Then
                    AcceptKey = True       '|~
                End If
            Else
                If KeyCode >= &H61 And KeyCode <= &H7A Then         ' a-z
                    ' KeyCode is ByRef, so the caller sees the converted value. For example, &H61
                    ' ('a') becomes &H41 ('A') and the function returns True.
                    KeyCode = KeyCode - &H20            ' a-z -> A-Z
                    AcceptKey = True
                End If
            End If
        Else
            If KeyCode = &H8 Then AcceptKey = True          'BS
        End If
        CheckE2Chr = AcceptKey
    End Function

    '*********************************************************************************
    '
    '   Function Name:DispCtrlCode
    '
    '   [Name]  :DispCtrlCode
    '   [Input] :pbyData   ... String that is converted.
    '   [Output]:Return value ...   Converted String.
    '   [Description]If input data contains control code , convert to Disp name.
    '
    '   Function End
    Public Function DispCtrlCode(ByVal pbyData As String) As String
        Dim OutStr As String = ""
        Dim OutCode As Char
        Dim i As Integer

        For i = 1 To Len(pbyData)
            OutCode = CChar(Mid(pbyData, i, 1))
            Select Case Asc(OutCode)
                ' Printable characters pass through unchanged. This case comes before the
                ' control-code cases but does not overlap them.
                Case &H20 To &H7E
                    OutStr = OutStr & OutCode
                Case C_SOH
                    OutStr = OutStr & "[SOH]"
                Case C_STX
                    OutStr = OutStr & "[STX]"
                Case C_ETX
                    OutStr = OutStr & "[ETX]"
                Case C_EOT
                    OutStr = OutStr & "[EOT]"
                Case C_ENQ
                    OutStr = OutStr & "[ENQ]"
                Case C_ACK
                    OutStr = OutStr & "[ACK]"
                Case C_DLE
                    OutStr = OutStr & "[DLE]"
                Case C_NAK
                    OutStr = OutStr & "[NAK]"
                Case C_SYN
                    OutStr = OutStr & "[SYN]"
                Case C_ETB
                    OutStr = OutStr & "[ETB]"
                Case C_CR
                    ' CR is emitted as a real carriage return, not as a tag.
                    OutStr = OutStr & vbCr
                Case C_SUB
                    OutStr = OutStr & "[SUB]"
                Case Else
                    ' Any other code becomes two hex digits. &H9 gives "09", and only the last two
                    ' digits are kept when Hex returns more.
                    OutStr = OutStr & Right("0" & Hex(Asc(Mid(pbyData, i, 1))), 2)
            End Select
        Next i
        Return OutStr
    End Function
#End Region


End Module
