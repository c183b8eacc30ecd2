Imports System.IO
Imports System.Reflection
Imports GX6000PID

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main form as the program does, in an empty work folder, and answers the modal
''' dialogs it opens so that no test waits on one.
''' </summary>
Friend Module Ui
    Private WithEvents tmr As Timer
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    ''' <summary>Texts of the message boxes that were answered, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)

    ''' <summary>Opens the main window in a new empty work folder, as the user level given.</summary>
    Friend Function StartMain(Optional ByVal level As modApplication.UserLevel = modApplication.UserLevel.Normal) As frmMain
        Dim dir As String = Path.Combine(Path.GetTempPath(), "gx6000pid-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The test host is the running exe here, so the default lists go beside it as they do beside
        ' the program's exe.
        For Each ext In {".pgl", ".pxl", ".pul"}
            Dim def As String = Path.Combine(Application.StartupPath, "PIDlistDef" & ext)
            If Not File.Exists(def) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PIDlistDef" & ext), def)
        Next
        Environment.CurrentDirectory = dir
        GX6000PID.My.MyProject.Forms.frmMain = Nothing
        g_eV = "10.6 eV"
        g_edit_sts = False
        g_DevEnv = False
        g_SelectedPID = 0
        Messages.Clear()
        answers.Clear()
        Dim f As frmMain = GX6000PID.My.MyProject.Forms.frmMain
        f.Show()
        If level <> modApplication.UserLevel.Normal Then
            nUserLevel = level
        End If
        Return f
    End Function

    ''' <summary>Queues one answer a modal dialog: each runs on the next dialog that opens.</summary>
    Friend Sub Answer(ByVal ParamArray actions As Action(Of Form)())
        For Each a In actions
            answers.Enqueue(a)
        Next
        If tmr Is Nothing Then
            tmr = New Timer()
            tmr.Interval = 50
        End If
        tmr.Start()
    End Sub

    ''' <summary>An answer that presses the message box button with this text.</summary>
    Friend Function Press(ByVal buttonText As String) As Action(Of Form)
        Return Sub(box As Form)
                   Dim field As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If field IsNot Nothing Then Messages.Add(CStr(field.GetValue(box)))
                   For Each c As Control In box.Controls
                       If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = buttonText Then
                           CType(c, Button).PerformClick()
                           Return
                       End If
                   Next
                   Throw New InvalidOperationException("no button " & buttonText)
               End Sub
    End Function

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        If answers.Count = 0 Then
            tmr.Stop()
            Return
        End If
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible Then
                answers.Dequeue()(f)
                Return
            End If
        Next
    End Sub

    ''' <summary>Calls a private member of the main form, as its own handlers do.</summary>
    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function
End Module
