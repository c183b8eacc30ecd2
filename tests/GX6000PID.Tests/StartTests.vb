Imports System.IO
Imports GX6000PID

Public Class StartTests
    <Fact>
    Public Sub NormalUserStartLoadsTheDefaultList()
        ' StartMain works in a fresh empty folder, so every file and row checked below comes from
        ' starting alone.
        Dim f As frmMain = Ui.StartMain()

        ' The folder began empty, so starting must write this list itself.
        Assert.True(File.Exists("PIDlist.pgl"))
        Assert.Equal(6, f.gridGasTable.Rows.Count)
        Assert.Equal("Isobutylene", f.gridGasTable.Rows(2).Cells(ColNumber.GasName).Value)
        Assert.StartsWith("6/6 ", f.lblItemCnt.Text)
        Assert.Contains("PIDlist.pgl", f.Text)
        Assert.Equal(3, f.gridUsual.Rows.Count)
    End Sub
End Class
