Imports System.IO
Imports GX6000PID

''' <summary>The rules the list jobs rest on: value checks, CSV parsing and the list file readers.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Holds twelve column names: gas name, formula, factor and short name, then two groups of four
    ''' alarm columns.
    ''' </summary>
    Const Header As String = "Gas name,Formula,Factor,Short name,1st Alarm,2nd Alarm,STEL,TWA,1st Alarm,2nd Alarm,STEL,TWA"

    ''' <summary>
    ''' CheckCellValue rewrites value when it corrects it, so 60000 comes back as 50000; a refusal
    ''' is returned as False.
    ''' </summary>
    Private Shared Function Checked(ByVal f As frmMain, ByVal col As ColNumber, ByVal value As Object) As Object
        If Not f.CheckCellValue(col, value) Then Return False
        Return CStr(value)
    End Function

    <Fact>
    Public Sub CheckCellValueLimitsFollowTheLamp()
        Dim f As frmMain = Ui.StartMain()
        ' At the start lamp (10.6 eV), ppb alarms stop at 50000, ppm values keep one decimal, the
        ' second alarm stops at 6000, and an empty cell becomes a dash.
        Assert.Equal("50000", Checked(f, ColNumber.PpbAlarm1, "60000"))
        Assert.Equal("12.3", Checked(f, ColNumber.PpmAlarm1, "12.34"))
        Assert.Equal("6000", Checked(f, ColNumber.PpmAlarm2, "7000"))
        Assert.Equal(False, Checked(f, ColNumber.PpmSTEL, "abc"))
        Assert.Equal("-", Checked(f, ColNumber.PpmTWA, ""))
        ' At 10.0 eV there are no ppb values, ppm values keep two decimals and the second alarm
        ' stops at 100.0; at 11.7 eV it stops at 1000.
        g_eV = "10.0 eV"
        Assert.Equal("-", Checked(f, ColNumber.PpbAlarm1, "100"))
        Assert.Equal("5.00", Checked(f, ColNumber.PpmAlarm1, "5"))
        Assert.Equal("100.0", Checked(f, ColNumber.PpmAlarm2, "150"))
        g_eV = "11.7 eV"
        Assert.Equal("100.0", Checked(f, ColNumber.PpmAlarm1, "100"))
        Assert.Equal("1000", Checked(f, ColNumber.PpmAlarm2, "1500"))
    End Sub

    <Fact>
    Public Sub CheckCellValueNamesFactorsAndShortNames()
        Dim f As frmMain = Ui.StartMain()
        ' Names are capitalised; an empty name, a non-ASCII formula, and factors of 0 and 655.31
        ' are refused.
        Assert.Equal("Benzene", Checked(f, ColNumber.GasName, "benzene"))
        Assert.Equal(False, Checked(f, ColNumber.GasName, ""))
        Assert.Equal(False, Checked(f, ColNumber.Formula, "C6H6" & ChrW(&HE9)))
        Assert.Equal(False, Checked(f, ColNumber.Factor, "0"))
        Assert.Equal(False, Checked(f, ColNumber.Factor, "655.31"))
        Assert.Equal("VOC", Checked(f, ColNumber.ShortName, " "))
        Assert.Equal("ABC", Checked(f, ColNumber.ShortName, "abc"))
    End Sub

    <Fact>
    Public Sub SplitCsvHonoursQuotes()
        ' A quoted comma stays in its field, a doubled quote becomes one, a trailing comma adds an
        ' empty field, and an unclosed quoted field is dropped.
        Assert.Equal({"x", "1,2", "y"}, SplitCsv("x,""1,2"",y"))
        Assert.Equal({"a""b", "c"}, SplitCsv("""a""""b"",c"))
        Assert.Equal({"a", ""}, SplitCsv("a,"))
        Assert.Equal({"a", "b", ""}, SplitCsv("a,""b"","))
        Assert.Equal({"a"}, SplitCsv("a,""b"))
    End Sub

    <Fact>
    Public Sub CsvKeepsANameWithACommaAndSkipsLinesOfTheWrongFieldCount()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        ' Saving quotes the name that holds a comma. The appended line has only 11 fields and is
        ' skipped, leaving six gases besides the new-row line.
        f.gridGasTable.Rows(0).Cells(ColNumber.GasName).Value = "Acetic acid, glacial"
        Ui.CallPrivate(f, "SaveCsvFile", "list.csv", g_SelectedPID, g_ListVersion)
        File.AppendAllText("list.csv", "Hexane,C6H14,4.5,HEX,5000,10000,-,-,400.0,1000,-" & vbCrLf)

        Ui.CallPrivate(f, "OpenDataFile", Path.GetFullPath("list.csv"))

        Assert.Equal(6, f.gridGasTable.Rows.Count - 1)
        Assert.Equal("Acetic acid, glacial", f.gridGasTable.Rows(0).Cells(ColNumber.GasName).Value)
    End Sub

    <Fact>
    Public Sub ReadersRefuseDamagedAndForeignFiles()
        Dim f As frmMain = Ui.StartMain()
        Dim ok As Boolean = True
        Try
            ' A wrong password counts as refused whether DecryptFile returns False or throws.
            ok = f.DecryptFile("PIDlist.pgl", "plain.tmp", "wrong password")
        Catch ex As Security.Cryptography.CryptographicException
            ok = False
        End Try
        Assert.False(ok)

        ' Three files are read: 41 zero bytes as a damaged list file, a CSV whose header has 14
        ' fields but whose line has 13, and a foreign layout.
        File.WriteAllBytes("bad.pgl", New Byte(40) {})
        File.WriteAllLines("list.csv", {Header & ",0,V1", "Hexane,C6H14,4.5,HEX,5000,10000,-,-,400.0,1000,-,-,0"})
        File.WriteAllLines("other.txt", {"Name;Value"})
        Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
        Ui.CallPrivate(f, "OpenDataFile", Path.GetFullPath("bad.pgl"))
        Ui.CallPrivate(f, "OpenDataFile", Path.GetFullPath("list.csv"))
        Ui.CallPrivate(f, "OpenDataFile", Path.GetFullPath("other.txt"))

        Assert.Equal(6, f.gridGasTable.Rows.Count)
        Assert.Equal(3, Ui.Messages.Count)
        Assert.Equal(GX6000PID.My.Resources.STRING_005, Ui.Messages(1))
        Assert.Equal(GX6000PID.My.Resources.STRING_006, Ui.Messages(2))
    End Sub

    <Fact>
    Public Sub ChecksumsMatchTheFrameAndRefuseDamage()
        Assert.Equal(&H7D, CalcSum("AB"))
        Dim body As String = Chr(2) & "00LS,ACK,2,003" & Chr(3)
        ' Hex drops a leading zero, so the sum is padded to the two digits the frame carries.
        Dim frame As String = body & Hex(CalcSum(body)).PadLeft(2, "0"c) & Chr(4)
        Assert.True(CheckSum(frame))
        Assert.Equal("2,003", GetCmdData(frame))
        ' Changed data no longer matches the sum, and a frame cut off after one sum digit is
        ' refused.
        Assert.False(CheckSum(frame.Replace("003", "004")))
        Assert.False(CheckSum(body & "0"))
    End Sub

    <Fact>
    Public Sub GasDialogKeyFiltersHold()
        Dim gas As New frmGas()
        Dim press = Function(box As TextBox, handler As String, key As Char) As KeyPressEventArgs
                        Dim e As New KeyPressEventArgs(key)
                        Ui.CallPrivate(gas, handler, box, e)
                        Return e
                    End Function
        ' The filters change or refuse keys through the event args: a lowercase short-name letter
        ' comes back upper-case, and a fourth letter is refused.
        Assert.Equal("A"c, press(gas.txtShortName, "txtShortName_KeyPress", "a"c).KeyChar)
        gas.txtShortName.Text = "ABC"
        Assert.True(press(gas.txtShortName, "txtShortName_KeyPress", "D"c).Handled)
        ' The factor box refuses letters. A lone "-" is cleared when a digit is typed, and with
        ' 12.34 in the box another digit is refused.
        Assert.True(press(gas.txtFactor, "txtFactor_KeyPress", "x"c).Handled)
        gas.txtFactor.Text = "-"
        Assert.False(press(gas.txtFactor, "txtFactor_KeyPress", "5"c).Handled)
        Assert.Equal("", gas.txtFactor.Text)
        gas.txtFactor.Text = "12.34"
        Assert.True(press(gas.txtFactor, "txtFactor_KeyPress", "5"c).Handled)
    End Sub
End Class
