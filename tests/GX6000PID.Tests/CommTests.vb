Imports System.IO
Imports GX6000PID

''' <summary>
''' Talking to the instrument: the stand-in instrument, on the far end of a socat pty pair that
''' each test starts for itself.
''' </summary>
Public Class CommTests
    Implements IDisposable

    ''' <summary>
    ''' Both processes belong to one test; the silence test kills the instrument itself, so Dispose
    ''' checks HasExited first.
    ''' </summary>
    Private socat As Process
    Private instrument As Process
    Private ReadOnly instrumentSaid As New Text.StringBuilder

    Private Function Connect(Optional ByVal romNo As String = "06000", Optional ByVal level As UserLevel = UserLevel.Normal) As frmMain
        Dim dir As String = Path.Combine(Path.GetTempPath(), "gx6000pid-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim pc As String = Path.Combine(dir, "pc"), dev As String = Path.Combine(dir, "dev")
        ' Raw mode without echo passes frame bytes unchanged and sends no frame back to its
        ' writer.
        socat = Process.Start(New ProcessStartInfo("socat", String.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", pc, dev)) With {.UseShellExecute = False})
        ' The links appear asynchronously: up to 100 checks 50 ms apart, and the test goes on
        ' regardless.
        For i As Integer = 1 To 100
            If File.Exists(pc) AndAlso File.Exists(dev) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instrument.exe")
        instrument = New Process With {.StartInfo = New ProcessStartInfo("mono", String.Format("""{0}"" {1} {2}", exe, dev, romNo)) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler instrument.OutputDataReceived, Sub(s, e)
                                                      SyncLock instrumentSaid
                                                          instrumentSaid.AppendLine(e.Data)
                                                      End SyncLock
                                                  End Sub
        instrument.Start()
        instrument.BeginOutputReadLine()
        ' While this is set, RKComm.GetUsbSerials returns exactly this path; Dispose clears it.
        Environment.SetEnvironmentVariable("RKCOMM_PORT", pc)
        Return Ui.StartMain(level, dir)
    End Function

    ''' <summary>
    ''' The pause lets the asynchronous reader deliver the latest lines before the snapshot is
    ''' taken.
    ''' </summary>
    Private Function Said() As String
        Threading.Thread.Sleep(300)
        SyncLock instrumentSaid
            Return instrumentSaid.ToString()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("RKCOMM_PORT", Nothing)
        For Each p In {instrument, socat}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        Next
    End Sub

    <Fact>
    Public Sub UploadIsReadBackAndCompared()
        Dim f As frmMain = Connect(level:=UserLevel.SuperUser)

        Ui.Answer(Ui.Press("OK"))
        f.btnUpload.PerformClick()

        Assert.Equal({GX6000PID.My.Resources.STRING_011}, Ui.Messages)
        Assert.Contains("LI,W,006,XYL,00046,C8H10", Said())
        Assert.False(File.Exists("Upload.tmp"))

        ' No favourites, and a gas numbered last that sorts first: Isobutylene alone (002) becomes
        ' the favourite, whatever row the user had selected.
        File.WriteAllLines("free.csv", {"Gas name,Formula,CAS number,Factor", "2-Butanone,C4H8O,78-93-3,0.9", "Benzene,C6H6,71-43-2,0.5"})
        Ui.Answer(Ui.Choose(Path.GetFullPath("free.csv")), Ui.Press("No"), Ui.Press("OK"))
        f.btnImport.PerformClick()
        f.gridGasTable.Rows(0).Selected = True
        f.btnUpload.PerformClick()

        ' Index 1 holds the import's message.
        Assert.Equal(GX6000PID.My.Resources.STRING_011, Ui.Messages(2))
        Assert.Equal("Isobutylene", ListTests.Names(f.gridUsual))
    End Sub

    <Fact>
    Public Sub DownloadBringsTheInstrumentsListBack()
        Dim f As frmMain = Connect()
        ' After the upload the grid and version are wiped, so whatever is asserted below came from
        ' the instrument.
        f.btnPUL.PerformClick()
        Ui.Answer(Ui.Press("OK"))
        f.btnUpload.PerformClick()
        f.gridGasTable.Rows.Clear()
        g_ListVersion = ""

        Ui.Answer(Ui.Press("OK"))
        f.btnDownload.PerformClick()

        Assert.Equal(GX6000PID.My.Resources.STRING_009, Ui.Messages(1))
        Assert.Equal("Chloroform,Formaldehyde,Isobutylene,Methanol,Methylene chloride", ListTests.Names(f.gridGasTable))
        Assert.Equal("Formaldehyde,Isobutylene,Methylene chloride", ListTests.Names(f.gridUsual))
        ' Row 4, the fifth name in order, is Methylene chloride.
        Assert.Equal("125", CStr(f.gridGasTable.Rows(4).Cells(ColNumber.PpmSTEL).Value))
        Assert.Equal("PUL-2026.12.01", g_ListVersion)
        Assert.Contains("SN-STANDIN-000000001", f.Text)
    End Sub

    <Fact>
    Public Sub DetectorOffIsSentAndLoggedInDevelopmentMode()
        Dim f As frmMain = Connect()
        g_DevEnv = True
        f.tmrCommStat.Stop()
        commFlag = False

        ' With commFlag cleared the tick paints the status red; once the detector-off command has
        ' been answered, it paints it green.
        Ui.CallPrivate(f, "Timer1_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(Drawing.Color.FromArgb(255, 0, 0), f.lblCommStat.ForeColor)
        f.btnDetectorOff.PerformClick()
        Ui.CallPrivate(f, "Timer1_Tick", Nothing, EventArgs.Empty)

        Assert.Contains("detector off", Said())
        Assert.Equal(Drawing.Color.FromArgb(0, 255, 0), f.lblCommStat.ForeColor)
        ' The log in the current folder shows sent frames after "> ", with STX and ETX written by
        ' name.
        Assert.Contains("> [STX]00RO,W,[ETX]", File.ReadAllText("Gx6000PidComm.log"))
    End Sub

    <Fact>
    Public Sub EraseFlashEmptiesTheLampsList()
        Dim f As frmMain = Connect()
        Ui.Answer(Ui.Press("OK"))
        f.btnUpload.PerformClick()

        ' As the /DE switch does at the start.
        g_DevEnv = True
        f.btnEraseFlash.Visible = True

        Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
        f.btnEraseFlash.PerformClick()
        f.btnDownload.PerformClick()

        Assert.Equal(GX6000PID.My.Resources.STRING_014, Ui.Messages(2))
        Assert.Contains("LE,W,511", Said())
        Assert.Equal(0, f.gridGasTable.Rows.Count)
    End Sub

    <Fact>
    Public Sub FactoryModeUploadsAllThreeDefaultLists()
        Dim f As frmMain = Connect(level:=UserLevel.Seizo)

        Ui.Answer(Ui.Press("OK"))
        f.btnUpload.PerformClick()

        Dim log As String = Said()
        Assert.Equal({GX6000PID.My.Resources.STRING_011}, Ui.Messages)
        ' LV goes to lamp 0. L6 and 16 name lamps 1 and 2, where digit 6 picks Ops(5), which is LV
        ' again, so each lamp gets one version write.
        Assert.Contains("LV,W,PGL-2026.12.01", log)
        Assert.Contains("L6,W,PXL-2026.12.01", log)
        Assert.Contains("16,W,PUL-2026.12.01", log)
    End Sub

    <Fact>
    Public Sub DownloadRefusesAnOldRomBadRepliesAndSilence()
        Dim f As frmMain = Connect(romNo:="05605")
        f.btnPXL.PerformClick()
        Ui.Answer(Ui.Press("OK"))
        f.btnDownload.PerformClick()
        ' STRING_030 is also what a silent instrument gives below, when the ROM check fails.
        Assert.Equal(GX6000PID.My.Resources.STRING_030, Ui.Messages(0))

        f.btnPGL.PerformClick()
        Dim reply As String = ""
        Assert.True(SendCommand("LN,W,A009" & String.Concat(Enumerable.Repeat(",****", 25)), reply))
        Ui.Answer(Ui.Press("OK"))
        f.btnDownload.PerformClick()
        ' A default-gas slot beyond the favourites: the error is shown and the download fails.
        Assert.True(SendCommand("LS,W,0,031", reply))
        Ui.Answer(Ui.Press("OK"), Ui.Press("OK"), Ui.Press("OK"))
        f.btnDownload.PerformClick()
        Assert.Equal(GX6000PID.My.Resources.STRING_010, Ui.Messages.Last())
        ' Drops the three messages of the failed attempt, leaving one per attempt.
        Ui.Messages.RemoveRange(2, 3)
        ' With one group left, the download is expected to ask for record 001.
        Assert.True(SendCommand("LN,W,A001", reply))
        Ui.Answer(Ui.Press("OK"))
        f.btnDownload.PerformClick()

        Assert.Contains("LI,R,001", Said())
        instrument.Kill()
        instrument.WaitForExit()
        ' With no answer the ROM check fails, and each try refuses the download.
        f.btnPXL.PerformClick()
        Ui.Answer(Ui.Press("OK"), Ui.Press("OK"))
        f.btnDownload.PerformClick()
        f.btnDownload.PerformClick()

        ' The list holds the ROM refusal, STRING_010 from the A009 and A001 downloads, then one
        ' ROM refusal for each silent try.
        Assert.Equal({GX6000PID.My.Resources.STRING_030, GX6000PID.My.Resources.STRING_010, GX6000PID.My.Resources.STRING_010, GX6000PID.My.Resources.STRING_030, GX6000PID.My.Resources.STRING_030}, Ui.Messages)
    End Sub
End Class
