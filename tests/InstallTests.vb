Imports System.Text
Imports cspInstall

''' <summary>
''' Runs the install button end to end against the test database: the constructor resets the file
''' rows, each test installs into its own temporary bin folder, and AssertInstalled checks the
''' outcome the tests share.
''' </summary>
Public Class InstallTests
    Private Const Code As String = "99990002"
    ''' <summary>
    ''' Stored with every file row; AssertInstalled expects a.txt to carry this as its last write
    ''' time, not the time it was written.
    ''' </summary>
    Private ReadOnly WriteTime As New Date(2020, 5, 6, 7, 8, 9)
    Private ReadOnly Root As String = NewFolder()
    Private ReadOnly Bin As String = Path.Combine(Root, "bin")

    ' cpm.eclickfiles: a.txt at the top, b.txt in \sub, and c.txt whose path leaves the install folder.
    Public Sub New()
        ' Deletes every file row, not only this test's, so the server holds exactly the three
        ' files below; TestEnv turns off parallel tests, so no other test's rows are lost mid-run.
        Exec("DELETE FROM cpm.eclickfiles")
        AddFile("", "a.txt", "new a", 149)
        AddFile("\sub", "b.txt", "b", 150)
        AddFile("\..\outside", "c.txt", "c", 1)
        Exec("REPLACE INTO cpm.eclickhospital VALUES (@p0, '설치의원')", Code)
        ' A hospital-wide row (empty computer name); a fresh install is expected to write it as
        ' SERVER=db under [0001].
        Exec("REPLACE INTO cpm.eclicksuclient VALUES (@p0, '', '0001', 'SERVER', 'db')", Code)
        Directory.CreateDirectory(Bin)
    End Sub

    Private Sub AddFile(dir As String, name As String, text As String, version As Integer)
        Dim bytes = Encoding.UTF8.GetBytes(text)
        ' Each row carries the gzip-compressed bytes followed by the uncompressed length, for
        ' example 5 for "new a".
        Exec("INSERT INTO cpm.eclickfiles VALUES (@p0, @p1, @p2, '1.0.0.0', @p3, @p4, @p5)", name, dir, version, WriteTime, GZipUtils.Compress(bytes), bytes.Length)
    End Sub

    Private Function Ini(section As String, key As String) As String
        Return modUpdate.IniFile_Read(Path.Combine(Bin, "SuClient.ini"), section, key)
    End Function

    Private Sub AssertInstalled()
        Assert.Equal("new a", File.ReadAllText(Path.Combine(Bin, "a.txt")))
        Assert.Equal(WriteTime, File.GetLastWriteTime(Path.Combine(Bin, "a.txt")))
        Assert.Equal("b", File.ReadAllText(Path.Combine(Bin, "sub", "b.txt")))
        ' c.txt's folder \..\outside would resolve to Root\outside, so that folder must never be
        ' created.
        Assert.False(Directory.Exists(Path.Combine(Root, "outside")))
        ' DeletedFiles must exist, because GetFiles throws otherwise, and it must end up empty.
        Assert.Empty(Directory.GetFiles(Path.Combine(Bin, "DeletedFiles")))
        ' 150 is MAX(ef_version) over the rows above (b.txt's), the value GetLastVersion reads; it
        ' is expected as both key and value.
        Assert.Equal("150", Ini("0002", "150"))
    End Sub

    <Fact>
    Public Sub InstallWritesTheServersFilesShortcutsAndSuClientIni()
        ' An older a.txt checks that the install overwrites existing files.
        File.WriteAllText(Path.Combine(Bin, "a.txt"), "old a")
        Dim shortcut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "eClick.lnk")
        ' Deleted first, so the Contains check below can pass only on a shortcut that this install
        ' wrote.
        File.Delete(shortcut)
        Dim form = OpenWindow()
        EnterCode(form, Code)
        form.txtInstallPath.Text = Bin

        ' OK answers the single message box, after which the form closes itself.
        Assert.Equal({"설치가 완료되었습니다."}, Answering(Sub() form.btnInstall.PerformClick()))
        Assert.True(form.IsDisposed)
        AssertInstalled()
        Assert.Equal("db", Ini("0001", "SERVER"))
        Assert.Contains($"TargetPath={Bin}\cspMain.exe", File.ReadAllText(shortcut))
    End Sub

    <Fact>
    Public Sub InstallStopsAndSaysSoWhenAFileCannotBeWritten()
        ' A directory at b.txt's path makes writing that file fail.
        Directory.CreateDirectory(Path.Combine(Bin, "sub", "b.txt"))
        Dim form = OpenWindow()
        Try
            EnterCode(form, Code)
            form.txtInstallPath.Text = Bin
            Dim text = Assert.Single(Answering(Sub() form.btnInstall.PerformClick()))
            Assert.StartsWith("설치에 실패하였습니다.", text)
            Assert.Contains($"{Bin}\sub\b.txt", text)
            ' The button is enabled again, so the install can be retried.
            Assert.True(form.btnInstall.Enabled)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReinstallFixesThePathAsksForShortcutsAndStampsTheVersion()
        ' A SuClient.ini beside the program switches the window to reinstall; Finally removes it
        ' so that other tests see a fresh install.
        File.WriteAllText(ProgramFile("SuClient.ini"), "")
        Try
            Dim form = OpenWindow()
            Assert.Equal("eClick 재설치", form.lblTitle.Text)
            Assert.False(form.pnlSetup.Visible)
            Assert.False(form.btnSuClient.Visible)
            Assert.Equal(Application.StartupPath, form.txtInstallPath.Text)

            ' The program's folder is the test host's here: the install goes to a folder of the test's own.
            File.WriteAllText(Path.Combine(Bin, "SuClient.ini"), "[0001]" & vbLf & "SERVER=mine" & vbLf)
            form.txtInstallPath.Text = Bin
            ' Answering No to the shortcut question leaves only the completion message to follow.
            Dim texts = Answering(Sub() form.btnInstall.PerformClick(), DialogResult.No)
            Assert.Equal({"바로가기를 생성하시겠습니까?", "설치가 완료되었습니다."}, texts)
            AssertInstalled()
            ' The existing SERVER=mine survives, so a reinstall keeps the folder's own ini
            ' settings instead of rewriting the hospital's db row.
            Assert.Equal("mine", Ini("0001", "SERVER"))
        Finally
            File.Delete(ProgramFile("SuClient.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub AutoInstallInstallsWithoutClosingMessageAndStartsCspMain()
        Dim built = AppDomain.CurrentDomain.BaseDirectory
        For Each name In {"cspInstall.exe", "DevComponents.DotNetBar2.dll", "MySql.Data.dll"}
            File.Copy(Path.Combine(built, name), Path.Combine(Bin, name))
        Next
        File.Copy(Path.Combine(built, "cspInstall.exe"), Path.Combine(Bin, "cspMain.exe"))
        ' An empty ini in Bin makes the copy running there take the reinstall path.
        File.WriteAllText(Path.Combine(Bin, "SuClient.ini"), "")

        Dim install = Process.Start(New ProcessStartInfo("mono", "cspInstall.exe autoinstall") With {.WorkingDirectory = Bin, .UseShellExecute = False})
        ' The reinstall asks whether to make shortcuts: Enter answers it.
        Process.Start("xdotool", "search --sync --name ^cspInstall$ key Return").WaitForExit(60000)
        Assert.True(install.WaitForExit(60000))
        AssertInstalled()
        ' The installer must have started the cspMain.exe in Bin, itself a copy of cspInstall.exe;
        ' KillStarted fails the test if it did not.
        KillStarted(Bin, "cspMain.exe")
    End Sub
End Class
