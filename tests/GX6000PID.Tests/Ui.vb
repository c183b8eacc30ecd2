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
    Private pending As Boolean
    ''' <summary>Texts of the message boxes that were answered, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)

    ''' <summary>Opens the main window in a new empty work folder, as the user level given.</summary>
    Friend Function StartMain(Optional ByVal level As modApplication.UserLevel = modApplication.UserLevel.Normal, Optional ByVal dir As String = Nothing) As frmMain
        If dir Is Nothing Then dir = Path.Combine(Path.GetTempPath(), "gx6000pid-" & Guid.NewGuid().ToString("N"))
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
        If tmr Is Nothing Then
            tmr = New Timer()
            tmr.Interval = 50
            tmr.Start()
        End If
        Dim f As frmMain = GX6000PID.My.MyProject.Forms.frmMain
        f.Show()
        If level <> modApplication.UserLevel.Normal Then
            ' The switch is read from the command line in Load; the same settings and list follow here.
            nUserLevel = level
            f.gridGasTable.AllowUserToAddRows = (level = modApplication.UserLevel.SuperUser)
            f.txtDataVersion.ReadOnly = (level <> modApplication.UserLevel.SuperUser)
            f.btnPGL.PerformClick()
        End If
        Return f
    End Function

    ''' <summary>Queues one answer a modal dialog: each runs on the next dialog that opens.</summary>
    Friend Sub Answer(ByVal ParamArray actions As Action(Of Form)())
        For Each a In actions
            answers.Enqueue(a)
        Next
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

    ''' <summary>An answer that types a path into a file dialog and presses its Open or Save button.</summary>
    Friend Function Choose(ByVal fileName As String) As Action(Of Form)
        Return Sub(dialog As Form)
                   Dim name As ComboBox = Find(Of ComboBox)(dialog, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   name.Text = fileName
                   Find(Of Button)(dialog, Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>The first control of type T below parent that passes the check.</summary>
    Friend Function Find(Of T As Control)(ByVal parent As Control, ByVal check As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso check(CType(c, T)) Then Return CType(c, T)
            Dim inner As T = Find(Of T)(c, check)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        If pending Then Return
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim f As Form = Application.OpenForms(i)
            ' The communication dialog closes by itself when its exchange ends.
            If f.Modal AndAlso f.Visible AndAlso Not TypeOf f Is frmComm Then
                If answers.Count > 0 Then
                    ' Posted, so that a dialog the answer opens runs outside this tick.
                    Dim answer As Action(Of Form) = answers.Dequeue()
                    pending = True
                    f.BeginInvoke(New Action(Sub()
                                                 pending = False
                                                 Try
                                                     answer(f)
                                                 Catch ex As Exception
                                                     Messages.Add("answer failed: " & ex.Message)
                                                     f.DialogResult = DialogResult.Cancel
                                                 End Try
                                             End Sub))
                Else
                    ' A dialog nobody expected is closed, so the test fails instead of waiting.
                    Messages.Add("unexpected dialog " & f.Text)
                    f.DialogResult = DialogResult.Cancel
                End If
                Return
            End If
        Next
    End Sub

    ''' <summary>Calls a private member of the main form, as its own handlers do.</summary>
    Friend Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function
End Module
