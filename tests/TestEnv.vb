Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports cspInstall

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests share: the server the settings name, the window as ModInstall opens it, and its message boxes.
Friend Module TestEnv
    ' The program runs from its own folder, which under the test host is Application.StartupPath.
    Friend Function ProgramFile(name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function

    Friend Sub Exec(sql As String, ParamArray values() As Object)
        Dim con As MySqlConnection = Nothing
        With Global.cspInstall.My.MySettings.Default
            myConnection(con, .SVR_IP, .SVR_PORT, .SVR_UID, .SVR_PWD)
        End With
        Using con
            Dim cmd As New MySqlCommand(sql, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "cspInstallTest" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' Opens the window; its cspInstall.exe must stand in the program's folder for the version label.
    Friend Function OpenWindow() As frmMainUpdate
        File.Copy(GetType(frmMainUpdate).Assembly.Location, ProgramFile("cspInstall.exe"), True)
        Dim form As New frmMainUpdate
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Types the hospital code and presses Enter in its box.
    Friend Sub EnterCode(form As frmMainUpdate, code As String)
        form.txtYoyangKiho.Text = code
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.txtYoyangKiho, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ' Ends the process that the program started from folder's exe; fails when there is none.
    Friend Sub KillStarted(folder As String, exe As String)
        For i = 1 To 100
            Dim started = (From dir In Directory.GetDirectories("/proc") Where Integer.TryParse(Path.GetFileName(dir), Nothing)
                           Let cmd = CommandLine(dir)
                           Where cmd.Contains(folder) AndAlso cmd.Contains(exe)
                           Select CInt(Path.GetFileName(dir))).FirstOrDefault
            If started <> 0 Then
                Process.GetProcessById(started).Kill()
                Return
            End If
            Threading.Thread.Sleep(100)
        Next
        Assert.Fail($"{exe} was not started from {folder}")
    End Sub

    Private Function CommandLine(processDir As String) As String
        Try
            Return File.ReadAllText(processDir & "/cmdline")
        Catch ex As IOException ' the process has ended meanwhile
            Return ""
        End Try
    End Function

    ' Runs action, answering each message box that it opens; gives their texts.
    Friend Function Answering(action As Action, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                        texts.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                        box.DialogResult = answer
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function
End Module
