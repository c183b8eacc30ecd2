''' <summary>
''' Edits one gas entry for frmMain. On load it fills twelve text boxes from frmMain.rowGasValues
''' or, when column 1 is empty, from defaults chosen by the g_eV string, and it enables name,
''' formula and factor only for SuperUser level or above. OK runs several checks against the boxes
''' and the rows of frmMain.gridGasTable, then writes the boxes back to rowGasValues and returns
''' DialogResult.OK. Key handlers limit what can be typed, and the "-" buttons set a box to the "-"
''' placeholder. Any text change sets m_edited, and OK copies it into g_edit_sts.
''' </summary>
Public Class frmGas
    ''' <summary>
    ''' Sizes both parallel arrays, so valid indices run 0 to 11.
    ''' </summary>
    Const itemCnt As Integer = 12
    Dim nums(itemCnt - 1) As Integer
    Dim txts(itemCnt - 1) As TextBox
    ''' <summary>
    ''' Setting Text while loading also raises TextChanged, so this flag is only meaningful after it
    ''' is cleared at the end of Load.
    ''' </summary>
    Dim m_edited As Boolean = False

#Region "Form Correspondence Level"
    Private Sub frmGas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Text box at index i reads and writes column i + 1 of frmMain.rowGasValues.
        nums(0) = 1
        nums(1) = 2
        nums(2) = 3
        nums(3) = 4
        nums(4) = 5
        nums(5) = 6
        nums(6) = 7
        nums(7) = 8
        nums(8) = 9
        nums(9) = 10
        nums(10) = 11
        nums(11) = 12
        txts(0) = txtGasName
        txts(1) = txtFormula
        txts(2) = txtFactor
        txts(3) = txtShortName
        txts(4) = txtPis001_1stAlm
        txts(5) = txtPis001_2ndAlm
        txts(6) = txtPis001_Stel
        txts(7) = txtPis001_Twa
        txts(8) = txtPis002_1stAlm
        txts(9) = txtPis002_2ndAlm
        txts(10) = txtPis002_Stel
        txts(11) = txtPis002_Twa

        ' An empty gas name in column 1 selects the defaults branch instead of loading the
        ' existing values.
        If frmMain.rowGasValues(nums(0)) <> "" Then
            Dim i As Integer
            For i = 0 To itemCnt - 1
                txts(i).Text = CStr(frmMain.rowGasValues(nums(i)))
            Next i
        Else
            'Bug #29511 Merge 6.4.2 Start
            'Fill it up with values depending on current 10.0 eV or 10.6 eV 
            If g_eV = "10.6 eV" Then
                ' Here boxes 4 and 5 get numbers and boxes 8 and 9 get "400.0" and "1000"; the
                ' other two branches fill 4 and 5 with "-" and differ only in boxes 8 and 9.
                txts(0).Text = ""
                txts(1).Text = ""
                txts(2).Text = ""
                txts(3).Text = "VOC"
                txts(4).Text = "5000"
                txts(5).Text = "10000"
                txts(6).Text = "-"
                txts(7).Text = "-"
                txts(8).Text = "400.0"
                txts(9).Text = "1000"
                txts(10).Text = "-"
                txts(11).Text = "-"
            ElseIf g_eV = "10.0 eV" Then
                txts(0).Text = ""
                txts(1).Text = ""
                txts(2).Text = ""
                txts(3).Text = "VOC"
                txts(4).Text = "-"
                txts(5).Text = "-"
                txts(6).Text = "-"
                txts(7).Text = "-"
                txts(8).Text = "5.00"
                txts(9).Text = "10.00"
                txts(10).Text = "-"
                txts(11).Text = "-"
            Else
                txts(0).Text = ""
                txts(1).Text = ""
                txts(2).Text = ""
                txts(3).Text = "VOC"
                txts(4).Text = "-"
                txts(5).Text = "-"
                txts(6).Text = "-"
                txts(7).Text = "-"
                txts(8).Text = "400"
                txts(9).Text = "1000"
                txts(10).Text = "-"
                txts(11).Text = "-"
            End If
            ''Bug #29511 Merge 6.4.2 End
        End If

        '' ADD Merge 6.6 20080714 START
        If nUserLevel >= UserLevel.SuperUser Then
            ' Name, formula and factor can be edited only by SuperUser.
            txtGasName.Enabled = True
            txtFormula.Enabled = True
            txtFactor.Enabled = True
        Else
            txtGasName.Enabled = False
            txtFormula.Enabled = False
            txtFactor.Enabled = False
        End If
        '' ADD Merge 6.6 20080714 END

        m_edited = False
    End Sub

    ''' <summary>
    ''' IDOK closes the dialog with OK only when every check passes; a failed check keeps it open.
    ''' </summary>
    Private Sub IDOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IDOK.Click
        Dim ii As Integer
        Dim allOK As Boolean = True
        ' The first value of a pair must not exceed the second, and the test runs only when both
        ' are numeric, so "-" skips it. For example, 10000 and 5000 fail. Because of ElseIf, the
        ' second pair is checked only when the first passes.
        If IsNumeric(txts(4).Text) AndAlso IsNumeric(txts(5).Text) AndAlso CType(txts(4).Text, Single) > CType(txts(5).Text, Single) Then
            txts(4).Focus()
            MessageBox.Show(My.Resources.STRING_022, My.Resources.STRING_003, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            allOK = False
        ElseIf IsNumeric(txts(8).Text) AndAlso IsNumeric(txts(9).Text) AndAlso CType(txts(8).Text, Single) > CType(txts(9).Text, Single) Then
            txts(8).Focus()
            MessageBox.Show(My.Resources.STRING_022, My.Resources.STRING_003, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            allOK = False
        End If

        ' The later checks still run after a failure above, so one click can show several
        ' warnings. Focus ends on the last failing box.
        For ii = 0 To itemCnt - 1
            ' Stops at the first box that CheckCellValue rejects. The message starts with the text
            ' of the control before that box in tab order.
            If Not frmMain.CheckCellValue(nums(ii), txts(ii).Text) Then
                txts(ii).Focus()
                MessageBox.Show(Me.GetNextControl(txts(ii), False).Text & " " & My.Resources.STRING_018, My.Resources.STRING_003, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                allOK = False
                Exit For
            End If
        Next

        'Bug #29512 Merge 6.4.2 Start
        For Each row As DataGridViewRow In frmMain.gridGasTable.Rows
            ' The row being edited is skipped so it can keep its own name.
            If row.Index <> frmMain.editRowIndex And txtGasName.Text = row.Cells(ColNumber.GasName).Value Then
                txtGasName.Focus()
                MessageBox.Show(My.Resources.STRING_016, My.Resources.STRING_003, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                allOK = False
                Exit For
            End If
        Next
        'Bug #29512 Merge 6.4.2 End

        If allOK Then
            ' Writes columns 1 to 12 in the same order as nums. Column 13 is set to True on every
            ' accepted save.
            frmMain.rowGasValues(1) = txtGasName.Text
            frmMain.rowGasValues(2) = txtFormula.Text
            frmMain.rowGasValues(3) = txtFactor.Text
            frmMain.rowGasValues(4) = txtShortName.Text
            frmMain.rowGasValues(5) = txtPis001_1stAlm.Text
            frmMain.rowGasValues(6) = txtPis001_2ndAlm.Text
            frmMain.rowGasValues(7) = txtPis001_Stel.Text
            frmMain.rowGasValues(8) = txtPis001_Twa.Text
            frmMain.rowGasValues(9) = txtPis002_1stAlm.Text
            frmMain.rowGasValues(10) = txtPis002_2ndAlm.Text
            frmMain.rowGasValues(11) = txtPis002_Stel.Text
            frmMain.rowGasValues(12) = txtPis002_Twa.Text
            frmMain.rowGasValues(13) = True

            ' The dialog closes only when DialogResult is set here, so any failed check above
            ' leaves it open.
            g_edit_sts = m_edited
            Me.DialogResult = DialogResult.OK
        End If

    End Sub
#End Region

#Region "Control Level"
    Private Sub btnPis001_1stAlm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPis001_1stAlm.Click, btnPis001_2ndAlm.Click, btnPis001_Stel.Click, btnPis001_Twa.Click, btnPis002_1stAlm.Click, btnPis002_2ndAlm.Click, btnPis002_Stel.Click, btnPis002_Twa.Click
        ' Each button writes "-" into its paired box, which also raises TextChanged and marks the
        ' form as edited.
        If sender.Equals(btnPis001_1stAlm) Then
            txtPis001_1stAlm.Text = "-"
        ElseIf sender.Equals(btnPis001_2ndAlm) Then
            txtPis001_2ndAlm.Text = "-"
        ElseIf sender.Equals(btnPis001_Stel) Then
            txtPis001_Stel.Text = "-"
        ElseIf sender.Equals(btnPis001_Twa) Then
            txtPis001_Twa.Text = "-"
        ElseIf sender.Equals(btnPis002_1stAlm) Then
            txtPis002_1stAlm.Text = "-"
        ElseIf sender.Equals(btnPis002_2ndAlm) Then
            txtPis002_2ndAlm.Text = "-"
        ElseIf sender.Equals(btnPis002_Stel) Then
            txtPis002_Stel.Text = "-"
        ElseIf sender.Equals(btnPis002_Twa) Then
            txtPis002_Twa.Text = "-"
        End If
    End Sub

    ''' <summary>
    ''' Fires for user typing and for text set in code alike, including the "-" buttons and the
    ''' stripping in txtFactor_KeyPress.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGasName.TextChanged, txtFormula.TextChanged, txtFactor.TextChanged, txtShortName.TextChanged, txtPis001_1stAlm.TextChanged, txtPis001_2ndAlm.TextChanged, txtPis001_Stel.TextChanged, txtPis001_Twa.TextChanged, txtPis002_1stAlm.TextChanged, txtPis002_2ndAlm.TextChanged, txtPis002_Stel.TextChanged, txtPis002_Twa.TextChanged
        m_edited = True
    End Sub
#End Region

#Region "Value Level"
    Private Sub txtShortName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtShortName.KeyPress
        Dim chr2 As Integer
        chr2 = Asc(e.KeyChar)
        ' A character is accepted only if CheckE2Chr returns True for it. It is then sent back
        ' unchanged as e.KeyChar.
        If CheckE2Chr(chr2, False, False) Then
            e.KeyChar = Chr(chr2)
            ' Length above 2 means three characters are already present, so a fourth key is
            ' refused unless it is backspace (8). For example, with "VOC" shown, typing another
            ' letter beeps.
            If Len(sender.text) > 2 And Asc(e.KeyChar) <> 8 Then
                e.KeyChar = ""
                e.Handled = True
                Beep()
            End If
        Else
            e.KeyChar = ""
            e.Handled = True
            Beep()
        End If
    End Sub

    Private Sub txtFactor_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFactor.KeyPress, txtPis001_1stAlm.KeyPress, txtPis001_2ndAlm.KeyPress, txtPis001_Stel.KeyPress, txtPis001_Twa.KeyPress, txtPis002_1stAlm.KeyPress, txtPis002_2ndAlm.KeyPress, txtPis002_Stel.KeyPress, txtPis002_Twa.KeyPress
        Dim ch2 As Integer
        ch2 = Asc(e.KeyChar)
        ' Allows only digits (48 to 57), the period (46) and backspace (8). Every other key is
        ' dropped with a beep.
        If ((ch2 < 48 Or ch2 > 57) And ch2 <> 46 And ch2 <> 8) Then
            e.KeyChar = ""
            e.Handled = True
            Beep()
        Else
            ' Length above 4 caps the box at five characters, so "400.0" is full and only
            ' backspace gets through.
            If Len(sender.text) > 4 And ch2 <> 8 Then
                e.KeyChar = ""
                e.Handled = True
                Beep()
            End If

            ' This runs for every allowed key, even one just refused for length. Any "-"
            ' placeholder is stripped, so typing a number replaces it.
            If InStr(sender.text, "-") Then
                sender.text = Replace(sender.text, "-", "")
            End If

        End If
    End Sub
#End Region

End Class
