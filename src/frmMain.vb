' Edits a gas list for one of three lamp energies held in g_eV ("10.6 eV", "10.0 eV", "11.7 eV").
' The gases live in gridGasTable and a chosen set of favourites in gridUsual, and the id in each
' row's Tag links the two grids to UsualDown, defSelId and g_SelectedPID. Lists come in through
' OpenDataFile, which hands them to OpenPglFile (decrypt, then parse), OpenCsvFile or
' OpenFreeCsvFile. They go out through SaveCsvFile, or through SavePglFile, which writes the CSV
' and then encrypts it. CheckValues normalises cells and keeps errCnt equal to the number of rows
' showing a warning, and device work runs in frmComm under the mode set in nCommFunc. Every list
' load must come before setUsual, which rebuilds the favourites from the UsualDown slots the load
' filled, and MakeCmdStrings must run before an upload.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Threading

Public Class frmMain

    ''' <summary>
    ''' Title suffixes: SuperUser shows asterisks, Seizo shows PNO, and any other level gets
    ''' PNO_USER_EN or PNO_USER_JP depending on the STRING_000 resource.
    ''' </summary>
    Const PNO_USER_JP As String = "07146"
    Const PNO_USER_EN As String = "07147"

    Const PNO As String = "07146"

    ''' <summary>
    ''' Limits used by CheckCellValue. A ppb alarm (10.6 eV only) is capped at PpbFs. A ppm alarm at
    ''' or below the energy's border keeps decimals; above the border it is rounded and capped. The
    ''' pairs are 600 and 6000 for 10.6 eV, 10 and 100 for 10.0 eV, and 100 and 1000 for 11.7 eV.
    ''' </summary>
    Const PpbFs As Long = 50000
    Const PpmFs As Long = 6000
    Const PpmFs10 As Long = 100
    Const PpmFs11 As Long = 1000
    Const ppmRangeBorder As Long = 600
    Const ppmRangeBorder10 As Long = 10
    Const ppmRangeBorder11 As Long = 100

    ''' <summary>
    ''' Right splitter distance captured at load. cntnRight_SplitterMoved restores it, and
    ''' chkEditUsual_CheckedChanged sizes the favourites panel against it.
    ''' </summary>
    Dim PANEL_WIDTH As Integer
    Dim com_port As String
    ''' <summary>
    ''' Next row id handed out by AddGridRow. The list readers reset it to 1, so ids follow the
    ''' order in which gas lines are read, and the later name sort moves rows without changing their
    ''' ids.
    ''' </summary>
    Dim seqId As Long = 1
    ''' <summary>
    ''' Id of the default gas row. gridRowFormatting paints that row, SetDefSel moves the mark, and
    ''' OpenFreeCsvFile starts it at -1.
    ''' </summary>
    Dim defSelId As Long
    Dim m_settingChkAll As Boolean = False

    Const ISOBUTYLENE As String = "Isobutylene"
    ''' <summary>
    ''' Shared with the gas edit dialog. The double-click handler fills rowGasValues from row
    ''' editRowIndex, one entry per column up to ColNumber.Upload, before frmGas.ShowDialog, and
    ''' after OK writes the array back into the row.
    ''' </summary>
    Public editRowIndex As Integer
    Public rowGasValues(ColNumber.Upload) As Object

    ''' <summary>
    ''' True when any selected favourite is Isobutylene; EnableControls then disables Remove, so
    ''' that gas stays a favourite.
    ''' </summary>
    Private Function IsIncludeIsobutylene(ByRef rows As DataGridViewSelectedRowCollection) As Boolean
        For Each row As DataGridViewRow In rows
            If row.Cells(ColNumber.GasName).Value = ISOBUTYLENE Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Used to disable Up when the first favourite is selected, since btnUp_Click starts at the
    ''' second row.
    ''' </summary>
    Private Function IsIncludeTop(ByRef gdv As DataGridView) As Boolean
        For Each row As DataGridViewRow In gdv.SelectedRows
            If row.Index = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Used to disable Down when the last favourite is selected, since btnDown_Click starts one row
    ''' above the end.
    ''' </summary>
    Private Function IsIncludeBottom(ByRef gdv As DataGridView) As Boolean
        For Each row As DataGridViewRow In gdv.SelectedRows
            If row.Index = gdv.Rows.Count - 1 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Appends a gas row with factor 1, short name VOC, Upload checked and the alarm defaults of
    ''' the current g_eV, and gives it the next id. If g_eV matches none of the three cases, the
    ''' alarm cells stay empty. Rows.Add raises RowsAdded, which blanks the Status icon and
    ''' refreshes the buttons before these defaults are written.
    ''' </summary>
    Private Function AddGridRow() As DataGridViewRow
        ' Turns off any On Error handler, so an error here goes to the caller.
        On Error GoTo 0

        Dim index As Integer
        Dim row As DataGridViewRow

        index = gridGasTable.Rows.Add()
        row = gridGasTable.Rows(index)
        row.Cells(ColNumber.Factor).Value = 1
        row.Cells(ColNumber.ShortName).Value = "VOC"
        row.Cells(ColNumber.Upload).Value = True
        Select Case g_eV
            Case "10.6 eV"
                InitAlarmValue(row)
            Case "10.0 eV"
                InitAlarmValue_10eV(row)
            Case "11.7 eV"
                InitAlarmValue_11eV(row)
        End Select

        ' valid starts True, so a later failing CheckValues counts the row once in errCnt. num
        ' stays 0 until MakeCmdStrings numbers the row for upload.
        Dim tag As New stTag()
        tag.id = seqId
        tag.valid = True
        tag.num = 0
        row.Tag = tag
        seqId += 1

        Return row
    End Function

 
    ''' <summary>
    ''' Recomputes the button states from both grids; every row change and every selection change
    ''' calls it.
    ''' </summary>
    Private Sub EnableControls()
        Dim sw As Boolean

        ' A single row may be the SuperUser's new-row line, which IsEmptyRow reports as empty.
        ' Upload and Export therefore stay off until a real gas exists.
        If gridGasTable.Rows.Count = 0 Then
            sw = False
        ElseIf gridGasTable.Rows.Count = 1 Then
            sw = Not IsEmptyRow(gridGasTable.Rows(0))
        Else
            sw = True
        End If
        btnUpload.Enabled = sw
        btnExport.Enabled = sw
    
        ' Add is allowed only if the whole selection fits: with maxUsualCnt - 1 favourites already
        ' present, selecting two rows disables it. The count includes selected rows that are
        ' already favourites, which btnAdd_Click would skip.
        If gridGasTable.SelectedRows.Count = 0 Then
            sw = False
        ElseIf gridGasTable.SelectedRows.Count + gridUsual.Rows.Count > maxUsualCnt Then
            sw = False
        Else
            sw = True
        End If
        btnAdd.Enabled = sw

        ' Remove, Up and Down need a selected favourite. Up and Down are also blocked at the list
        ' edges, so the move loops never step past them.
        If gridUsual.SelectedRows.Count = 0 Then
            btnRemove.Enabled = False
            btnUp.Enabled = False
            btnDown.Enabled = False
        Else
            btnRemove.Enabled = Not IsIncludeIsobutylene(gridUsual.SelectedRows)
            btnUp.Enabled = Not IsIncludeTop(gridUsual)
            btnDown.Enabled = Not IsIncludeBottom(gridUsual)
        End If

    End Sub

    ''' <summary>
    ''' Seizo closes without a prompt. Every other level goes through Caution, and choosing Cancel
    ''' there keeps the form open.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Dim cancel As Boolean

        If nUserLevel = UserLevel.Seizo Then Return

        cancel = False
        Caution(cancel)
        If cancel Then
            e.Cancel = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Asks whether to save the list for the current energy. Cancel sets cancel and No discards the
    ''' changes. Yes writes to the start-folder file that frmMain_Load and btneVselect_Click read
    ''' back: plain CSV (PIDlist.csv, PIDlistX.csv or PIDlistU.csv) for SuperUser, and an encrypted
    ''' PIDlist.pgl, .pxl or .pul for other levels.
    ''' </summary>
    Private Sub Caution(ByRef cancel As Boolean)
        Dim ans As MsgBoxResult

        ans = MsgBox(My.Resources.STRING_021 & "(" & g_eV & ")" _
                     & My.Resources.STRING_031, MsgBoxStyle.YesNoCancel)
        If ans = MsgBoxResult.Cancel Then
            cancel = True
        Else
            cancel = False
            If ans = MsgBoxResult.Yes Then
                If nUserLevel >= UserLevel.SuperUser Then
                    Select Case g_eV
                        Case "10.6 eV"
                            SaveCsvFile(g_startPath & "\PIDlist.csv", g_SelectedPID, g_ListVersion)
                        Case "10.0 eV"
                            SaveCsvFile(g_startPath & "\PIDlistX.csv", g_SelectedPID, g_ListVersion)
                        Case "11.7 eV"
                            SaveCsvFile(g_startPath & "\PIDlistU.csv", g_SelectedPID, g_ListVersion)
                    End Select
                Else
                    Select Case g_eV
                        Case "10.6 eV"
                            SavePglFile(g_startPath & "\PIDlist.pgl")
                        Case "10.0 eV"
                            SavePglFile(g_startPath & "\PIDlist.pxl")
                        Case "11.7 eV"
                            SavePglFile(g_startPath & "\PIDlist.pul")
                    End Select
                End If
            End If
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim param As String
        Dim path As String

        ' The working lists live in the current directory, while the default lists PIDlistDef.*
        ' are read from Application.StartupPath.
        g_startPath = My.Computer.FileSystem.CurrentDirectory

        nUserLevel = UserLevel.Normal

        ' The first argument is the program path, which matches no switch. Switches apply in
        ' order, so the last level switch wins: "/RK /USER" ends at Normal.
        For Each param In Environment.GetCommandLineArgs()
            Select Case param.ToUpper
                Case "/DE"
                    g_DevEnv = True
                Case "/RK"
                    nUserLevel = UserLevel.SuperUser
                Case "/SEIZO"
                    nUserLevel = UserLevel.Seizo
                Case "/USER"
                    nUserLevel = UserLevel.Normal
                Case Else
            End Select
        Next

        ' A level at or above SuperUser may edit the table, add and delete rows and change the
        ' version text. Seizo hides the file and download buttons and locks the table. Any other
        ' level may pick favourites and uploads but cannot add or delete rows.
        If nUserLevel >= UserLevel.SuperUser Then
            cntnRight.Panel1.Enabled = True
            gridGasTable.AllowUserToAddRows = True
            gridGasTable.AllowUserToDeleteRows = True
            txtDataVersion.ReadOnly = False
            TitleStr = TITLE & " (Pno.*****)"
        ElseIf nUserLevel >= UserLevel.Seizo Then
            btnExport.Visible = False
            btnImport.Visible = False
            btnDownload.Visible = False
            cntnRight.Panel1.Enabled = False
            gridGasTable.AllowUserToAddRows = False
            gridGasTable.AllowUserToDeleteRows = False
            chkAll.Enabled = False
            txtDataVersion.ReadOnly = True
            ContextMenuStrip1.Items.Clear()
            ' Mono opens an empty menu (and raises Opened for it), so the grid gets none.
            gridGasTable.ContextMenuStrip = Nothing
            TitleStr = TITLE & " (Pno." & PNO & ")"
        Else
            cntnRight.Panel1.Enabled = True
            gridGasTable.AllowUserToAddRows = False
            gridGasTable.AllowUserToDeleteRows = False
            txtDataVersion.ReadOnly = True
            If My.Resources.STRING_000 = "EN" Then
                TitleStr = TITLE & " (Pno." & PNO_USER_EN & ")"
            Else
                TitleStr = TITLE & " (Pno." & PNO_USER_JP & ")"
            End If
        End If

        Me.Text = TitleStr

        ' The left container is pushed to full width, which hides the favourites grid until
        ' chkEditUsual is checked.
        PANEL_WIDTH = cntnRight.SplitterDistance
        cntnLeft.SplitterDistance = cntnLeft.Width

        Call Init()

        ' The favourites grid copies every column except Upload. btnAdd_Click copies cells by
        ' index up to this grid's column count, which lines up only while Upload is the gas
        ' table's last column.
        gridUsual.Columns.Clear()
        For Each col As DataGridViewColumn In gridGasTable.Columns
            If col.Index <> ColNumber.Upload Then
                gridUsual.Columns.Add(col.Clone())
            End If
        Next

        ' The flash-erase button appears only with /DE.
        If g_DevEnv Then
            btnEraseFlash.Visible = True
        Else
            btnEraseFlash.Visible = False
        End If

        ' SuperUser prefers the editable CSV in the start folder and falls back to the encrypted
        ' default. Seizo always reads the default. Other users get a copy of the default in the
        ' start folder on first run, and later saves go to that copy.
        If nUserLevel >= UserLevel.SuperUser Then
            path = g_startPath & "\PIDlist.csv"
            If Not IO.File.Exists(path) Then
                path = Application.StartupPath & "\PIDlistDef.pgl"
            End If
        Else
            If nUserLevel = UserLevel.Seizo Then
                path = Application.StartupPath & "\PIDlistDef.pgl"
            Else
                path = g_startPath & "\PIDlist.pgl"
                If Not IO.File.Exists(path) Then
                    IO.File.Copy(Application.StartupPath & "\PIDlistDef.pgl", path)
                End If
            End If
        End If

        ' Must come before setUsual, because the load fills UsualDown and setUsual rebuilds the
        ' favourites from it.
        OpenDataFile(path)
        txtDataVersion.Text = g_ListVersion

        setUsual()

        EnableControls()

        ' Marks btnPGL as the highlighted energy button; btneVselect_Click clears this button's
        ' colour when another energy is chosen.
        g_frombtn = btnPGL
    End Sub

    ''' <summary>
    ''' Loads a list file chosen by the user, optionally keeping the current values of gases that
    ''' appear in both lists.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim OFD As OpenFileDialog
        Dim i As Integer, j As Integer, k As Integer
        Dim ans As MsgBoxResult
        Dim grid As DataGridView

        Try
            OFD = New OpenFileDialog()

            ' SuperUser may also open CSV files, and the dialog starts on the CSV filter.
            If nUserLevel >= UserLevel.SuperUser Then
                Select Case g_eV
                    Case "10.6 eV"
                        OFD.Filter = "10.6 eV PID Gas List Files (*.pgl)|*.pgl|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                    Case "10.0 eV"
                        OFD.Filter = "10.0 eV PID Gas List Files (*.pxl)|*.pxl|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                    Case "11.7 eV"
                        OFD.Filter = "11.7 eV PID Gas List Files (*.pul)|*.pul|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                End Select
                OFD.FilterIndex = 2

            Else
                Select Case g_eV
                    Case "10.6 eV"
                        OFD.Filter = "10.6 eV PID Gas List Files (*.pgl)|*.pgl|All Files (*.*)|*.*"
                    Case "10.0 eV"
                        OFD.Filter = "10.0 eV PID Gas List Files (*.pxl)|*.pxl|All Files (*.*)|*.*"
                    Case "11.7 eV"
                        OFD.Filter = "11.7 eV PID Gas List Files (*.pul)|*.pul|All Files (*.*)|*.*"
                End Select
                OFD.FilterIndex = 1
            End If

            If OFD.ShowDialog() = DialogResult.OK Then
                ' Seizo never merges. For other levels, Yes keeps the current values, No takes the
                ' file as it is, and Cancel stops before anything is cleared.
                If nUserLevel = UserLevel.Seizo Then
                    ans = MsgBoxResult.No
                Else
                    ans = MsgBox(My.Resources.STRING_023, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                    If ans = MsgBoxResult.Cancel Then Exit Sub
                End If

                ' Cleared before loading, so the default gas comes from the file's header or,
                ' failing that, from Isobutylene.
                g_SelectedPID = 0
                gridUsual.Rows.Clear()

                ' Scratch copy of every cell of the current table, made before OpenDataFile
                ' replaces the rows.
                grid = New DataGridView()
                If ans = MsgBoxResult.Yes Then
                    grid.RowCount = gridGasTable.RowCount
                    grid.ColumnCount = gridGasTable.ColumnCount

                    For i = 0 To gridGasTable.RowCount - 1
                        For j = 0 To gridGasTable.ColumnCount - 1
                            grid(j, i).Value = gridGasTable(j, i).Value
                        Next
                    Next
                End If

                OpenDataFile(OFD.FileName)

                ' For each old row, the first new row with the same gas name receives the old
                ' cells from ShortName to the last column. Example: Benzene at old index 3 and new
                ' index 5 gets row 3's values in row 5. Gases found in only one list keep what was
                ' read. Row tags are not copied, so ids come from the new file.
                If ans = MsgBoxResult.Yes Then
                    For i = 0 To grid.RowCount - 1
                        For j = 0 To gridGasTable.RowCount - 1
                            If gridGasTable(ColNumber.GasName, j).Value = grid(ColNumber.GasName, i).Value Then
                                For k = ColNumber.ShortName To grid.ColumnCount - 1
                                    gridGasTable(k, j).Value = grid(k, i).Value
                                Next
                                Exit For
                            End If
                        Next
                    Next

                    ' A merged table no longer matches its file, so the title carries the edited
                    ' mark (STRING_024); a plain load is shown unmarked.
                    g_edit_sts = True
                    Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & OFD.FileName & " "
                Else
                    g_edit_sts = False
                    Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & OFD.FileName & " "
                End If
                setUsual()
                EnableControls()
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the table. SuperUser picks the format by file extension; other levels always get the
    ''' encrypted format.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim SFD As SaveFileDialog

        Try
            SFD = New SaveFileDialog()

            If nUserLevel >= UserLevel.SuperUser Then
                Select Case g_eV
                    Case "10.6 eV"
                        SFD.Filter = "10.6 eV PID Gas List Files (*.pgl)|*.pgl|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                    Case "10.0 eV"
                        SFD.Filter = "10.0 eV PID Gas List Files (*.pxl)|*.pxl|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                    Case "11.7 eV"
                        SFD.Filter = "11.7 eV PID Gas List Files (*.pul)|*.pul|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
                End Select
                SFD.FilterIndex = 2
                ' The list version is offered as the file name.
                SFD.FileName = g_ListVersion

                If SFD.ShowDialog() = DialogResult.OK Then

                    ' Only the last four characters decide the format: "list.pxl" is written
                    ' encrypted even when g_eV is 10.6 eV, and "list.txt" is written as CSV.
                    If SFD.FileName.Substring(SFD.FileName.Length - 4).ToUpper = ".PGL" _
                    Or SFD.FileName.Substring(SFD.FileName.Length - 4).ToUpper = ".PXL" _
                    Or SFD.FileName.Substring(SFD.FileName.Length - 4).ToUpper = ".PUL" Then
                        SavePglFile(SFD.FileName)
                    Else
                        SaveCsvFile(SFD.FileName, g_SelectedPID, g_ListVersion)
                    End If

                    ' The saved path goes into the title. btneVselect_Click compares the title
                    ' with the standard start-folder path to decide whether to ask about saving.
                    g_edit_sts = False
                    Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & SFD.FileName & " "
                End If
            Else
                Select Case g_eV
                    Case "10.6 eV"
                        SFD.Filter = "10.6 eV PID Gas List Files (*.pgl)|*.pgl|All Files (*.*)|*.*"
                    Case "10.0 eV"
                        SFD.Filter = "10.0 eV PID Gas List Files (*.pxl)|*.pxl|All Files (*.*)|*.*"
                    Case "11.7 eV"
                        SFD.Filter = "11.7 eV PID Gas List Files (*.pul)|*.pul|All Files (*.*)|*.*"
                End Select
                SFD.FilterIndex = 1

                If SFD.ShowDialog() = DialogResult.OK Then

                    SavePglFile(SFD.FileName)
                    g_edit_sts = False
                    Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & SFD.FileName & " "
                End If
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the CSV to tmp.tmp in the current directory, encrypts it into fname and deletes
    ''' tmp.tmp on every path. When encryption fails or throws, the partly written destination is
    ''' deleted and a message is shown.
    ''' </summary>
    Private Sub SavePglFile(ByVal fname As String)
        Dim ret As Boolean

        ret = SaveCsvFile("tmp.tmp", g_SelectedPID, g_ListVersion)
        If ret Then
            Try
                ret = EncryptFile("tmp.tmp", fname, cryptPassword)
                If Not ret Then
                    FileIO.FileSystem.DeleteFile(fname)
                    MessageBox.Show(My.Resources.STRING_020, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                FileIO.FileSystem.DeleteFile(fname)
                MessageBox.Show(ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                FileIO.FileSystem.DeleteFile("tmp.tmp")
            End Try
        Else
            FileIO.FileSystem.DeleteFile("tmp.tmp")
            MessageBox.Show(My.Resources.STRING_020, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
     End Sub

    ''' <summary>
    ''' Writes the header line, then one line per non-empty gas row in grid order. If anything
    ''' throws, it shows the error and returns False. This includes a cell holding Nothing, because
    ''' IndexOf is then called on Nothing.
    ''' </summary>
    Private Function SaveCsvFile(ByVal fname As String _
                              , ByVal SelectedPID As Integer _
                              , ByVal DataVersion As String) As Boolean
        Dim i As Integer
        Dim row As DataGridViewRow
        Dim writer As StreamWriter
        Dim ret As Boolean = False
        Dim field As String

        ' Thirteen fields per gas line: cells 1 to 12 and the favourite slot.
        Dim sGas(12) As String

        Try
            Dim fs As New FileStream(fname, FileMode.Create)
            ' Encoding.Default is the system ANSI code page; every reader in this form uses the
            ' same encoding.
            writer = New StreamWriter(fs, System.Text.Encoding.Default)

            ' Fields 13 and 14 of the header carry the default gas's 1-based row position (0 when
            ' there is none) and the list version that OpenDataFile reads back.
            writer.WriteLine(CsvHeader2 & "," & IIf(SelectedPID = 0, 0, FindGasTableItem(SelectedPID) + 1) & "," & DataVersion)
            For Each row In gridGasTable.Rows
                If IsEmptyRow(row) Then Continue For
                For i = 0 To 11
                    field = row.Cells(i + 1).Value
                    ' Only fields containing a comma are quoted, with inner quotes doubled: a,"b"
                    ' becomes "a,""b""". A field with quotes but no comma is written unchanged.
                    If field.IndexOf(",") >= 0 Then
                        field = field.Replace("""", """""")
                        field = """" & field & """"
                    End If
                    sGas(i) = field
                Next
                ' The stored value is the row's 1-based favourite slot, or 0 when it is none.
                sGas(12) = FindUsualItem(CType(row.Tag, stTag).id) + 1
                writer.WriteLine(String.Join(",", sGas))
            Next

            ' Reached only when every row was written; the Catch closes the writer on the failing
            ' path.
            writer.Close()
            ret = True

        Catch ex As Exception
            ret = False
            If writer IsNot Nothing Then writer.Close()
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace,  My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Reads a list file into the grid, choosing the parser from the file name and the first
    ''' non-comment line. Errors raised while reading, including those escaping OpenPglFile, end in
    ''' the error message of the Catch.
    ''' </summary>
    Private Sub OpenDataFile(ByVal fname As String)
        Dim StreamReader As StreamReader, line As Integer, value As String

        ' The title shows the file name unmarked; callers that need the edited mark set it
        ' afterwards.
        g_edit_sts = False
        Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & fname & " "

        Try
            StreamReader = New StreamReader(fname, System.Text.Encoding.Default)
            value = ""
            line = 0
            ' Skips leading comment lines that start with ";". An empty line makes value(0) throw,
            ' which ends in the error message.
            While Not StreamReader.EndOfStream
                value = StreamReader.ReadLine()
                line = line + 1
                If value(0) <> ";" Then Exit While
            End While

            ' .pgl or .pxl or .pul
            If InStr(fname.ToUpper, ".PGL") Or InStr(fname.ToUpper, ".PXL") Or InStr(fname.ToUpper, ".PUL") Then
                ' The name test finds the extension anywhere in the path. Such a file is decrypted
                ' and parsed by OpenPglFile, and the lines already read from the encrypted bytes
                ' are discarded.
                StreamReader.Close()
                OpenPglFile(fname)
                Exit Sub
            End If

            ' A line starting with CsvHeader2 marks a full list: its thirteenth field is the
            ' default gas's row position and its optional fourteenth is the version. A line equal
            ' to CsvHeader marks a four-field free CSV. Both formats are for SuperUser only.
            If InStr(value, CsvHeader2) = 1 Then

                If nUserLevel >= UserLevel.SuperUser Then
                    Dim list() As String = SplitCsv(value)
                    ' The string is converted to Integer here; a non-number throws into the Catch.
                    g_SelectedPID = list(12)
                    If list.Length = 14 Then
                        g_ListVersion = list(13)
                    Else
                        g_ListVersion = ""
                    End If
                    txtDataVersion.Text = g_ListVersion
                    OpenCsvFile(StreamReader, line)
                Else
                    MessageBox.Show(My.Resources.STRING_005)
                End If
            ElseIf value = CsvHeader Then
                If nUserLevel >= UserLevel.SuperUser Then
                    OpenFreeCsvFile(StreamReader, line)
                Else
                    MessageBox.Show(My.Resources.STRING_005)
                End If
            Else
                MessageBox.Show(My.Resources.STRING_006, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' OpenCsvFile has already closed the reader on the CSV paths; closing it again does
            ' nothing.
            If StreamReader IsNot Nothing Then StreamReader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' A row counts as empty when every cell other than Status and Upload converts to "" (CStr of
    ''' Nothing is ""). Any exception is swallowed, and the row is then reported as empty.
    ''' </summary>
    Private Function IsEmptyRow(ByRef row As DataGridViewRow) As Boolean
        Dim cell As DataGridViewCell

        Try
            For Each cell In row.Cells
                If cell.ColumnIndex = ColNumber.Status Then Continue For
                If cell.ColumnIndex = ColNumber.Upload Then Continue For
                If CStr(cell.Value) <> "" Then Return False
            Next
        Catch ex As Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Validates one cell and normalises value in place, returning False for an invalid value.
    ''' Columns not listed pass unchanged.
    ''' </summary>
    Public Function CheckCellValue(ByVal columnIndex As Integer _
                          , ByRef value As Object) As Boolean
        Dim lng As Long, cf As Boolean

        cf = True
        Select Case columnIndex
            Case ColNumber.GasName
                ' A gas name must be non-empty and contain nothing for which InNonAsciiChar
                ' reports a position. The formula gets the same character test but may be empty.
                If value = "" Then
                    cf = False
                ElseIf InNonAsciiChar(value) >= 0 Then
                    cf = False
                Else
                    ' Only the first character is upper-cased: "benzene" becomes "Benzene" and
                    ' "n-Hexane" becomes "N-Hexane".
                    Dim gas As String = value
                    If gas.Length = 1 Then
                        value = Char.ToUpper(gas.Chars(0))
                    Else
                        value = Char.ToUpper(gas.Chars(0)) & gas.Substring(1)
                    End If
                End If

            Case ColNumber.Formula
                If value = "" Then
                ElseIf InNonAsciiChar(value) >= 0 Then
                    cf = False
                End If

            ' The factor must be numeric, above zero and, once multiplied by 100 and rounded by
            ' CInt, at most 65530. MakeCmdStrings sends factor × 100 as a five-digit number.
            ' Example: 655.3 gives 65530 and passes, while 655.31 gives 65531 and fails.
            Case ColNumber.Factor
                If Not IsNumeric(value) Then
                    cf = False
                ElseIf CInt(CSng(value) * 100) > 65530 Then
                    cf = False
                ElseIf value <= 0 Then
                    cf = False
                End If

            ' A blank short name falls back to VOC, the same value AddGridRow sets.
            Case ColNumber.ShortName
                If Trim(value) = "" Then
                    value = "VOC"
                Else
                    value = CStr(value).ToUpper
                End If

            ' Ppb alarms count only at 10.6 eV; at the other energies they are forced to "-". "-"
            ' means disabled and a blank becomes "-". A number is converted to Long, rounding half
            ' to even, and capped: 60000 becomes 50000, and 12.6 becomes 13.
            Case ColNumber.PpbAlarm1, _
                 ColNumber.PpbAlarm2, _
                 ColNumber.PpbSTEL, _
                 ColNumber.PpbTWA
                If g_eV = "10.6 eV" Then
                    If CStr(value) = "-" Then
                        ' --> nop
                    ElseIf CStr(value) = "" Then
                        value = "-"
                    Else
                        If IsNumeric(value) Then
                            lng = value
                            If lng > PpbFs Then lng = PpbFs
                            value = lng
                        Else
                            cf = False
                        End If
                    End If
                Else
                    value = "-"
                End If

            ' Ppm alarms: "-" or a blank means disabled. The energy's border chooses between a
            ' decimal and a whole-number result, and Format plus Right keep at most five
            ' characters.
            Case ColNumber.PpmAlarm1, _
                 ColNumber.PpmAlarm2, _
                 ColNumber.PpmSTEL, _
                 ColNumber.PpmTWA
                If CStr(value) = "-" Then
                    ' --> nop
                ElseIf CStr(value) = "" Then
                    value = "-"
                Else
                    If IsNumeric(value) Then
                        If g_eV = "10.6 eV" Then
                            ' At or below 600 the value is rounded to one decimal through CInt:
                            ' 12.34 gives CInt(123.4) = 123, so "12.3". Above 600 it is converted
                            ' to Long and capped, so 7000 becomes 6000.
                            If CDbl(value) <= ppmRangeBorder Then
                                value = CInt(value * 10) / 10
                                value = Trim(Microsoft.VisualBasic.Right(Format(value, "0.0"), 5))
                            Else
                                lng = value
                                If lng > PpmFs Then lng = PpmFs
                                value = lng
                            End If
                        ElseIf g_eV = "10.0 eV" Then
                            ' 10.0 eV: at or below 10 two decimals are kept (3.456 gives
                            ' CInt(345.6) = 346, so "3.46"). Above 10 one decimal is kept and the
                            ' value is capped at 100, so 150 becomes "100.0".
                            If CDbl(value) <= ppmRangeBorder10 Then
                                value = CInt(value * 100) / 100
                                value = Trim(Microsoft.VisualBasic.Right(Format(value, "0.00"), 5))
                            Else
                                value = CInt(value * 10) / 10
                                If value > PpmFs10 Then
                                    value = PpmFs10
                                End If
                                value = Trim(Microsoft.VisualBasic.Right(Format(value, "0.0"), 5))
                            End If

                        Else
                            ' 11.7 eV: at or below 100 one decimal is kept, as at 10.6 eV. Above
                            ' 100 the value becomes a whole number capped at 1000.
                            If CDbl(value) <= ppmRangeBorder11 Then
                                value = CInt(value * 10) / 10
                                value = Trim(Microsoft.VisualBasic.Right(Format(value, "0.0"), 5))
                            Else
                                lng = value
                                If lng > PpmFs11 Then lng = PpmFs11
                                value = lng
                            End If
                        End If
                    Else
                        cf = False
                    End If
                End If

        End Select
        Return cf
    End Function

    ''' <summary>
    ''' Validates a row, writes the normalised values back into its cells and updates its warning
    ''' icon. An empty row returns emptyRes without touching its tag. Loading and editing pass True;
    ''' MakeCmdStrings passes False, so empty rows are never uploaded.
    ''' </summary>
    Public Function CheckValues(ByRef row As DataGridViewRow _
                                , Optional ByVal emptyRes As Boolean = True _
                                ) As Boolean
        If IsEmptyRow(row) Then Return emptyRes

        Dim cell As DataGridViewCell
        Dim tag As stTag
        Dim res As Boolean = True

        ' cell.Value is a property passed ByRef, so VB writes the normalised value back to the
        ' cell after each call. Every cell is checked, even after one has failed.
        For Each cell In row.Cells
            If Not CheckCellValue(cell.ColumnIndex, cell.Value) Then
                res = False
            End If
        Next

        ' errCnt changes only when the valid flag flips, so validating the same row again never
        ' counts it twice. The tag is stored back on the row after the change.
        tag = row.Tag
        If tag.valid And res = False Then
            tag.valid = False
            row.Cells(ColNumber.Status).Value = System.Drawing.SystemIcons.Warning.ToBitmap()
            errCnt += 1
        ElseIf tag.valid = False And res = True Then
            tag.valid = True
            row.Cells(ColNumber.Status).Value = My.Resources.Empty
            errCnt -= 1
        End If

        row.Tag = tag

        Return res
    End Function

    ''' <summary>
    ''' m_settingChkAll stops chkAll_CheckedChanged from acting while the check box is only being set
    ''' to match the count.
    ''' </summary>
    Private Sub DispItemCnt()
        Dim uploadCnt As Integer = 0
        Dim row As Object

        For Each row In gridGasTable.Rows
            If row.Cells(ColNumber.Upload).Value = True Then uploadCnt += 1
        Next

        ' The new-row line (SuperUser) is not a gas.
        Dim cnt As Integer = gridGasTable.RowCount - IIf(gridGasTable.AllowUserToAddRows, 1, 0)
        ' The label shows checked rows over total rows; 12 of 15 gives "12/15".
        lblItemCnt.Text = CStr(uploadCnt) & "/" & CStr(cnt) & " " & My.Resources.STRING_007
        m_settingChkAll = True
        ' chkAll mirrors whether every counted row is checked; with 12 of 15 it is unchecked.
        If uploadCnt < cnt Then
            chkAll.Checked = False
        Else
            chkAll.Checked = True
        End If
        m_settingChkAll = False
    End Sub

    ''' <summary>
    ''' Shows errCnt, the number of rows currently flagged invalid.
    ''' </summary>
    Private Sub DispErrCnt()
        lblErrCnt.Text = CStr(errCnt) & " " & My.Resources.STRING_008
    End Sub

    ''' <summary>
    ''' Decrypts fname into tmp.tmp with cryptPassword, parses it like a full CSV list and deletes
    ''' tmp.tmp on every path. Unlike a plain CSV, any user level may open it, and its header must
    ''' carry the version field.
    ''' </summary>
    Private Sub OpenPglFile(ByVal fname As String)
        Dim ans As Boolean
        Dim lineNum As Integer
        Dim StreamReader As StreamReader
        Dim value As String

        ' If DecryptFile throws while opening its files, the exception leaves this method, and the
        ' Catch in OpenDataFile shows it.
        ans = DecryptFile(fname, "tmp.tmp", cryptPassword)
        If ans Then
            Try
                StreamReader = New StreamReader("tmp.tmp", System.Text.Encoding.Default)
                value = ""
                lineNum = 0
                While Not StreamReader.EndOfStream
                    value = StreamReader.ReadLine()
                    lineNum = lineNum + 1
                    If value(0) <> ";" Then Exit While
                End While

                If InStr(value, CsvHeader2) = 1 Then
                    Dim list() As String = SplitCsv(value)
                    g_SelectedPID = list(12)
                    ' list(13) is read without a length check; a header without a version throws
                    ' into the Catch.
                    g_ListVersion = list(13)
                    txtDataVersion.Text = g_ListVersion
                    OpenCsvFile(StreamReader, lineNum)
                Else
                    MessageBox.Show(My.Resources.STRING_006, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If StreamReader IsNot Nothing Then StreamReader.Close()
                FileIO.FileSystem.DeleteFile("tmp.tmp")
            End Try
        Else
            FileIO.FileSystem.DeleteFile("tmp.tmp")
            MessageBox.Show(My.Resources.STRING_019, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the table with the gas lines left in the reader, which must already be past the
    ''' header. line holds the header's line number and keeps counting here. The reader is closed,
    ''' and the counts, error total and name sort refreshed, even when a line fails.
    ''' </summary>
    Private Sub OpenCsvFile(ByRef StreamReader As StreamReader, ByRef line As Integer)
        Dim row As DataGridViewRow, tag As stTag, value As String()
        Dim out As String
        Dim i As Integer

        Try
            ' Ids restart at 1 and every favourite slot is emptied. Setting chkAll.Checked raises
            ' its handler, which finds the table already empty.
            seqId = 1
            errCnt = 0
            gridGasTable.Rows.Clear()
            For i = 0 To maxUsualCnt - 1
                UsualDown(i) = 0
            Next
            chkAll.Checked = True

            While Not StreamReader.EndOfStream
                out = StreamReader.ReadLine()
                line += 1

                If out(0) = ";" Then Continue While

                value = SplitCsv(out)
                ' A gas line needs exactly 13 fields and a gas name; any other line is skipped
                ' without a message.
                If value.Length <> 13 Then Continue While
                If value(0) = "" Then Continue While

                ' The defaults from AddGridRow are then overwritten by cells 1 to 12 from the
                ' file.
                row = AddGridRow()
                For i = 0 To 11
                    row.Cells(i + 1).Value = value(i)
                Next

                ' Field 13 is a 1-based favourite slot, and 0 means none. A slot above 30 throws
                ' and ends the read. The slot keeps the row's id, which the sort does not change.
                If value(12) > 0 Then
                    UsualDown(value(12) - 1) = CType(row.Tag, stTag).id
                End If
                tag = row.Tag
                ' CheckValues normalises the cells and raises errCnt for an invalid row, and the
                ' flag it returns is stored on the tag.
                tag.valid = CheckValues(row, True)
                row.Tag = tag

                If g_SelectedPID > 0 Then
                    If line - 1 = g_SelectedPID Then SetDefSel(row)
                Else
                    If value(0) = ISOBUTYLENE Then SetDefSel(row)
                End If
            End While
        Catch ex As Exception
            MsgBox(ex.StackTrace)
        Finally
            StreamReader.Close()
            DispItemCnt()
            DispErrCnt()
            ' Rows reorder by gas name. Ids, UsualDown and defSelId do not depend on position, so
            ' they stay valid.
            gridGasTable.Sort(gridGasTable.Columns(ColNumber.GasName), ListSortDirection.Ascending)
        End Try

    End Sub

    ''' <summary>
    ''' Defaults for new 10.6 eV rows: ppb and ppm alarms 1 and 2 are set, and STEL and TWA are
    ''' disabled with "-". The values are stored raw, and CheckValues formats them later, so 400.0
    ''' becomes "400.0".
    ''' </summary>
    Private Sub InitAlarmValue(ByRef row As DataGridViewRow)
        row.Cells(ColNumber.PpbAlarm1).Value = 5000
        row.Cells(ColNumber.PpbAlarm2).Value = 10000
        row.Cells(ColNumber.PpbSTEL).Value = "-"
        row.Cells(ColNumber.PpbTWA).Value = "-"
        row.Cells(ColNumber.PpmAlarm1).Value = 400.0
        row.Cells(ColNumber.PpmAlarm2).Value = 1000
        row.Cells(ColNumber.PpmSTEL).Value = "-"
        row.Cells(ColNumber.PpmTWA).Value = "-"
    End Sub

    ''' <summary>
    ''' Defaults for 10.0 eV rows: every ppb alarm is disabled, matching CheckCellValue, which
    ''' forces them to "-" at this energy. The ppm alarms are 5.00 and 10.0.
    ''' </summary>
    Private Sub InitAlarmValue_10eV(ByRef row As DataGridViewRow)
        row.Cells(ColNumber.PpbAlarm1).Value = "-"
        row.Cells(ColNumber.PpbAlarm2).Value = "-"
        row.Cells(ColNumber.PpbSTEL).Value = "-"
        row.Cells(ColNumber.PpbTWA).Value = "-"
        row.Cells(ColNumber.PpmAlarm1).Value = 5.00
        row.Cells(ColNumber.PpmAlarm2).Value = 10.0
        row.Cells(ColNumber.PpmSTEL).Value = "-"
        row.Cells(ColNumber.PpmTWA).Value = "-"
    End Sub

    ''' <summary>
    ''' Defaults for 11.7 eV rows: ppb alarms are disabled, and the ppm alarms are 400 and 1000.
    ''' </summary>
    Private Sub InitAlarmValue_11eV(ByRef row As DataGridViewRow)
        row.Cells(ColNumber.PpbAlarm1).Value = "-"
        row.Cells(ColNumber.PpbAlarm2).Value = "-"
        row.Cells(ColNumber.PpbSTEL).Value = "-"
        row.Cells(ColNumber.PpbTWA).Value = "-"
        row.Cells(ColNumber.PpmAlarm1).Value = 400
        row.Cells(ColNumber.PpmAlarm2).Value = 1000
        row.Cells(ColNumber.PpmSTEL).Value = "-"
        row.Cells(ColNumber.PpmTWA).Value = "-"
    End Sub

    ''' <summary>
    ''' Makes row the default gas. It repaints the old default through the id held before the
    ''' change, paints the new row, forces its Upload on and stores its id in g_SelectedPID. The old
    ''' row must be looked up before defSelId changes, or it could not be found.
    ''' </summary>
    Private Sub SetDefSel(ByRef row As DataGridViewRow)
        Dim idxPrv As Integer
        Dim tag As stTag

        idxPrv = FindGasTableItem(defSelId)
        tag = row.Tag
        defSelId = tag.id
        If idxPrv >= 0 Then gridRowFormatting(gridGasTable.Rows(idxPrv))
        gridRowFormatting(row)
        row.Cells(ColNumber.Upload).Value = True
        g_SelectedPID = defSelId
    End Sub 

    ''' <summary>
    ''' Loads a four-field CSV (name, formula, an unused field, factor); every other cell keeps
    ''' AddGridRow's defaults. The table always ends up with an Isobutylene row, either one read
    ''' from the file or an added row with formula C4H8, and that row becomes the default. If
    ''' several rows are named Isobutylene, the last one read becomes the default.
    ''' </summary>
    Private Sub OpenFreeCsvFile(ByRef StreamReader As StreamReader, ByRef line As Integer)
        Dim defExist As Boolean
        Dim row As DataGridViewRow, tag As stTag, value As String()
        Dim out As String

        Try
            errCnt = 0
            seqId = 1
            defExist = False
            defSelId = -1
            ' Favourites are cleared here too, so setUsual afterwards leaves gridUsual empty.
            Array.Clear(UsualDown, 0, UsualDown.Length)

            gridGasTable.Rows.Clear()

            While Not StreamReader.EndOfStream
                out = StreamReader.ReadLine()
                line += 1
                If out(0) = ";" Then Continue While
                value = SplitCsv(out)
                If value.Length <> 4 Then Continue While
                If value(0) = "" Then Continue While
                row = AddGridRow()
                row.Cells(ColNumber.GasName).Value = value(0)
                row.Cells(ColNumber.Formula).Value = value(1)
                row.Cells(ColNumber.Factor).Value = value(3)
                tag = row.Tag
                tag.valid = CheckValues(row, True)
                row.Tag = tag

                If value(0) = ISOBUTYLENE Then
                    defExist = True
                    SetDefSel(row)
                End If
            End While
            If defExist = False Then
                row = AddGridRow()
                row.Cells(ColNumber.GasName).Value = ISOBUTYLENE
                row.Cells(ColNumber.Formula).Value = "C4H8"
                SetDefSel(row)
            End If

            StreamReader.Close()
            DispItemCnt()
            DispErrCnt()
            gridGasTable.Sort(gridGasTable.Columns(ColNumber.GasName), ListSortDirection.Ascending)
        Catch ex As Exception
            StreamReader.Close()
            MsgBox(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the right panel at PANEL_WIDTH by moving any drag of the right splitter onto the left
    ''' one. Example: dragging 20 pixels to the right adds 20 to the left splitter and puts the
    ''' right splitter back.
    ''' </summary>
    Private Sub cntnRight_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles cntnRight.SplitterMoved
        Dim dx As Integer

        If PANEL_WIDTH > 0 Then
            dx = cntnRight.SplitterDistance - PANEL_WIDTH

            cntnLeft.SplitterDistance += dx
            cntnRight.SplitterDistance = PANEL_WIDTH
        End If
    End Sub

    ''' <summary>
    ''' Checked: the left splitter becomes movable and sits halfway across the space left of the
    ''' right panel (a form width of 1000 with PANEL_WIDTH 200 gives 400). Unchecked: a fixed
    ''' 1-pixel splitter at the far edge hides the favourites.
    ''' </summary>
    Private Sub chkEditUsual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditUsual.CheckedChanged
        If chkEditUsual.Checked Then
            cntnLeft.IsSplitterFixed = False
            cntnLeft.SplitterWidth = cntnRight.SplitterWidth
            cntnLeft.SplitterDistance = (Me.Width - PANEL_WIDTH) \ 2
        Else
            cntnLeft.IsSplitterFixed = True
            cntnLeft.SplitterWidth = 1
            cntnLeft.SplitterDistance = cntnLeft.Width - cntnLeft.SplitterWidth
        End If
    End Sub

    Private Sub gridGasTable_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles gridGasTable.RowsAdded
        ' New rows start with a blank status image; CheckValues swaps in the warning icon when
        ' needed.
        gridGasTable(ColNumber.Status, e.RowIndex).Value = My.Resources.Empty
        EnableControls()
    End Sub

    Private Sub gridGasTable_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles gridGasTable.RowsRemoved
        EnableControls()
    End Sub

    ''' <summary>
    ''' Tints the ppb alarm cells and the ppm alarm cells in their own colours. It returns False for
    ''' other columns, so the caller paints them white.
    ''' </summary>
    Private Function gridCellFormatting(ByRef cell As DataGridViewCell) As Boolean
        Select Case cell.ColumnIndex
            Case ColNumber.PpbAlarm1, ColNumber.PpbAlarm2, ColNumber.PpbSTEL, ColNumber.PpbTWA
                cell.Style.BackColor = Color.FromArgb(208,255,255)
                Return True
            Case ColNumber.PpmAlarm1, ColNumber.PpmAlarm2, ColNumber.PpmSTEL, ColNumber.PpmTWA
                cell.Style.BackColor = Color.FromArgb(255,255,208)
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The default row, whose id equals defSelId, is painted light magenta in every cell; other
    ''' rows keep the alarm tints and are white elsewhere. RowPrePaint runs this on every repaint,
    ''' so a change of defSelId shows on the next paint.
    ''' </summary>
    Private Sub gridRowFormatting(ByRef row As DataGridViewRow)
        Dim tag As stTag 
        Dim cell As Object

        tag = row.Tag
        If tag.id = defSelId Then
            For Each cell In row.Cells
                cell.Style.BackColor = Color.FromArgb(255, 208, 255)
            Next
        Else
            For Each cell In row.Cells
                If gridCellFormatting(cell) Then
                Else
                    cell.Style.BackColor = Color.White
                End If
            Next
        End If
        Return
    End Sub

    ''' <summary>
    ''' Reads the list from the device. For 10.0 and 11.7 eV a ROM check runs first through frmComm,
    ''' and an Abort there stops the download. Errors outside the inner Try are ignored.
    ''' </summary>
    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim res As DialogResult

        Try
            If g_eV = "10.0 eV" Then
                nCommFunc = CommFunc.RomNo10eV
                res = frmComm.ShowDialog()
                If res = DialogResult.Abort Then
                    MessageBox.Show(My.Resources.STRING_030, "GX6000PID", _
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            ElseIf g_eV = "11.7 eV" Then
                nCommFunc = CommFunc.RomNo11eV
                res = frmComm.ShowDialog()
                If res = DialogResult.Abort Then
                    MessageBox.Show(My.Resources.STRING_032, "GX6000PID", _
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            End If

            ' Disposing the dialog means the next access to frmComm uses a fresh instance of the
            ' default form.
            frmComm.Dispose()
            nCommFunc = CommFunc.Download
            res = frmComm.ShowDialog()

            Select Case res
                Case DialogResult.OK
                    Dim reader As StreamReader, lineNum As Integer, value As String, list() As String
                    Try
                        reader = New StreamReader("Download.tmp", System.Text.Encoding.Default)

                        lineNum = 0
                        ' The first line of Download.tmp is a full-list header, with field 12 as
                        ' the default position and field 13 as the version. lineNum is set to 1
                        ' for it, so the position match in OpenCsvFile counts lines the same way
                        ' as for a file.
                        value = reader.ReadLine()
                        list = SplitCsv(value)
                        g_SelectedPID = list(12)
                        g_ListVersion = list(13)
                        txtDataVersion.Text = g_ListVersion

                        ' Downloaded data has no file yet, so the title carries the edited mark
                        ' and the serial number.
                        g_edit_sts = True
                        Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & My.Resources.STRING_025 & "(" & g_SerialNo & ")"
                        Me.Refresh()

                        lineNum += 1

                        OpenCsvFile(reader, lineNum)

                        setUsual()

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, My.Resources.STRING_001, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    Finally
                        If reader IsNot Nothing Then reader.Close()
                        ' With /DE the temporary file is kept for inspection.
                        If Not g_DevEnv Then
                            FileIO.FileSystem.DeleteFile("Download.tmp")
                        End If
                    End Try
                    ' Reached only when the inner Try finished without error, since its Catch
                    ' returns.
                    MessageBox.Show(My.Resources.STRING_009, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case DialogResult.Abort
                    MessageBox.Show(My.Resources.STRING_010, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DialogResult.Cancel
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the favourites from UsualDown by selecting each stored row and running
    ''' btnAdd_Click. Entries are row ids, and 0 or values beyond the grid are skipped.
    ''' </summary>
    Private Sub setUsual()
        Dim i As Integer, rowIdx As Integer

        ' The selection is cleared so that each btnAdd_Click call takes only the one row selected
        ' in the loop. The handler is called directly, so the Enabled state of btnAdd does not
        ' matter.
        gridUsual.Rows.Clear()
        gridGasTable.ClearSelection()
 
        For i = 0 To maxUsualCnt - 1
            If UsualDown(i) <= 0 Then Continue For
            If UsualDown(i) > gridGasTable.Rows.Count Then Continue For
            rowIdx = FindGasTableItem(UsualDown(i))
            gridGasTable.Rows(rowIdx).Selected = True

            btnAdd_Click(Nothing, Nothing)

            gridGasTable.Rows(rowIdx).Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Builds the upload command strings from the valid rows whose Upload is checked. Rows are
    ''' numbered by initial letter from A to Z, and in grid order within a letter. Each row gets an
    ''' LI,W line in liwStr. lnwStr holds LN,W with the row count per letter, and luwStr holds LU,W
    ''' with the favourites listed by these numbers.
    ''' </summary>
    Private Sub MakeCmdStrings()
        Dim grp() As Char, grpCnt() As Integer
        Dim row As DataGridViewRow
        Dim i As Integer, val As Integer, grpIdx As Integer
        Dim str As String = ""
        Dim va As Boolean = True
        Dim jj As Integer
        Dim num As Integer
        Dim tag As stTag
        Dim iblRow As DataGridViewRow = Nothing

        Try
            ' grp and grpCnt get 27 slots (0..26), but only 0..25 are used.
            ReDim grp(maxGrpCnt)
            ReDim grpCnt(maxGrpCnt)
            liwCnt = 0
            grpIdx = 0
            iblNum = 0
            defSelNum = 0
            ReDim liwStr(PidMaxGasCnt)

            ' The Z pass (num = 90) also takes names whose first character IsAlphabet rejects, so
            ' they follow the Z names. Example: Acetone, Ammonia, Benzene and 1-Butanol get 001,
            ' 002, 003 and 004.
            For num = 65 To 90
                grp(grpIdx) = Chr(num)
                grpCnt(grpIdx) = 0
                For Each row In gridGasTable.Rows
                    ' CheckValues(row, False) leaves out empty rows and rows with invalid cells,
                    ' and it normalises the remaining rows again before they are formatted.
                    If CheckValues(row, False) And row.Cells(ColNumber.Upload).Value = True Then
                        If CStr(row.Cells(ColNumber.GasName).Value).Chars(0) = grp(grpIdx) Or (num = 90 And Not IsAlphabet(CStr(row.Cells(ColNumber.GasName).Value).Chars(0))) Then
                            liwCnt += 1
                            ' Factor × 100, rounded half to even by Decimal.Round: 0.53 becomes 53
                            ' and 0.125 becomes 12, sent as "00053" and "00012".
                            val = Decimal.Round(CDbl(row.Cells(ColNumber.Factor).Value) * 100)
                            str = CMDeV("LI,W,")
                            str &= CStr(liwCnt).PadLeft(3, "0"c)
                            str &= ","
                            str &= CStr(row.Cells(ColNumber.ShortName).Value).PadRight(3)
                            str &= ","
                            str &= CStr(val).PadLeft(5, "0"c)
                            str &= ","
                            str &= CStr(row.Cells(ColNumber.Formula).Value).PadRight(10)

                            ' Covers every column from PpbAlarm1 to PpmTWA. Cells equal to
                            ' DisableVal send DisableCmdVal; the others are zero-padded to five
                            ' characters, so "12.3" becomes "012.3".
                            For jj = ColNumber.PpbAlarm1 To ColNumber.PpmTWA
                                str &= ","
                                If CStr(row.Cells(jj).Value) = DisableVal Then
                                    str &= DisableCmdVal
                                Else
                                    str &= CStr(row.Cells(jj).Value).PadLeft(5, "0"c)
                                End If
                            Next

                            str &= ","
                            str &= CStr(row.Cells(ColNumber.GasName).Value).PadRight(48)
                            liwStr(liwCnt - 1) = str
                            grpCnt(grpIdx) += 1
                            ' iblNum keeps Isobutylene's number for the LU,W fallback. tag.num
                            ' keeps each row's number so favourites can be translated, and
                            ' defSelNum keeps the default gas's number.
                            If row.Cells(ColNumber.GasName).Value = ISOBUTYLENE Then
                                iblNum = liwCnt
                                iblRow = row
                            End If
                            tag = row.Tag
                            tag.num = liwCnt
                            row.Tag = tag
                            If tag.id = defSelId Then
                                defSelNum = liwCnt
                            End If
                        End If
                    End If
                Next
                ' grpIdx advances only for letters that have gases, so grp is packed. Letters
                ' with none are reused by the next letter.
                If grpCnt(grpIdx) > 0 Then
                    grpIdx += 1
                End If
            Next
            ' One field per group slot up to maxGrpCnt: the letter plus a three-digit count, or
            ' **** for an unused slot. The example above gives ,A002,B001,Z001, followed by ,****
            ' for the rest.
            str = CMDeV("LN,W")
            For i = 0 To maxGrpCnt - 1
                If grpCnt(i) = 0 Then
                    str &= ",****"
                Else
                    str &= "," & grp(i) & CStr(grpCnt(i)).PadLeft(3, "0"c)
                End If
            Next
            lnwStr = str

            str = CMDeV("LU,W")
            ' With no favourites, Isobutylene (number iblNum, 000 when it is not uploaded) is added
            ' as the only one, so LU,W always carries an entry.
            If gridUsual.Rows.Count = 0 Then
                str &= "," & CStr(iblNum).PadLeft(3, "0"c)
                If iblRow IsNot Nothing Then
                    ' Only Isobutylene's row is selected, so the add takes no other row.
                    gridGasTable.ClearSelection()
                    iblRow.Selected = True

                    btnAdd_Click(Nothing, Nothing)

                    iblRow.Selected = False
                End If

                UsualDown(0) = iblNum
                i = 1
            Else
                i = 0
                ' Each favourite is sent under the number this method gave its gas row, found
                ' through the id in the favourite's Tag. Afterwards UsualDown holds these numbers.
                For Each row In gridUsual.Rows
                    jj = FindGasTableItem(row.Tag)
                    If jj = -1 Then
                        MsgBox("gridUsual error")
                    End If
                    tag = gridGasTable.Rows(jj).Tag
                    str &= "," & CStr(tag.num).PadLeft(3, "0"c)
                    UsualDown(i) = tag.num
                    i += 1
                Next
            End If
            ' Unused favourite slots are sent as 000 and cleared in UsualDown, so LU,W always
            ' carries maxUsualCnt entries.
            Do While i < maxUsualCnt
                str &= ",000"
                UsualDown(i) = 0
                i += 1
            Loop
            luwStr = str

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the list to the device. Seizo uploads all three energies in turn, loading each
    ''' default list through btneVselect_Click; other levels upload the current energy only. The
    ''' message at the end reports the last dialog result.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim res As DialogResult
        Dim btnEvs As Button() = New Button() {btnPGL, btnPXL, btnPUL}

        If nUserLevel = UserLevel.Seizo Then
            For ix = 0 To btnEvs.Length - 1
                ' For Seizo, btneVselect_Click loads the energy's default list without asking to
                ' save.
                btneVselect_Click(btnEvs(ix), e)

                If g_eV = "10.0 eV" Then
                    nCommFunc = CommFunc.RomNo10eV
                    res = frmComm.ShowDialog()
                    If res = DialogResult.Abort Then
                        MessageBox.Show(My.Resources.STRING_030, "GX6000PID", _
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                ElseIf g_eV = "11.7 eV" Then
                    nCommFunc = CommFunc.RomNo11eV
                    res = frmComm.ShowDialog()
                    If res = DialogResult.Abort Then
                        MessageBox.Show(My.Resources.STRING_032, "GX6000PID", _
                               MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                End If

                frmComm.Dispose()
                ' Invalid rows must be confirmed; MakeCmdStrings leaves them out either way.
                If errCnt > 0 Then
                    res = MessageBox.Show(My.Resources.STRING_017, "GX6000PID", _
                           MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If res <> DialogResult.OK Then
                        Return
                    End If
                End If

                MakeCmdStrings()
                ' Waits up to about one second, sleeping 100 ms at a time and pumping messages,
                ' until frmComm reports that it is disposed.
                Dim limitTime As DateTime = Now().AddSeconds(1)
                While True
                    Thread.Sleep(100)
                    Application.DoEvents()
                    If frmComm.IsDisposed Then
                        Exit While
                    ElseIf Now > limitTime Then
                        Exit While
                    End If
                End While

                ' The result of each pass is not checked here, so a failed upload does not stop
                ' the next energy; an Abort of a ROM check does stop it.
                nCommFunc = CommFunc.Upload
                res = frmComm.ShowDialog()
                frmComm.Dispose()

                limitTime = Now().AddSeconds(1)
                While True
                    Thread.Sleep(100)
                    Application.DoEvents()
                    If frmComm.IsDisposed Then
                        Exit While
                    ElseIf Now > limitTime Then
                        Exit While
                    End If
                End While
            Next
        Else
            If g_eV = "10.0 eV" Then
                nCommFunc = CommFunc.RomNo10eV
                res = frmComm.ShowDialog()
                If res = DialogResult.Abort Then
                    MessageBox.Show(My.Resources.STRING_030, "GX6000PID", _
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            ElseIf g_eV = "11.7 eV" Then
                nCommFunc = CommFunc.RomNo11eV
                res = frmComm.ShowDialog()
                If res = DialogResult.Abort Then
                    MessageBox.Show(My.Resources.STRING_032, "GX6000PID", _
                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            End If

            frmComm.Dispose()
            If errCnt > 0 Then
                res = MessageBox.Show(My.Resources.STRING_017, "GX6000PID", _
                       MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If res <> DialogResult.OK Then
                    Return
                End If
            End If

            MakeCmdStrings()

            nCommFunc = CommFunc.Upload
            res = frmComm.ShowDialog()
            frmComm.Dispose()
        End If

        ' Cancel shows no message.
        Select Case res
            Case DialogResult.OK
                MessageBox.Show(My.Resources.STRING_011, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case DialogResult.Abort
                MessageBox.Show(My.Resources.STRING_012, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Select
    End Sub

    Private Sub gridGasTable_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridGasTable.SelectionChanged
        EnableControls()
    End Sub

    Private Sub gridUsual_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridUsual.SelectionChanged
        EnableControls()
    End Sub

    ''' <summary>
    ''' Copies each selected gas row that has a name into the favourites, unless its id is already
    ''' there, and forces its Upload on, so a favourite is always uploaded. setUsual and
    ''' MakeCmdStrings call this directly with Nothing arguments. The favourite's Tag holds the gas
    ''' row's id, which FindUsualItem and MakeCmdStrings use as the link.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim uRow As DataGridViewRow, i As Integer, idx As Integer, row As DataGridViewRow, tag As stTag, idxUsual As Integer

        For Each row In gridGasTable.SelectedRows

            ' Trim of a Nothing value gives "", so the SuperUser's new-row line is skipped.
            If Trim(row.Cells(ColNumber.GasName).Value) = "" Then
            Else
        
                tag = row.Tag
                idxUsual = FindUsualItem(tag.id)
                If idxUsual < 0 Then
                    idx = gridUsual.Rows.Add
                    uRow = gridUsual.Rows(idx)
                    ' Copies by index over the favourites' columns, which leave out Upload.
                    For i = 0 To uRow.Cells.Count - 1
                        uRow.Cells(i).Value = row.Cells(i).Value
                    Next
                    uRow.Tag = tag.id
    
                    row.Cells(ColNumber.Upload).Value = True
                Else
                    MsgBox(row.Cells(ColNumber.GasName).Value & " " & My.Resources.STRING_016)
                End If
            End If
        Next

        EnableControls()
    End Sub

    ''' <summary>
    ''' Removes the selected favourites; their gas rows keep Upload checked.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim row As DataGridViewRow

        Try
            For Each row In gridUsual.SelectedRows
                gridUsual.Rows.Remove(row)
            Next

            EnableControls()
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected block up by one: the unselected row above it is taken out and reinserted
    ''' below the block. Example: with A, B*, C*, D (B and C selected), at i = 1 A is removed, the
    ''' scan stops at D (j = 2) and A goes there, giving B, C, A, D. When the scan reaches the end,
    ''' j equals the row count and the row is appended.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim row As DataGridViewRow, i As Integer, j As Integer

        Try
            For i = 1 To gridUsual.Rows.Count - 1
                If gridUsual.Rows(i).Selected Then
                    row = gridUsual.Rows(i-1)
                    gridUsual.Rows.Remove(row)
                    For j = i To gridUsual.Rows.Count - 1
                        If gridUsual.Rows(j).Selected = False Then
                            Exit For
                        End If
                    Next
                    gridUsual.Rows.Insert(j, row)
                End If
            Next

            EnableControls()
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnUp_Click: the unselected row below a block goes above it. Example: with A, B*,
    ''' C*, D, at i = 2 D is removed, the scan stops at A (j = 0) and D is inserted at 1, giving A,
    ''' D, B, C. When the scan runs past the top, j is -1 and the row goes first.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim row As DataGridViewRow, i As Integer, j As Integer

        Try
            For i = gridUsual.Rows.Count - 2 To 0 Step -1
                If gridUsual.Rows(i).Selected Then
                    row = gridUsual.Rows(i + 1)
                    gridUsual.Rows.Remove(row)
                    For j = i - 1 To 0 Step -1
                        If gridUsual.Rows(j).Selected = False Then
                            Exit For
                        End If
                    Next
                    gridUsual.Rows.Insert(j + 1, row)
                End If
            Next

            EnableControls()
        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        End Try
    End Sub

   ''' <summary>
   ''' Linear search for the row whose tag id equals id, returning its current index or -1. Indices
   ''' change with sorting, so callers look the row up again rather than keep an index.
   ''' </summary>
   Public Function FindGasTableItem(ByVal id As Long) As Integer
        Dim row As DataGridViewRow, tag As stTag

        For Each row In gridGasTable.Rows
            tag = row.Tag
            If tag.id = id Then
                Return row.Index
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Favourite rows hold the gas id directly in Tag; returns the favourite's index, or -1.
    ''' </summary>
    Private Function FindUsualItem(ByVal id As Long) As Integer
        Dim row As DataGridViewRow

        For Each row In gridUsual.Rows
            If row.Tag = id Then
                Return row.Index
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Opens the edit dialog for a row; Seizo cannot edit. From the grid the clicked row is used,
    ''' and double-clicks on the header (row -1) are ignored. mnuEdit_Click passes the menu item as
    ''' sender, so the current row is used instead.
    ''' </summary>
    Private Sub gridGasTable_CellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gridGasTable.CellMouseDoubleClick
        Dim gas As String, i As Integer, row As DataGridViewRow, res As DialogResult, tag As stTag, idx As Integer
    
        If nUserLevel = UserLevel.Seizo Then Return

        If sender Is gridGasTable Then
            editRowIndex = e.RowIndex
            If e.RowIndex = -1 Then
                Return
            End If
        Else
            editRowIndex = gridGasTable.CurrentRow.Index
        End If
    
        For i = 0 To ColNumber.Upload
            rowGasValues(i) = gridGasTable.Rows(editRowIndex).Cells(i).Value
        Next

        res = frmGas.ShowDialog()
        If res = DialogResult.OK Then
            If g_edit_sts = True Then
                ' Adds the edited mark only once. Mid skips the " - " separator and the space left
                ' by the empty mark, so "T -  a.pgl " becomes "T - mark a.pgl ".
                If InStr(Me.Text, My.Resources.STRING_024) = 0 Then
                    Me.Text = TitleStr & " - " & IIf(g_edit_sts, My.Resources.STRING_024, "") & " " & Mid(Me.Text, InStr(Me.Text, " - ") + 4)
                End If
            End If

            gas = gridGasTable.Rows(editRowIndex).Cells(ColNumber.GasName).Value
            ' A row without a gas name is the SuperUser's new-row line, so the values go into a
            ' fresh row instead.
            If gas = "" Then
                row = AddGridRow()
                row.SetValues(rowGasValues)
                CheckValues(row, True)
            Else
                row = gridGasTable.Rows(editRowIndex)
                row.SetValues(rowGasValues)
                CheckValues(row, True)
                ' The status image set by CheckValues is copied into the array first, so the
                ' favourite row shows the same icon. The favourite receives only as many values as
                ' it has columns.
                rowGasValues(ColNumber.Status) = row.Cells(ColNumber.Status).Value
                tag = row.Tag
                idx = FindUsualItem(tag.id)
                If idx >= 0 Then
                    gridUsual.Rows(idx).SetValues(rowGasValues.Take(gridUsual.ColumnCount).ToArray())
                End If
            End If
            DispItemCnt()
            DispErrCnt()
        End If

    End Sub

    ''' <summary>
    ''' Edit, Delete and Default need exactly one selected row. Isobutylene and the current default
    ''' cannot be deleted, and the default cannot be chosen again. Below SuperUser, Delete is always
    ''' off.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.Opened
        Dim tag As stTag

        If gridGasTable.SelectedRows.Count <> 1 Then
            ContextMenuStrip1.Items("mnuEdit").Enabled = False
            ContextMenuStrip1.Items("mnuDelete").Enabled = False
            ContextMenuStrip1.Items("mnuDefault").Enabled = False
        Else
            ContextMenuStrip1.Items("mnuEdit").Enabled = True
            ContextMenuStrip1.Items("mnuDelete").Enabled = True
            ContextMenuStrip1.Items("mnuDefault").Enabled = True
            If gridGasTable.SelectedRows(0).Cells(ColNumber.GasName).Value = ISOBUTYLENE Then
                ContextMenuStrip1.Items("mnuDelete").Enabled = False
            End If
            tag = gridGasTable.SelectedRows(0).Tag
            If g_SelectedPID = tag.id Then
                ContextMenuStrip1.Items("mnuDelete").Enabled = False
                ContextMenuStrip1.Items("mnuDefault").Enabled = False
            End If
        End If

        If nUserLevel < UserLevel.SuperUser Then
            ContextMenuStrip1.Items("mnuDelete").Enabled = False
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim row As DataGridViewRow
        Dim tag As stTag
        Dim idx As Integer

        ' For SuperUser the last grid row is the new-row line, which cannot be removed; it is
        ' skipped both as the current row and inside the loop.
        If nUserLevel >= UserLevel.SuperUser And gridGasTable.CurrentRow.Index = gridGasTable.RowCount - 1 Then
            Return
        End If

        If MsgBox(My.Resources.STRING_004, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            For Each row In gridGasTable.SelectedRows
                If nUserLevel >= UserLevel.SuperUser And row.Index = gridGasTable.RowCount - 1 Then
                    Continue For
                End If

                tag = row.Tag
                ' A row with the warning icon (valid flag False) was counted in errCnt, so
                ' removing it lowers the count.
                If Not tag.valid Then
                    errCnt -= 1
                End If
                gridGasTable.Rows.Remove(row)
                ' The favourite entry is found by id and removed together with its gas row.
                idx = FindUsualItem(tag.id)
                If idx >= 0 Then
                    gridUsual.Rows.RemoveAt(idx)
                End If
                DispItemCnt()
                DispErrCnt()
            Next
        End If
    End Sub

    Private Sub mnuDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDefault.Click
        ' The context menu enables Default only when exactly one row is selected.
        SetDefSel(gridGasTable.SelectedRows(0))
    End Sub

    Private Sub gridGasTable_RowPrePaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles gridGasTable.RowPrePaint
        gridRowFormatting(gridGasTable.Rows(e.RowIndex))
    End Sub

    ''' <summary>
    ''' Visible only with /DE. After a confirmation, it runs frmComm in erase mode.
    ''' </summary>
    Private Sub btnEraseFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraseFlash.Click
        Dim res As DialogResult

        res = MessageBox.Show(My.Resources.STRING_013, "GX6000PID", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If res <> DialogResult.OK Then
            Return
        End If

        nCommFunc = CommFunc.EraseFlash
        res = frmComm.ShowDialog()
        Select Case res
            Case DialogResult.OK
                MessageBox.Show(My.Resources.STRING_014, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case DialogResult.Abort
                MessageBox.Show(My.Resources.STRING_015, "GX6000PID", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    ''' <summary>
    ''' The dialog result is not checked.
    ''' </summary>
    Private Sub btnDetectorOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetectorOff.Click
        nCommFunc = CommFunc.DetectorOff
        frmComm.ShowDialog()
    End Sub

    ''' <summary>
    ''' The label is green for one tick after commFlag was set, and the flag is then cleared.
    ''' Otherwise it is red, with the device buttons enabled, while IsIrDAOpen reports the port
    ''' open, and grey, with the buttons disabled, when it does not. The buttons keep their state on
    ''' a green tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCommStat.Tick
        If commFlag Then
            commFlag = False
            lblCommStat.ForeColor = Color.FromArgb(0,255,0)
        ElseIf IsIrDAOpen() Then
            lblCommStat.ForeColor = Color.FromArgb(255,0,0)
            btnDownload.Enabled = True
            btnUpload.Enabled = True
            btnDetectorOff.Enabled = True
            btnEraseFlash.Enabled = True
       Else
            lblCommStat.ForeColor = Color.FromArgb(96, 96, 96)
            btnDownload.Enabled = False
            btnUpload.Enabled = False
            btnDetectorOff.Enabled = False
            btnEraseFlash.Enabled = False
        End If
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        ' Passes Nothing for e; the handler then takes gridGasTable.CurrentRow because the sender
        ' is not the grid.
        gridGasTable_CellMouseDoubleClick(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Derives the key and IV with PBKDF2 (Rfc2898DeriveBytes) from the password, a fixed UTF-8
    ''' salt and 1000 iterations. The IV is taken from the bytes right after the key, so the same
    ''' password always yields the same pair, which lets DecryptFile read what EncryptFile wrote.
    ''' Sizes arrive in bits: RijndaelManaged's default 256-bit key and 128-bit block give 32 and 16
    ''' bytes.
    ''' </summary>
    Public Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, ByRef key() As Byte, ByVal blockSize As Integer, ByRef iv As Byte())

        Const salt As String = "般若波羅蜜多心経"
        Dim bSalt As Byte() = System.Text.Encoding.UTF8.GetBytes(salt)
        Dim deriveBytes As New System.Security.Cryptography.Rfc2898DeriveBytes( _
                                                                password, bSalt)

        deriveBytes.IterationCount = 1000
        key = deriveBytes.GetBytes(keySize \ 8)
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' Encrypts sourceFile into destFile in 1 KB chunks and returns True when every chunk was
    ''' written. Errors while opening either file happen before the Try and reach the caller;
    ''' SavePglFile catches them.
    ''' </summary>
    Public Function EncryptFile(ByVal sourceFile As String, ByVal destFile As String, ByVal password As String) As Boolean

        Dim cry As New System.Security.Cryptography.RijndaelManaged()
        Dim buffer As Byte()
        Dim cs As CryptoStream
        Dim ict As ICryptoTransform
        Dim size As Integer
        Dim fsSource As IO.FileStream, fsDestination As IO.FileStream
        Dim bKey() As Byte, bIv() As Byte

        EncryptFile = False

        Call GenerateKeyFromPassword(password, cry.KeySize, bKey, cry.BlockSize, bIv)
        cry.Key = bKey
        cry.IV = bIv

        fsDestination = New IO.FileStream(destFile, IO.FileMode.Create, IO.FileAccess.Write)
        ict = cry.CreateEncryptor()
        cs = New CryptoStream(fsDestination, ict, CryptoStreamMode.Write)
        fsSource = New IO.FileStream(sourceFile, IO.FileMode.Open, IO.FileAccess.Read)
        buffer = New Byte(1023) {}
        Try
            Do
                size = fsSource.Read(buffer, 0, buffer.Length)
                If size = 0 Then
                    Exit Do
                End If
                cs.Write(buffer, 0, size)
            Loop
            EncryptFile = True
        Catch ex As Exception
            EncryptFile = False
        Finally
            fsSource.Close()
            ' Closing the CryptoStream writes the final padded block and closes the destination
            ' stream beneath it.
            cs.Close()
            ict.Dispose()
            fsDestination.Close()
        End Try

    End Function

    ''' <summary>
    ''' Decrypts sourceFile into destFile in 1 KB chunks. An exception during the reads, such as one
    ''' from a wrong key or damaged data, makes it return False. Errors while opening the files
    ''' reach the caller.
    ''' </summary>
    Public Function DecryptFile(ByVal sourceFile As String, ByVal destFile As String, ByVal password As String) As Boolean

        Dim cry As New System.Security.Cryptography.RijndaelManaged()
        Dim buffer As Byte()
        Dim cs As CryptoStream
        Dim ict As ICryptoTransform
        Dim size As Integer
        Dim fsSource As FileStream, fsDestination As FileStream
        Dim bKey() As Byte, bIv() As Byte

        DecryptFile = False

        Call GenerateKeyFromPassword(password, cry.KeySize, bKey, cry.BlockSize, bIv)
        cry.Key = bKey
        cry.IV = bIv

        fsSource = New IO.FileStream(sourceFile, IO.FileMode.Open, IO.FileAccess.Read)
        ict = cry.CreateDecryptor()
        cs = New CryptoStream(fsSource, ict, CryptoStreamMode.Read)
        fsDestination = New IO.FileStream(destFile, IO.FileMode.Create, IO.FileAccess.Write)
        buffer = New Byte(1023) {}
        Try
            Do
                size = cs.Read(buffer, 0, buffer.Length)
                If size = 0 Then
                    Exit Do
                End If
                fsDestination.Write(buffer, 0, size)
            Loop
            DecryptFile = True
        Catch ex As Exception
            DecryptFile = False
        Finally
            fsDestination.Close()
            cs.Close()
            ict.Dispose()
            fsSource.Close()
        End Try
    End Function

    ''' <summary>
    ''' Trims the version and pads it to 14 characters ("v2" becomes "v2" plus 12 spaces).
    ''' g_ListVersion goes into the CSV header and is offered as the export file name.
    ''' </summary>
    Private Sub txtDataVersion_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDataVersion.Validating
        txtDataVersion.Text = Trim(txtDataVersion.Text).PadRight(14)
        g_ListVersion = txtDataVersion.Text
    End Sub

    ''' <summary>
    ''' Toggles Upload on a click. Checking is always allowed. Unchecking is refused, each with its
    ''' own message, for the default gas, for Isobutylene and for favourites. Seizo cannot change
    ''' the box.
    ''' </summary>
    Private Sub gridGasTable_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles gridGasTable.CellMouseClick
        Dim tag As stTag, idx As Integer

        If e.RowIndex < 0 Then Return
        If e.ColumnIndex = ColNumber.Upload Then
            If nUserLevel = UserLevel.Seizo Then Return

            If gridGasTable(e.ColumnIndex, e.RowIndex).Value = False Then
                gridGasTable(e.ColumnIndex, e.RowIndex).Value = True
                DispItemCnt()
            Else
                tag = gridGasTable.Rows(e.RowIndex).Tag
                If g_SelectedPID <> tag.id Then
                    If gridGasTable(ColNumber.GasName, e.RowIndex).Value <> ISOBUTYLENE Then
                        idx = FindUsualItem(tag.id)
                        If idx >= 0 Then
                            MsgBox(My.Resources.STRING_026, MsgBoxStyle.Information)
                        Else
                            gridGasTable(e.ColumnIndex, e.RowIndex).Value = False
                            DispItemCnt()
                        End If
                    Else
                        MsgBox(My.Resources.STRING_028, MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox(My.Resources.STRING_027, MsgBoxStyle.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking sets Upload on every row. Unchecking clears only rows that are not favourites, not
    ''' Isobutylene and not the default. Example: a table of 10 gases with 2 favourites besides
    ''' Isobutylene, which is the default, keeps 3 checked and shows "3/10". DispItemCnt then sets
    ''' the box from the count under m_settingChkAll.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim dispSw As Boolean = chkAll.Checked()
        Dim row As DataGridViewRow, cf As Boolean = False, idx As Integer, tag As stTag

        If m_settingChkAll Then Return

        For Each row In gridGasTable.Rows
            cf = False
            tag = row.Tag
            idx = FindUsualItem(tag.id)
            If idx < 0 Then
                If row.Cells(ColNumber.GasName).Value <> ISOBUTYLENE AndAlso g_SelectedPID <> tag.id Then
                    cf = True
                End If
            End If
            If dispSw OrElse cf Then
                row.Cells(ColNumber.Upload).Value = dispSw
            End If
        Next
        If dispSw = False Then
            MsgBox(My.Resources.STRING_029, MsgBoxStyle.Information)
        End If

        DispItemCnt()
    End Sub

    ''' <summary>
    ''' Switches the energy. Other levels are asked to save through Caution when the list is edited
    ''' or the title does not show the start-folder file of the current energy; Cancel leaves
    ''' everything unchanged. Seizo switches without asking.
    ''' </summary>
    Private Sub btneVselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPGL.Click, btnPUL.Click, btnPXL.Click
        Dim path As String
        Dim otherFile As Boolean, cancel As Boolean

        If nUserLevel <> UserLevel.Seizo Then
            otherFile = False
            If g_eV = "10.6 eV" Then
                If InStr(Me.Text, g_startPath & "\PIDlist.pgl") = 0 Then
                    otherFile = True
                End If
            ElseIf g_eV = "10.0 eV" Then
                If InStr(Me.Text, g_startPath & "\PIDlist.pxl") = 0 Then
                    otherFile = True
                End If
            Else
                If InStr(Me.Text, g_startPath & "\PIDlist.pul") = 0 Then
                    otherFile = True
                End If
            End If

            If g_edit_sts OrElse otherFile Then
                cancel = False
                Caution(cancel)
                If cancel Then
                    Return
                End If
            End If
        End If

        g_frombtn.BackColor = Color.Transparent
        ' g_eV takes the button's text, so the three buttons' Text values must equal "10.6 eV",
        ' "10.0 eV" and "11.7 eV" exactly.
        g_eV = sender.Text
        sender.BackColor = Color.Lime
        g_frombtn = CType(sender, Button)

        ' Chooses the file per energy, as in frmMain_Load: SuperUser's CSV or the default, Seizo's
        ' default, or for other users the start-folder copy made from the default on first use.
        If g_eV = "10.0 eV" Then
            If nUserLevel >= UserLevel.SuperUser Then
                path = g_startPath & "\PIDlistX.csv"
                If Not IO.File.Exists(path) Then                
                    path = Application.StartupPath & "\PIDlistDef.pxl"
                End If
            Else
                path = g_startPath & "\PIDlist.pxl"
                If nUserLevel = UserLevel.Seizo Then
                    path = Application.StartupPath & "\PIDlistDef.pxl"
                Else
                    If Not IO.File.Exists(path) Then
                        IO.File.Copy(Application.StartupPath & "\PIDlistDef.pxl", path)
                    End If
                End If
            End If
        ElseIf g_eV = "10.6 eV" Then
            If nUserLevel >= UserLevel.SuperUser Then
                path = g_startPath & "\PIDlist.csv"
                If Not IO.File.Exists(path) Then
                    path = Application.StartupPath & "\PIDlistDef.pgl"
                End If
            Else
                path = g_startPath & "\PIDlist.pgl"
                If nUserLevel = UserLevel.Seizo Then
                    path = Application.StartupPath & "\PIDlistDef.pgl"
                Else
                    If Not IO.File.Exists(path) Then
                        IO.File.Copy(Application.StartupPath & "\PIDlistDef.pgl", path)
                    End If
                End If
            End If
        Else
            If nUserLevel >= UserLevel.SuperUser Then
                path = g_startPath & "\PIDlistU.csv"
                If Not IO.File.Exists(path) Then
                    path = Application.StartupPath & "\PIDlistDef.pul"
                End If
            Else
                path = g_startPath & "\PIDlist.pul"
                If nUserLevel = UserLevel.Seizo Then
                    path = Application.StartupPath & "\PIDlistDef.pul"
                Else
                    If Not IO.File.Exists(path) Then
                        IO.File.Copy(Application.StartupPath & "\PIDlistDef.pul", path)
                    End If
                End If
            End If
        End If

        ' Cleared so the default gas comes from the new file; setUsual then rebuilds the
        ' favourites from the slots that file filled.
        g_SelectedPID = 0
        OpenDataFile(path)
        setUsual()

    End Sub
End Class
