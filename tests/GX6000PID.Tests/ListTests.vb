Imports System.IO
Imports GX6000PID

''' <summary>The list files and the editing, through the main form's own handlers.</summary>
Public Class ListTests
    ''' <summary>
    ''' Scans the gas name column in order and returns Nothing when the gas is absent, so SelectRow
    ''' and ClickCell then fail with a NullReferenceException.
    ''' </summary>
    Private Shared Function RowOf(ByVal f As frmMain, ByVal gas As String) As DataGridViewRow
        For Each row As DataGridViewRow In f.gridGasTable.Rows
            If CStr(row.Cells(ColNumber.GasName).Value) = gas Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets both the current cell and the selection, so the row is picked whichever of the two a
    ''' handler reads; earlier selections are cleared first.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal f As frmMain, ByVal gas As String)
        Dim row As DataGridViewRow = RowOf(f, gas)
        f.gridGasTable.ClearSelection()
        f.gridGasTable.CurrentCell = row.Cells(ColNumber.GasName)
        row.Selected = True
    End Sub

    ''' <summary>
    ''' Joins the gas names with commas in grid order, leaving out the new-row placeholder; an empty
    ''' grid gives an empty string.
    ''' </summary>
    Friend Shared Function Names(ByVal grid As DataGridView) As String
        Return String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(ColNumber.GasName).Value)))
    End Function

    ''' <summary>
    ''' Calls a private grid handler directly, with the gas table as sender and a left double-click
    ''' at column col on that gas's row, as the form's events would.
    ''' </summary>
    Private Shared Sub ClickCell(ByVal f As frmMain, ByVal handler As String, ByVal col As Integer, ByVal gas As String)
        Ui.CallPrivate(f, handler, f.gridGasTable, New DataGridViewCellMouseEventArgs(col, RowOf(f, gas).Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
    End Sub

    <Fact>
    Public Sub LampButtonLoadsThatLampsWorkingList()
        Dim f As frmMain = Ui.StartMain()

        ' Picking the lamp also loads its working file, marks the button and puts the file name in
        ' the title.
        f.btnPXL.PerformClick()

        Assert.Equal("10.0 eV", g_eV)
        Assert.True(File.Exists("PIDlist.pxl"))
        Assert.Equal(Drawing.Color.Lime, f.btnPXL.BackColor)
        Assert.Contains("PIDlist.pxl", f.Text)
        Assert.Equal("Benzene,Butadiene,Isobutylene,Toluene,Xylene", Names(f.gridGasTable))
    End Sub

    <Fact>
    Public Sub SavePromptCancelStaysNoDiscardsYesSaves()
        Dim f As frmMain = Ui.StartMain()
        RowOf(f, "Acetone").Cells(ColNumber.ShortName).Value = "AAA"
        ' Marking the list as edited makes the lamp switch ask about saving; Cancel keeps the
        ' current 10.6 eV list.
        g_edit_sts = True

        Ui.Answer(Ui.Press("Cancel"))
        f.btnPUL.PerformClick()
        Assert.Equal("10.6 eV", g_eV)

        ' Yes saves and switches to 11.7 eV, and the second prompt names the list being left.
        Ui.Answer(Ui.Press("Yes"))
        f.btnPUL.PerformClick()
        Assert.Equal("11.7 eV", g_eV)
        Assert.Contains("(10.6 eV)", Ui.Messages(1))

        ' The form closes with No and starts fresh in the same folder, so AAA can only come from
        ' the save made by Yes.
        Ui.Answer(Ui.Press("No"))
        f.Close()
        f = Ui.StartMain(dir:=Environment.CurrentDirectory)
        Assert.Equal("AAA", RowOf(f, "Acetone").Cells(ColNumber.ShortName).Value)
    End Sub

    <Fact>
    Public Sub SuperUserClosingWithYesWritesTheCsvTheNextStartLoads()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        SelectRow(f, "Toluene")
        f.mnuDefault.PerformClick()

        Ui.Answer(Ui.Press("Yes"))
        f.Close()

        ' Yes on closing wrote PIDlist.csv, and the next start reads the default back from it.
        Assert.True(File.Exists("PIDlist.csv"))
        f = Ui.StartMain(dir:=Environment.CurrentDirectory, level:=UserLevel.SuperUser)
        Dim tag As stTag = RowOf(f, "Toluene").Tag
        Assert.Equal(tag.id, g_SelectedPID)

        ' A file of another layout is refused after the import has dropped the default gas.
        File.WriteAllLines("other.txt", {"Name;Value"})
        ' The answers go in order: the picker returns other.txt, then No to the import question,
        ' OK to the refusal and Yes to the closing prompt.
        Ui.Answer(Ui.Choose(Path.GetFullPath("other.txt")), Ui.Press("No"), Ui.Press("OK"), Ui.Press("Yes"))
        f.btnImport.PerformClick()
        f.Close()
        f = Ui.StartMain(dir:=Environment.CurrentDirectory, level:=UserLevel.SuperUser)
        ' The default saved after the refused import is Isobutylene, not Toluene.
        tag = RowOf(f, "Isobutylene").Tag
        Assert.Equal(tag.id, g_SelectedPID)
    End Sub

    <Fact>
    Public Sub ImportYesKeepsCurrentSettingsOfGasesWithTheSameName()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        ' This is a user setting the import must keep, since the file has no alarm columns.
        RowOf(f, "Acetone").Cells(ColNumber.PpmAlarm1).Value = "300.0"
        File.WriteAllLines("free.csv", {"Gas name,Formula,CAS number,Factor", "Acetone,C3H6O,67-64-1,1.2", "Hexane,C6H14,110-54-3,4.5"})

        ' Yes keeps the current settings of gases that have the same name.
        Ui.Answer(Ui.Choose(Path.GetFullPath("free.csv")), Ui.Press("Yes"))
        f.btnImport.PerformClick()

        ' Benzene, Styrene, Toluene and Xylene are gone, while Isobutylene stays even though the
        ' file lacks it.
        Assert.Equal("Acetone,Hexane,Isobutylene", Names(f.gridGasTable))
        ' The alarm edited above survives, while the factor comes from the file; no favourites
        ' remain.
        Assert.Equal("300.0", RowOf(f, "Acetone").Cells(ColNumber.PpmAlarm1).Value)
        Assert.Equal("1.2", RowOf(f, "Acetone").Cells(ColNumber.Factor).Value)
        Assert.Equal("", Names(f.gridUsual))
        Dim tag As stTag = RowOf(f, "Isobutylene").Tag
        Assert.Equal(tag.id, g_SelectedPID)
    End Sub

    <Fact>
    Public Sub ExportedListImportsBackTheSame()
        Dim f As frmMain = Ui.StartMain()
        Dim target As String = Path.GetFullPath("copy.pgl")
        SelectRow(f, "Xylene")
        f.btnAdd.PerformClick()
        ' Xylene joins the favourites and becomes the default before the export.
        f.mnuDefault.PerformClick()

        Ui.Answer(Ui.Choose(target))
        f.btnExport.PerformClick()
        ' The default and favourites are then changed, so the import must bring both back from
        ' copy.pgl.
        SelectRow(f, "Acetone")
        f.mnuDefault.PerformClick()
        f.gridUsual.Rows.Clear()
        Ui.Answer(Ui.Choose(target), Ui.Press("No"))
        f.btnImport.PerformClick()

        ' The favourites are the three starting ones plus Xylene, and the version also comes from
        ' the file.
        Assert.Equal("Acetone,Benzene,Isobutylene,Styrene,Toluene,Xylene", Names(f.gridGasTable))
        Assert.Equal("Benzene,Isobutylene,Toluene,Xylene", Names(f.gridUsual))
        Dim tag As stTag = RowOf(f, "Xylene").Tag
        Assert.Equal(tag.id, g_SelectedPID)
        Assert.Equal("PGL-2026.12.01", g_ListVersion)
    End Sub

    <Fact>
    Public Sub GasDialogStoresCheckedValuesAndRefusesBadOnes()
        Dim f As frmMain = Ui.StartMain()
        Dim kept As String = Nothing
        ' The name box is locked for an existing gas. The 001 boxes fill ppb columns and the 002
        ' boxes ppm ones, as the asserts below show.
        Dim edit = Sub(dialog As Form)
                       Dim gas As frmGas = CType(dialog, frmGas)
                       Assert.False(gas.txtGasName.Enabled)
                       gas.txtShortName.Text = "bz"
                       gas.txtPis001_1stAlm.Text = "500"
                       gas.txtPis002_1stAlm.Text = "0.84"
                       gas.btnPis001_Stel.PerformClick()
                       gas.IDOK.PerformClick()
                   End Sub
        ' Enters a ppb first alarm of 2000, which the dialog refuses with STRING_022.
        Dim badOrder = Sub(dialog As Form)
                           CType(dialog, frmGas).txtPis001_1stAlm.Text = "2000"
                           CType(dialog, frmGas).IDOK.PerformClick()
                       End Sub

        ' An invalid value, as a loaded list may hold: the row shows the warning, the count has it.
        Dim row As DataGridViewRow = RowOf(f, "Benzene")
        ' Writes an invalid value straight into the cell; CheckValues puts an image in column 0
        ' and counts the row in errCnt.
        row.Cells(ColNumber.PpbAlarm1).Value = "1..5"
        f.CheckValues(row)
        Assert.IsAssignableFrom(Of Drawing.Image)(row.Cells(0).FormattedValue)
        Assert.Equal(1, errCnt)

        Ui.Answer(edit)
        ClickCell(f, "gridGasTable_CellMouseDoubleClick", 1, "Benzene")
        Assert.StartsWith("0 ", f.lblErrCnt.Text)
        ' The short name is upper-cased and 0.84 is kept to one decimal; the STEL button left the
        ' ppb STEL as a dash, and Benzene's favourite row follows.
        Assert.Equal("BZ", row.Cells(ColNumber.ShortName).Value)
        Assert.Equal("0.8", row.Cells(ColNumber.PpmAlarm1).Value)
        Assert.Equal("-", row.Cells(ColNumber.PpbSTEL).Value)
        Assert.Equal("BZ", f.gridUsual.Rows(0).Cells(ColNumber.ShortName).Value)

        ' The first answer is the refused dialog, then OK to its message, then the reopened
        ' dialog, which still shows 2000 and is cancelled, leaving the row at 500.
        Ui.Answer(badOrder, Ui.Press("OK"), Sub(dialog)
                                                kept = CType(dialog, frmGas).txtPis001_1stAlm.Text
                                                CType(dialog, frmGas).IDCANCEL.PerformClick()
                                            End Sub)
        ClickCell(f, "gridGasTable_CellMouseDoubleClick", 1, "Benzene")
        Assert.Equal(GX6000PID.My.Resources.STRING_022, Ui.Messages(0))
        Assert.Equal("2000", kept)
        Assert.Equal("500", CStr(row.Cells(ColNumber.PpbAlarm1).Value))
    End Sub

    <Fact>
    Public Sub SuperUserAddsAGasFromTheNewRowLine()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        Dim add = Sub(dialog As Form)
                      Dim gas As frmGas = CType(dialog, frmGas)
                      ' A new gas starts with 400.0 as its ppm first alarm, and a lower-case name
                      ' is stored capitalised.
                      Assert.Equal("400.0", gas.txtPis002_1stAlm.Text)
                      gas.txtGasName.Text = "hexane"
                      gas.txtFormula.Text = "C6H14"
                      gas.txtFactor.Text = "4.5"
                      gas.IDOK.PerformClick()
                  End Sub

        Ui.Answer(add)
        ' Double-clicking the new-row line opens the dialog for an added gas.
        Ui.CallPrivate(f, "gridGasTable_CellMouseDoubleClick", f.gridGasTable, New DataGridViewCellMouseEventArgs(1, f.gridGasTable.NewRowIndex, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))

        Assert.Empty(Ui.Messages)
        ' No message is shown, and the gas is appended at the end rather than sorted in.
        Assert.Equal("Acetone,Benzene,Isobutylene,Styrene,Toluene,Xylene,Hexane", Names(f.gridGasTable))
        Assert.Equal("400.0", RowOf(f, "Hexane").Cells(ColNumber.PpmAlarm1).Value)
    End Sub

    <Fact>
    Public Sub ContextMenuDeletesOnlyForSuperUserAndSetsTheDefault()
        Dim f As frmMain = Ui.StartMain()
        SelectRow(f, "Acetone")
        ' Called directly, as opening the menu would; for the normal user delete stays disabled.
        Ui.CallPrivate(f, "ContextMenuStrip1_Opened", f.ContextMenuStrip1, EventArgs.Empty)
        Assert.False(f.mnuDelete.Enabled)
        ' Clearing the upload flag first shows that choosing a default sets it again.
        RowOf(f, "Acetone").Cells(ColNumber.Upload).Value = False
        f.mnuDefault.PerformClick()
        Dim tag As stTag = RowOf(f, "Acetone").Tag
        Assert.Equal(tag.id, g_SelectedPID)
        Assert.True(RowOf(f, "Acetone").Cells(ColNumber.Upload).Value)

        nUserLevel = UserLevel.SuperUser
        ' A faulty factor flags the row, so deleting that row below must bring the error count
        ' back to 0.
        RowOf(f, "Styrene").Cells(ColNumber.Factor).Value = "abc"
        f.CheckValues(RowOf(f, "Styrene"))
        Assert.IsAssignableFrom(Of Drawing.Image)(RowOf(f, "Styrene").Cells(0).FormattedValue)
        SelectRow(f, "Styrene")
        Ui.CallPrivate(f, "ContextMenuStrip1_Opened", f.ContextMenuStrip1, EventArgs.Empty)
        Assert.True(f.mnuDelete.Enabled)
        Ui.Answer(Ui.Press("OK"))
        f.mnuDelete.PerformClick()
        Assert.Equal("Acetone,Benzene,Isobutylene,Toluene,Xylene", Names(f.gridGasTable))
        Assert.StartsWith("0 ", f.lblErrCnt.Text)
    End Sub

    <Fact>
    Public Sub UploadFlagsRefuseTheProtectedGases()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        ' Styrene becomes the default, one of the three gases whose flag can't be cleared below.
        SelectRow(f, "Styrene")
        f.mnuDefault.PerformClick()

        ' Acetone's flag clears and the count reads 5/6; the three refusals that follow each show
        ' their own message.
        ClickCell(f, "gridGasTable_CellMouseClick", ColNumber.Upload, "Acetone")
        Assert.False(RowOf(f, "Acetone").Cells(ColNumber.Upload).Value)
        Assert.StartsWith("5/6 ", f.lblItemCnt.Text)
        Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
        ClickCell(f, "gridGasTable_CellMouseClick", ColNumber.Upload, "Isobutylene")
        ClickCell(f, "gridGasTable_CellMouseClick", ColNumber.Upload, "Benzene")
        ClickCell(f, "gridGasTable_CellMouseClick", ColNumber.Upload, "Styrene")
        Assert.Equal({GX6000PID.My.Resources.STRING_028, GX6000PID.My.Resources.STRING_026, GX6000PID.My.Resources.STRING_027}, Ui.Messages)

        ' Checking all flags every row; unchecking asks first and leaves four rows flagged.
        f.chkAll.Checked = True
        Assert.StartsWith("6/6 ", f.lblItemCnt.Text)
        Ui.Answer(Ui.Press("OK"))
        f.chkAll.Checked = False
        Assert.StartsWith("4/6 ", f.lblItemCnt.Text)
    End Sub

    <Fact>
    Public Sub FavouritesAreAddedMovedRemovedAndSavedWithTheList()
        Dim f As frmMain = Ui.StartMain()
        f.chkEditUsual.Checked = True
        SelectRow(f, "Xylene")
        f.btnAdd.PerformClick()
        Ui.Answer(Ui.Press("OK"))
        ' Adding Xylene a second time is refused with a message naming it.
        f.btnAdd.PerformClick()
        Assert.Equal("Xylene " & GX6000PID.My.Resources.STRING_016, Ui.Messages(0))

        f.gridUsual.ClearSelection()
        ' Row 3, Xylene, moves up one place past Toluene; Benzene is then removed from row 0.
        f.gridUsual.Rows(3).Selected = True
        f.btnUp.PerformClick()
        Assert.Equal("Benzene,Isobutylene,Xylene,Toluene", Names(f.gridUsual))
        f.gridUsual.ClearSelection()
        f.gridUsual.Rows(0).Selected = True
        f.btnRemove.PerformClick()
        Assert.Equal("Isobutylene,Xylene,Toluene", Names(f.gridUsual))

        ' Yes on closing saves the favourites with the list, and the next start shows them.
        Ui.Answer(Ui.Press("Yes"))
        f.Close()
        f = Ui.StartMain(dir:=Environment.CurrentDirectory)
        Assert.Equal("Isobutylene,Xylene,Toluene", Names(f.gridUsual))
    End Sub

    <Fact>
    Public Sub DataVersionIsPaddedAndExported()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        f.txtDataVersion.Text = "  V2 "
        ' Validation trims the text and pads it to 14 characters: "V2" plus 12 spaces.
        Ui.CallPrivate(f, "txtDataVersion_Validating", f.txtDataVersion, New ComponentModel.CancelEventArgs())
        Assert.Equal("V2            ", g_ListVersion)

        ' The version becomes the last field of the CSV's first line.
        Ui.CallPrivate(f, "SaveCsvFile", "list.csv", g_SelectedPID, g_ListVersion)
        Assert.EndsWith(",V2            ", File.ReadAllLines("list.csv")(0))
    End Sub

    <Fact>
    Public Sub SavedListKeepsDefaultAndFavouritesAfterADeleteAndAnAdd()
        Dim f As frmMain = Ui.StartMain(UserLevel.SuperUser)
        SelectRow(f, "Acetone")
        Ui.Answer(Ui.Press("OK"))
        ' Acetone is deleted, then Acrolein is added straight into the grid with 14 cell values
        ' and a tag of id 99.
        f.mnuDelete.PerformClick()
        Dim row As DataGridViewRow = f.gridGasTable.Rows(f.gridGasTable.Rows.Add())
        row.SetValues(Nothing, "Acrolein", "C3H4O", "3.9", "ACR", "5000", "10000", "-", "-", "400.0", "1000", "-", "-", True)
        row.Tag = New stTag With {.id = 99, .valid = True}

        Ui.CallPrivate(f, "SaveCsvFile", "PIDlist.csv", g_SelectedPID, g_ListVersion)
        f = Ui.StartMain(dir:=Environment.CurrentDirectory, level:=UserLevel.SuperUser)

        ' FindGasTableItem gives the row index of the default's id; after the delete and the add,
        ' the default and favourites are still the starting ones.
        Assert.Equal("Isobutylene", CStr(f.gridGasTable.Rows(f.FindGasTableItem(g_SelectedPID)).Cells(ColNumber.GasName).Value))
        Assert.Equal("Benzene,Isobutylene,Toluene", Names(f.gridUsual))
    End Sub
End Class
