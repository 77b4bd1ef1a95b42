Imports System.ComponentModel
Imports cspInstall.modUpdate
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient

Public Class frmMainUpdate
    ''' <summary>
    ''' Mirrors the columns of the eclickfiles table. Start_Install fills only FileName and Path
    ''' from its listing query, then reads the other fields into a separate instance for each file.
    ''' </summary>
    Private Structure eclickfiles
        Public FileName As String
        Public Path As String
        Public Version As String
        Public FileVersion As String
        Public LastWriteTime As Date
        Public File() As Byte
        Public fByte As Integer
    End Structure
    ''' <summary>
    ''' Cursor position inside the dragged control at mouse-down. DragMove_MouseMove measures each
    ''' move from this point.
    ''' </summary>
    Private mousePoint As Point
#Region "DragEvent"
    ''' <summary>
    ''' Closes the shared server connection whenever the form closes, including when Load closes it
    ''' after a failed connect or Start_Install closes it after installing.
    ''' </summary>
    Private Sub frmMainUpdate_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ConClose(ServerConnection)
        Me.Dispose()
    End Sub
    Private Sub DragMove_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            mousePoint = New Point(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Moves the form by the cursor's offset from the stored grab point. The control moves along
    ''' with the form, so e.X and e.Y stay relative to the same spot and the grab point never needs
    ''' updating.
    ''' </summary>
    Private Sub DragMove_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - mousePoint.X)
            Me.Top = Me.Top + (e.Y - mousePoint.Y)
        End If
    End Sub

    ''' <summary>
    ''' Makes a borderless area able to drag the window. The constructor uses it for lblTitle and
    ''' pic.
    ''' </summary>
    Private Sub DragEvent(ByVal Ctrl As Control)
        AddHandler Ctrl.MouseDown, AddressOf DragMove_MouseDown
        AddHandler Ctrl.MouseMove, AddressOf DragMove_MouseMove
    End Sub
#End Region
#Region "FileVersion"
    Private Sub SetFileVersion()
        ' Reads the version from cspInstall.exe in the startup folder, not from the running
        ' assembly. A missing file would throw here, inside the constructor.
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo($"{Application.StartupPath}\cspInstall.exe")
        lblVersion.Text = $"v{fvi.FileVersion}"
    End Sub
#End Region
#Region "Form Load & Close"
    Public Sub New()
        InitializeComponent()
        lblHosName.Text = ""
        lblCnt.Text = ""
        DragEvent(lblTitle)
        DragEvent(pic)
        SetFileVersion()
    End Sub
    Private Sub frmMainUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With My.Settings
            ' If the connection fails, the form closes before Vm is created. Every later handler
            ' that touches Vm therefore depends on this connection succeeding.
            If Not myConnection(ServerConnection, .SVR_IP, .SVR_PORT, .SVR_UID, .SVR_PWD) Then ConClose(ServerConnection) : MsgBox("서버 데이터베이스 연결에 실패하였습니다.") : Me.Close() : Exit Sub
            Vm = New SuClientDownLoadViewModel(ServerConnection)
            Vm.InstallCheck()
        End With
    End Sub
#End Region
#Region "프로세스 종료"
    ''' <summary>
    ''' Ends running programs that may hold the files about to be replaced, so the writes in
    ''' Start_Install are less likely to fail on locked files.
    ''' </summary>
    Private Sub KillClickProcesses()
        KillProcess("CLICKTALK")
        KillProcess("cspMain")
        KillProcess("cspSetup")
        KillProcess("cspClickDemon")
    End Sub
    Private Sub KillProcess(ByVal processName As String)
        For Each proc As Process In Process.GetProcessesByName(processName)
            Try
                ' Errors are ignored, so a process that has already exited or is access-denied
                ' does not stop the install.
                proc.Kill()
            Catch
            End Try
        Next
    End Sub
#End Region
#Region "Install"
    Private Sub ControlsEnabled(ByVal [bool] As Boolean)
        btnInstall.Enabled = [bool]
        btnSuClient.Enabled = [bool]
        chkShortCutFile.Enabled = [bool]
        ' Repaints the form right away, because the install then runs synchronously on the UI
        ' thread.
        Application.DoEvents()
    End Sub
    Private Sub btnInstall_Click(sender As Object, e As EventArgs) Handles btnInstall.Click
        Start_Install(True)
    End Sub
    ''' <summary>
    ''' Full install pipeline: download every listed file, register OCX controls, clear replaced
    ''' files, then do the reinstall or fresh-install specific steps. showMessage is False only for
    ''' the autoinstall command-line path.
    ''' </summary>
    Private Sub Start_Install(Optional showMessage As Boolean = True)
        ControlsEnabled(False)
        KillClickProcesses()

        Dim rootPath = Trim(txtInstallPath.Text)
        ' Older copies of overwritten files are moved here first and purged at the end by
        ' Clear_DeletedFiles.
        Dim deletedFilesDir As String = $"{rootPath}\DeletedFiles"
        If Not Directory.Exists(rootPath) Then Directory.CreateDirectory(rootPath)
        If Not Directory.Exists(deletedFilesDir) Then Directory.CreateDirectory(deletedFilesDir)

        Dim _files As New List(Of eclickfiles)
        Dim sql As String
        ' The first pass lists only names and paths. Each file's data is fetched later by its own
        ' query, so only one file's blob row is in memory at a time.
        sql = " SELECT ef_filename, ef_path FROM eclickfiles "
        sql &= " ORDER BY ef_path, ef_filename "
        Dim DT As DataTable = My_SELECT(ServerConnection, sql, "cpm")

        If DT.Rows.Count > 0 Then
            For Each DR As DataRow In DT.Rows
                Dim _eclickfile As New eclickfiles
                With _eclickfile
                    .FileName = DR("ef_filename")
                    .Path = DR("ef_path")
                End With
                _files.Add(_eclickfile)
            Next
        End If
        DT.Dispose()

        ' An empty table ends the install here, before any registration, shortcut or ini step
        ' runs.
        If _files.Count = 0 Then ControlsEnabled(True) : Exit Sub

        Dim totalCnt = _files.Count
        Dim n = 0
        For Each _file As eclickfiles In _files
            Dim folderPath = $"{rootPath}{_file.Path}"
            Dim filePath As String = $"{rootPath}{_file.Path}\{_file.FileName}"

            ' Skips rows whose stored path resolves outside the install root. For example, a Path
            ' of "\..\x" under C:\eClick\bin resolves to C:\eClick\x and is skipped. Skipped rows
            ' still count toward progress so the bar can reach 100.
            If Not IsInsideFolder(rootPath, folderPath) OrElse Not IsInsideFolder(rootPath, filePath) Then
                n += 1
                Continue For
            End If

            If Not Directory.Exists(folderPath) Then Directory.CreateDirectory(folderPath)

            sql = " SELECT ef_version, ef_fileversion, ef_lastwritetime, ef_file, ef_byte FROM eclickfiles "
            sql &= $" WHERE ef_filename = '{MySqlHelper.EscapeString(_file.FileName)}' "
            sql &= $" AND ef_path = '{MySqlHelper.EscapeString(_file.Path)}' "
            DT = My_SELECT(ServerConnection, sql, "cpm")

            If DT.Rows.Count > 0 Then
                Application.DoEvents()
                Dim DR As DataRow = DT.Rows(0)
                Dim _fileData As New eclickfiles
                With _fileData
                    ' This is declared before the label, so jumping back does not reset it. A
                    ' failed write is retried exactly once before the install aborts.
                    Dim alreadyTried As Boolean = False
                    .Version = DR("ef_version")
                    .FileVersion = DR("ef_fileversion")
                    .LastWriteTime = DR("ef_lastwritetime")
                    .File = DR("ef_file")
                    .fByte = DR("ef_byte")
retryWriteFiles:
                    Try
                        ' Moves any existing file aside before writing, so a failed write leaves
                        ' the old copy in DeletedFiles instead of losing it.
                        If File.Exists(filePath) Then GotoDeletedFiles(filePath, deletedFilesDir)
                        DecompressFile_FromByte(.File, filePath)
                        lbProcess.Items.Add($"DownLoad - {filePath}")
                        ' Sets the file's time to the server's stored time after writing it, since
                        ' writing the file sets the local time.
                        File.SetLastWriteTime(filePath, .LastWriteTime)
                        lbProcess.SelectedIndex = lbProcess.Items.Count - 1
                    Catch ex As Exception
                        If Not alreadyTried Then
                            alreadyTried = True
                            GoTo retryWriteFiles
                        End If
                        MsgBox($"설치에 실패하였습니다.{vbCrLf}{filePath}{vbCrLf}{ex.Message}")
                        ControlsEnabled(True)
                        Exit Sub
                    End Try
                End With
            End If

            DT.Dispose() : DT = Nothing

            n += 1
            ' Percent complete, truncated. For example, 3 of 8 gives 37.5, which Int turns into
            ' 37.
            Bar1.Value = Int(n / totalCnt * 100)
            lblCnt.Text = $"{n} of {totalCnt}"
        Next

        ' GetFiles is not recursive, so only OCX files directly in the root folder are registered.
        Dim files() As String = Directory.GetFiles(rootPath)

        For Each path As String In files
            If path.EndsWith(".ocx", StringComparison.CurrentCultureIgnoreCase) Then
                commandExecute("cmd.exe", "cmd /k regsvr32 /s """ & path & """", True, False)
                lbProcess.Items.Add($"Registry - {path}")
                lbProcess.SelectedIndex = lbProcess.Items.Count - 1
            End If
        Next

        ' Deletion errors are swallowed in Clear_DeletedFiles, so locked old copies can remain in
        ' the folder.
        Clear_DeletedFiles(deletedFilesDir)
        Dim LastVersion = Vm.GetLastVersion
        Dim dicFile As String = rootPath & "\SuClient.ini"

        ' A reinstall asks about shortcuts. A fresh install follows the checkbox and also creates
        ' SuClient.ini and checks the framework.
        If Vm.isReInstall Then
            If MsgBox("바로가기를 생성하시겠습니까?", vbYesNo) = vbYes Then
                CreateShortcutFiles(rootPath)
            End If
        Else
            If chkShortCutFile.Checked Then CreateShortcutFiles(rootPath)
            MakeSuClient()
            If Not FrameWork48Check() Then
                Dim fileName = "ndp48-web.exe"
                Dim filePath = $"{InstallDirectory}\{fileName}"
                ' The installer is downloaded only if it is not already cached. It is then
                ' launched without waiting, so this install continues while it runs.
                If Not File.Exists(filePath) Then
                    IxneNex_HTTPDownLoad($"framework/{fileName}", filePath)
                End If
                Process.Start(filePath)
            End If
        End If

        ' The version is written only to an existing ini. On a fresh install, MakeSuClient runs
        ' just before this step.
        If File.Exists(dicFile) Then
            IniFile_Write(dicFile, "0002", "150", LastVersion)
        End If

        ODBC_Setup()

        If showMessage Then MsgBox("설치가 완료되었습니다.")
        ControlsEnabled(True)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Compares fully resolved paths without regard to case. Adding the separator to the base stops
    ''' C:\eClick\bin2 from matching C:\eClick\bin. A path that cannot be resolved counts as
    ''' outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseDir As String, ByVal targetPath As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(baseDir.Replace("\"c, Path.DirectorySeparatorChar)).TrimEnd("\"c, "/"c)
            Dim targetFull As String = Path.GetFullPath(targetPath.Replace("\"c, Path.DirectorySeparatorChar)).TrimEnd("\"c, "/"c)
            If String.Equals(baseFull, targetFull, StringComparison.OrdinalIgnoreCase) Then Return True
            Return targetFull.StartsWith(baseFull & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub CreateShortcutFiles(dirPath As String)
        CreateShortcut(dirPath, "cspMain.exe", "eClick.lnk")
        CreateShortcut(dirPath, "cspSetup.exe", "eClick 환경설정.lnk")
        CreateShortcut(dirPath, "RemoteClient.exe", "원격지원요청.lnk")
    End Sub
    ''' <summary>
    ''' Reads the 32-bit registry view. A missing key or Release value counts as not installed. The
    ''' threshold equals the value that CheckFor45PlusVersion maps to "4.8 or later".
    ''' </summary>
    Private Function FrameWork48Check() As Boolean
        Dim subkey As String = "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\"
        Using ndpKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32).OpenSubKey(subkey)
            If Not IsNothing(ndpKey) AndAlso Not IsNothing(ndpKey.GetValue("Release")) Then
                Return (CInt(ndpKey.GetValue("Release")) >= 528040)
            Else
                Return False
            End If
        End Using
    End Function
    Private Function CheckFor45PlusVersion(ByVal releaseKey As Integer) As String
        ' Cases are tested from the highest value down, so the first threshold that is not above
        ' releaseKey names the version.
        Select Case releaseKey
            Case >= 528040
                Return "4.8 or later"
            Case >= 461808
                Return "4.7.2"
            Case >= 461308
                Return "4.7.1"
            Case >= 460798
                Return "4.7"
            Case >= 394802
                Return "4.6.2"
            Case >= 394254
                Return "4.6.1"
            Case >= 393295
                Return "4.6"
            Case >= 379893
                Return "4.5.2"
            Case >= 378675
                Return "4.5.1"
            Case >= 378389
                Return "4.5"
            Case Else
                ' No 4.5 or later version detected.
                Return "No 4.5"
        End Select
    End Function
    ''' <summary>
    ''' Appends a yyyyMMddHHmmssfff timestamp after the full file name, extension included, so
    ''' repeated replacements of the same file do not collide. Returns False on any error.
    ''' </summary>
    Friend Function GotoDeletedFiles(ByVal FilePath As String, ByVal delPath As String) As Boolean
        Try
            If File.Exists(FilePath) Then
                Dim arr = Split(FilePath, "\")
                Dim fileName = arr(UBound(arr))
                Dim NDir = delPath & "\" & fileName & Format(Date.Now, "yyyyMMddHHmmssfff")
                File.Move(FilePath, NDir)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Friend Sub Clear_DeletedFiles(ByVal delPath As String)
        Dim files As String() = Directory.GetFiles(delPath)
        For Each deletedFile As String In files
            Try
                File.Delete(deletedFile)
            Catch ex As Exception
            End Try
        Next
    End Sub
    Private Sub MakeSuClient()
        Dim rootPath = Trim(txtInstallPath.Text)
        ' Needs the install folder to exist. Called from Start_Install, it always does, because
        ' Start_Install creates the folder first.
        If Not Directory.Exists(rootPath) Then
            MsgBox("eClick설치를 먼저 진행해주세요.")
            Exit Sub
        End If
        Dim dicfile As String = rootPath & "\SuClient.ini"
        Vm.DownLoadSuClient(dicfile, txtComName.Text?.Trim, Nothing, Not Vm.isReInstall)
    End Sub
    Private Sub btnSuClient_Click(sender As Object, e As EventArgs) Handles btnSuClient.Click
        MakeSuClient()
    End Sub
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region
#Region "txt Button CustomClick"
    Private Sub txtInstallPath_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtInstallPath.ButtonCustomClick
        Dim dlg As New FolderBrowserDialog
        If dlg.ShowDialog = DialogResult.OK Then
            txtInstallPath.Text = dlg.SelectedPath
        End If
    End Sub
    Private Sub txtInstallPath_ButtonCustom2Click(sender As Object, e As EventArgs) Handles txtInstallPath.ButtonCustom2Click
        ' Resets the path to the built-in default install folder.
        txtInstallPath.Text = "C:\eClick\bin"
    End Sub
#End Region
#Region "Focus"
    Private Sub frmMainUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown runs after Load, so Vm and the connection exist by this point. Autoinstall skips
        ' the manual focus step.
        If AutoInstall() Then Exit Sub
        If txtYoyangKiho.Visible Then txtYoyangKiho.Focus()
    End Sub
    Private Function AutoInstall() As Boolean
        Dim args = Environment.GetCommandLineArgs
        ' Only an exact first argument of "autoinstall" triggers the silent path.
        If args.Length > 1 AndAlso args(1) = "autoinstall" Then
            Start_Install(False)
            Dim filePath = $"{Application.StartupPath}\cspMain.exe"
            Dim proc As New Process
            With proc.StartInfo
                .FileName = filePath
                .UseShellExecute = True
                ' The runas verb asks Windows to start cspMain elevated. UseShellExecute must be
                ' True for a verb to apply.
                .Verb = "runas"
            End With
            proc.Start()
            Return True
        End If
        Return False
    End Function
#End Region
#Region "요양개시번호 입력 및 검증"
    Private ReadOnly Property GetYoyangKiho As String
        Get
            Return txtYoyangKiho.Text?.Trim
        End Get
    End Property
    Private Sub LoadYoyangKiho()
        Vm.LoadYoyangKihoFromInstall(GetYoyangKiho)
    End Sub
    Private Sub txtYoyangKiho_KeyDown(sender As Object, e As KeyEventArgs) Handles txtYoyangKiho.KeyDown
        If e.KeyCode = Keys.Enter Then LoadYoyangKiho()
    End Sub
    Private WithEvents Vm As SuClientDownLoadViewModel
    ''' <summary>
    ''' The view model signals UI states through PropertyName values instead of real property names.
    ''' These four names are the only states handled, and any other name is ignored.
    ''' </summary>
    Private Sub vm_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles Vm.PropertyChanged
        Select Case e.PropertyName
            Case "성공"
                ' In the success case the label text comes from the sender's ToString, not from a
                ' property value.
                lblHosName.Text = sender.ToString
                pnlBody.Enabled = True
                txtComName.Enabled = True
                txtComName.Focus()
                txtComName.Text = My.Computer.Name
            Case "실패"
                lblHosName.Text = Nothing
                pnlBody.Enabled = False
                txtComName.Enabled = False
            Case "기본설치"
                pnlBody.Enabled = False
                txtComName.Enabled = False
            Case "재설치"
                pnlSetup.Visible = False
                lblTitle.Text = "eClick 재설치"
                ' A reinstall locks the path to the folder this program runs from and hides the
                ' shortcut and SuClient options.
                txtInstallPath.Text = Application.StartupPath
                txtInstallPath.Enabled = False
                chkShortCutFile.Checked = False
                chkShortCutFile.Visible = False
                btnSuClient.Visible = False
        End Select
    End Sub
    Private Sub txtYoyangKiho_Leave(sender As Object, e As EventArgs) Handles txtYoyangKiho.Leave
        ' Reloads on leaving the field only when a value was loaded before and the text has since
        ' changed. The first load needs Enter or the button.
        If Vm.yoyangkiho = "" Then Exit Sub
        If Vm.yoyangkiho <> GetYoyangKiho Then LoadYoyangKiho()
    End Sub
    Private Sub txtYoyangKiho_ButtonCustomClick(sender As Object, e As EventArgs) Handles txtYoyangKiho.ButtonCustomClick
        LoadYoyangKiho()
    End Sub
#End Region
End Class
