Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient

''' <summary>
''' Shared helpers for the client tools, covering INI access through the Win32 profile API, HTTP
''' downloads from a configured base address and MySQL connection, query and blob-update routines.
''' The MySQL routines switch one connection's current database, and the switch lasts on that
''' connection. It also has window and process shutdown with five-second limits, GZip wrappers,
''' elevated or plain process launching, desktop shortcuts, and a registry check that ODBC_Setup
''' uses to run connector installers only when they are absent. Failures are mostly reported by a
''' message box plus a False or empty result, while the query routines let exceptions reach the
''' caller.
''' </summary>
Module modUpdate
    '====================ini 사용 API====================
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Writes through the ANSI profile API; the return value is ignored, so the caller gets no
    ''' signal when a write fails.
    ''' </summary>
    Public Sub IniFile_Write(ByVal iniFile As String, ByVal section As String, ByVal key As String, ByVal value As String)
        WritePrivateProfileString(section, key, value, iniFile)
    End Sub

    ''' <summary>
    ''' Returns the empty default when the section or key is absent; the 255-character buffer means
    ''' values longer than 254 characters come back cut short.
    ''' </summary>
    Public Function IniFile_Read(ByVal iniFile As String, ByVal iniSec As String, ByVal iniCode As String) As String
        Dim Sb As New StringBuilder(255)
        GetPrivateProfileString(iniSec, iniCode, "", Sb, 255, iniFile)
        Return Sb.ToString
    End Function
    '=======================================================
    Public Function clientSetupRead(ByVal iniSec As String, ByVal iniCode As String) As String
        ' Same read as IniFile_Read but always against SuClient.ini in the executable's folder.
        Dim iniFile As String = Application.StartupPath & "\SuClient.ini"
        Dim Sb As New StringBuilder(255)
        GetPrivateProfileString(iniSec, iniCode, "", Sb, 255, iniFile)
        Return Sb.ToString
    End Function
    '=======================================================
    '====================Sendmessage API====================
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal WParam As IntPtr, ByVal LParam As IntPtr) As Integer
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr


    Public Sub IxneNex_HTTPDownLoad(httpFilePath As String, DownFilePath As String)
        ' httpFilePath is appended to the setting as is, so the base address must end with the
        ' separator; ModInstall passes "talneTro/clientInstall/" plus a file name.
        Dim DownloadURL As String = My.Settings.DOWN_URL & httpFilePath
        ' Arguments: empty user name and password, a progress dialog shown, a 100000 ms (100 s)
        ' connection timeout, and overwrite of any existing file.
        My.Computer.Network.DownloadFile(DownloadURL, DownFilePath, "", "", True, 100000, True)
    End Sub
    Public ReadOnly Property InstallDirectory As String
        Get
            ' Reading the property creates StartupPath\InstallProgram when it is absent, so every
            ' read returns an existing folder.
            Dim fnd As New DirectoryInfo($"{Application.StartupPath}\InstallProgram")
            If Not fnd.Exists Then fnd.Create()
            Return fnd.FullName
        End Get
    End Property

    Friend ServerConnection As MySqlConnection

    '환경설정 화면에서 벗어나면 서버를 다시 연결하여야 한다.
    Friend Function myConnection(ByRef Con As MySqlConnection,
                                 ByVal Server As String,
                                 ByVal Port As String,
                                 ByVal UID As String,
                                 ByVal Pwd As String) As Boolean
        Dim ConStr As String

        Try
            ' The string names no database, so later calls select one through DBNm or DBName, or
            ' qualify table names.
            ConStr = "SERVER=" & Server & ";"
            ConStr += "PORT=" & Port & ";"
            ConStr += "UID=" & UID & ";"
            ConStr += "PWD=" & Pwd & ";"
            ConStr += "ALLOW USER VARIABLES=TRUE;"
            ' Con is ByRef, so the caller's variable is replaced with the new connection even when
            ' Open then fails.
            Con = New MySqlConnection
            Con.ConnectionString = ConStr

            Con.Open()

        Catch ex As Exception
            ' Any failure while building or opening shows a fixed message and returns False; the
            ' exception itself is not passed on.
            MsgBox("서버연결에 실패하였습니다.")
            Return False

        End Try
        Return True
    End Function

    '실행문에 결과로 생성된 Data Table
    ' SQuery : 실행할 Select 문
    ' DBNm : Multi DB 시 연결할 DB명 미입력시 현재 DB로 조회
    Public Function My_SELECT(ByVal tCon As MySqlConnection,
                              ByVal SQuery As String,
                              Optional ByVal DBNm As String = "") As System.Data.DataTable
        Dim adpt As New MySqlDataAdapter()
        Dim cmd As New MySqlCommand()
        Dim tDtTable As New System.Data.DataTable()
        cmd.CommandTimeout = 300
        cmd.Connection = tCon


        ' Case-insensitive check, so a switch only happens for a real change; ChangeDatabase stays
        ' in effect on tCon for every later call on that connection.
        If DBNm <> "" AndAlso UCase(tCon.Database) <> UCase(DBNm) Then
            tCon.ChangeDatabase(DBNm)
        End If

        cmd.CommandText = SQuery
        adpt.SelectCommand = cmd
        ' Errors from the query are not caught here and reach the caller.
        adpt.Fill(tDtTable)

        Return tDtTable
    End Function
    ' SQuery : 실행할 SQL 문
    ' DBNm : Multi DB 시 연결할 DB명 미입력시 현재 DB에서 실행
    Public Sub My_EXECUTE(ByVal tCon As MySqlConnection,
                          ByVal SQuery As String,
                          Optional ByVal DBNm As String = "")


        Dim cmd As New MySqlCommand()
        cmd.CommandTimeout = 300
        cmd.Connection = tCon

        ' Same database switch as My_SELECT, with the same lasting effect on tCon.
        If DBNm <> "" AndAlso UCase(tCon.Database) <> UCase(DBNm) Then
            tCon.ChangeDatabase(DBNm)
        End If

        cmd.CommandText = SQuery
        ' Errors propagate; the affected-row count is discarded.
        cmd.ExecuteNonQuery()

    End Sub


    ''' <summary>
    ''' Con is untyped and ByRef, so its members are late-bound and the caller's variable always
    ''' ends as Nothing; a Nothing argument only gets that assignment.
    ''' </summary>
    Friend Sub ConClose(ByRef Con)


        If Not Con Is Nothing Then
            If Con.State = ConnectionState.Open Then
                Con.Close()
            End If
            Con.Dispose()
        End If
        Con = Nothing

    End Sub

    ''' <summary>
    ''' ole방식에 binary field에 데이터를 바이트로 업데이트 한다.
    ''' 사용예)
    '''cmd = "UPDATE TAB SET imgData = ? WHERE ..."     
    ''' </summary>
    ''' <param name="tCon"></param>
    ''' <param name="Sql"></param>
    ''' <param name="Buffer"></param>
    ''' <param name="DBName"></param>
    ''' <remarks></remarks>
    Public Sub byteToBlobField(ByVal tCon As MySqlConnection,
                                ByVal Sql As String,
                                ByVal Buffer() As Byte,
                                Optional ByVal DBName As String = "cpm")
        Dim Cmd As New MySqlCommand()
        ' The Buffer bytes are bound as a Binary parameter named "?", matching the "?" placeholder
        ' shown in the summary.
        Cmd.Parameters.Add("?", MySqlDbType.Binary).Value = Buffer
        ' Unlike My_SELECT this comparison is case-sensitive, so "CPM" against "cpm" still
        ' triggers ChangeDatabase; the default target is "cpm".
        If Not tCon.Database = DBName Then
            tCon.ChangeDatabase(DBName)
        End If

        Cmd.Connection = tCon
        Cmd.CommandText = Sql
        Cmd.CommandType = CommandType.Text
        Try
            ' Failures are shown in a message box and swallowed, so the caller cannot tell whether
            ' the update ran.
            Cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Returns True once no matching window remains, and False if one is still found after 5
    ''' seconds.
    ''' </summary>
    Friend Function FindWindowClose(Optional ByVal lpClassName As String = Nothing, Optional ByVal lpWindowName As String = Nothing) As Boolean
        Dim swFndWnd As Stopwatch = New Stopwatch
        Dim FndWnd As IntPtr
        Dim FndCls As Boolean = True

        swFndWnd.Start()
        Do
            ' Each pass looks the window up again, so after one match closes, a later pass can
            ' find the next matching window.
            FndWnd = FindWindow(lpClassName, lpWindowName)

            If FndWnd <> 0 Then
                If swFndWnd.ElapsedMilliseconds >= 5000 Then
                    FndCls = False
                    Exit Do
                Else
                    ' Sends message &H10 and loops straight back without waiting, repeating until
                    ' the window is gone or the time runs out.
                    SendMessage(FndWnd, &H10, Nothing, Nothing)
                End If

            Else
                Exit Do
            End If

        Loop
        swFndWnd.Stop()
        swFndWnd.Reset()

        Return FndCls

    End Function

    ''' <summary>
    ''' No As clause, so the Boolean comes back as Object; it is True when no process has that name
    ''' or every match exits within its own 5 seconds.
    ''' </summary>
    Friend Function ProcessClose(ByVal ProcessName As String)
        Dim swTmr As Stopwatch = New Stopwatch
        Dim blnReturn As Boolean = True

        For Each objProc As Process In Process.GetProcessesByName(ProcessName)
            ' If it has an UI then
            SendMessage(objProc.MainWindowHandle, 16, 0, 0)

            ' Message 16 (the same value as &H10 in FindWindowClose) has just gone to this
            ' process's main window. The stopwatch restarts for each process, so each one gets a
            ' separate 5-second wait.
            swTmr.Start()
            Do

                If objProc.HasExited = False Then
                    ' A timeout marks the result False, but the loop still moves on to the
                    ' remaining processes.
                    If swTmr.ElapsedMilliseconds >= 5000 Then
                        blnReturn = False
                        Exit Do
                    End If

                Else
                    Exit Do
                End If

            Loop
            swTmr.Stop()
            swTmr.Reset()

        Next

        Return blnReturn

    End Function

    ''bytes압축버전
    Public Function CompressByte(Buf() As Byte) As Byte()
        Dim CompressedBytes() As Byte
        Try
            Using compressedStream As MemoryStream = New MemoryStream()
                ' leaveOpen True keeps the MemoryStream usable after the GZip stream is disposed;
                ' the inner Using must end before ToArray so the GZip footer has been written.
                Using zipStream As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(compressedStream, System.IO.Compression.CompressionMode.Compress, True)
                    zipStream.Write(Buf, 0, Buf.Length)
                End Using
                CompressedBytes = compressedStream.ToArray()
            End Using
        Catch exception As ApplicationException
            MessageBox.Show(exception.Message, "An Error occured during compression", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Only ApplicationException is caught; the input is then returned uncompressed, and
            ' the caller cannot tell that apart from a compressed result.
            Return Buf
        End Try
        Return CompressedBytes

    End Function

    Public Sub DecompressFile_FromByte(Buf As Byte(), destinationFile As String)
        Try
            ' Writes the decompressed data to destinationFile, replacing any existing file.
            GZipUtils.DecompressBytesToFile(Buf, destinationFile)
        Catch exception As ApplicationException
            MessageBox.Show(exception.Message, "An Error occured during compression", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

    End Sub


    Public Function DecompressByte_FromByte(Buf As Byte()) As Byte()
        Dim decompressedBytes() As Byte
        Try
            ' Any exception, such as input that is not GZip data, yields an empty array after the
            ' message box, so an empty result signals failure.
            decompressedBytes = GZipUtils.Decompress(Buf)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "An Error occured during compression", MessageBoxButtons.OK, MessageBoxIcon.Error)
            decompressedBytes = New Byte() {}
        End Try

        Return decompressedBytes

    End Function

    Public Function commandExecute(FileName As String, Optional Arguments As String = "", Optional CreateNoWindow As Boolean = False, Optional UseShellExecute As Boolean = True) As Boolean
        Dim FndProcsInfo As New System.Diagnostics.ProcessStartInfo
        Dim FndProc As New Process
        ' Blank or whitespace-only names return False before anything starts.
        If Trim(FileName) = "" Then Return False

        FndProcsInfo.FileName = FileName
        FndProcsInfo.CreateNoWindow = CreateNoWindow
        FndProcsInfo.UseShellExecute = UseShellExecute
        ' The runas verb asks Windows for elevation; it takes effect only when UseShellExecute is
        ' True.
        FndProcsInfo.Verb = "runas"
        FndProcsInfo.Arguments = Arguments

        FndProc.StartInfo = FndProcsInfo

        Try
            ' True means the process started, not that it finished, since nothing waits; a refused
            ' elevation prompt throws and gives False.
            FndProc.Start()
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    Friend Sub CreateShortcut(TargetDicrectory As String, TargetFileName As String, shortCutFileName As String)
        Dim DestopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        ' Late-bound WScript.Shell COM object; the shortcut name passed in needs the .lnk
        ' extension for CreateShortcut to accept it.
        Dim Wsh = CreateObject("WScript.Shell")
        Dim sll As Object = Wsh.CreateShortcut(DestopPath & "\" & shortCutFileName)
        sll.Description = ""
        sll.Hotkey = ""
        sll.TargetPath = TargetDicrectory & "\" & TargetFileName

        ' The working directory is the target's folder, so the program starts with its own folder
        ' as current directory.
        sll.WorkingDirectory = TargetDicrectory
        sll.Save()

    End Sub

    ''' <summary>
    ''' Scans uninstall entries under HKEY_LOCAL_MACHINE for a DisplayName equal ignoring case and a
    ''' DisplayVersion equal exactly. The result is an untyped Object holding a Boolean, and it is
    ''' also True when the Uninstall key itself cannot be opened.
    ''' </summary>
    Public Function ApplicationExists(DisplayName As String, DisplayVersion As String)
        Dim Rtn = False
        Dim rk As Microsoft.Win32.RegistryKey
        Dim rk_sub As Microsoft.Win32.RegistryKey
        Dim rk_subkey As String
        Dim SubKeyName As String
        rk_subkey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

        rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(rk_subkey)
        If Not rk Is Nothing Then
            For Each SubKeyName In rk.GetSubKeyNames
                rk_sub = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(rk_subkey & "\" & SubKeyName)
                ' With the "" default, an entry lacking DisplayName or DisplayVersion compares as
                ' empty rather than Nothing and simply fails to match.
                Dim AppName As Object = rk_sub.GetValue("DisplayName", "")
                If Not AppName Is Nothing Then
                    Dim AppVersion As Object = rk_sub.GetValue("DisplayVersion", "")
                    If Not AppVersion Is Nothing Then

                        If UCase(DisplayName) = UCase(AppName) AndAlso DisplayVersion = AppVersion Then
                            Rtn = True
                            ' Closed here because Exit For skips the Close at the end of the loop
                            ' body.
                            rk_sub.Close()
                            Exit For
                        End If

                    End If
                End If
                rk_sub.Close()
            Next
            rk.Close()
        Else
            Return True

        End If

        Return Rtn


    End Function

    ''' <summary>
    ''' Uses the default shell-execute setting, so documents such as an .msi open through their
    ''' associated program; it does not wait for exit.
    ''' </summary>
    Public Sub ProcStart(FileName As String, Optional Agu As String = "", Optional WinStyle As ProcessWindowStyle = ProcessWindowStyle.Normal)
        Dim FndProcs As Process = New Process
        If WinStyle = 0 Then WinStyle = ProcessWindowStyle.Normal
        FndProcs.StartInfo.WindowStyle = WinStyle
        FndProcs.StartInfo.FileName = FileName
        FndProcs.StartInfo.Arguments = Agu
        FndProcs.Start()
    End Sub

    Friend Sub ODBC_Setup()

        ' Each installer runs only when its registry entry is absent and its file sits beside the
        ' executable; the file names match ModInstall's ConnectionFiles.
        If ApplicationExists("MySQL Connector/ODBC 3.51", "3.51.12") = False Then
            Dim ODBCSETPath As String = Application.StartupPath & "\MySqlOdbc3.51.12Setup.exe"
            If File.Exists(ODBCSETPath) Then
                ProcStart(ODBCSETPath, "", ProcessWindowStyle.Normal)
            End If
        End If

        If ApplicationExists("MySQL Connector NET 6.9.11", "6.9.11") = False Then
            Dim ODBCSETPath As String = Application.StartupPath & "\mysql-connector-net-6.9.11.msi"
            If File.Exists(ODBCSETPath) Then
                ' Neither launch waits, so both installers can run at the same time.
                ProcStart(ODBCSETPath, "", ProcessWindowStyle.Normal)
            End If
        End If

    End Sub

End Module

''' <summary>
''' Static GZip helpers on byte arrays and files; the file-writing methods create or overwrite their
''' output.
''' </summary>
Public Class GZipUtils

    Public Shared Function Compress(ByVal bytes() As Byte) As Byte()

        Using objStream As New MemoryStream
            Using objZipStream As New System.IO.Compression.GZipStream(objStream, Compression.CompressionMode.Compress)

                objZipStream.Write(bytes, 0, bytes.Length)

                ' Close comes before ToArray so the GZip footer is flushed into objStream; reading
                ' earlier would return incomplete data.
                objZipStream.Close()

                Return objStream.ToArray

            End Using

        End Using

    End Function


    Public Shared Function Decompress(ByVal bytes() As Byte) As Byte()

        Using objStream As New MemoryStream(bytes)
            Using objZipStream As New System.IO.Compression.GZipStream(objStream, Compression.CompressionMode.Decompress)
                Using objMemoryStream As New MemoryStream

                    ' Reads the whole stream to its end into memory; invalid GZip data makes this
                    ' throw to the caller.
                    objZipStream.CopyTo(objMemoryStream)

                    Return objMemoryStream.ToArray
                End Using
            End Using
        End Using
    End Function


    Public Shared Function CompressFileToBytes(ByVal originalFileName As String) As Byte()

        ' Loads the entire file into memory before compressing.
        Return Compress(System.IO.File.ReadAllBytes(originalFileName))
    End Function


    Public Shared Sub DecompressBytesToFile(ByVal bytes() As Byte, ByVal decompressedFileName As String)


        Using objStream As New MemoryStream(bytes)
            Using objZipStream As New System.IO.Compression.GZipStream(objStream, Compression.CompressionMode.Decompress)
                ' FileMode.Create replaces any existing file of this name.
                Using objOutStream As New IO.FileStream(decompressedFileName, IO.FileMode.Create)

                    objZipStream.CopyTo(objOutStream)

                End Using
            End Using
        End Using
    End Sub


    Public Shared Sub CompressFile(ByVal originalFileName As String, ByVal compressedFileName As String)

        ' The source must already exist; File.Create on the next line creates or truncates the
        ' target.
        Using objOrigFileStream As IO.FileStream = IO.File.Open(originalFileName, IO.FileMode.Open)

            Using objZipArchiveFileStream As IO.FileStream = IO.File.Create(compressedFileName)

                ' Disposing the GZip stream writes its footer into the archive file before that
                ' file stream closes.
                Using objZipStream As New System.IO.Compression.GZipStream(objZipArchiveFileStream, Compression.CompressionMode.Compress)

                    objOrigFileStream.CopyTo(objZipStream)

                End Using
            End Using
        End Using
    End Sub


    Public Shared Sub DecompressFile(ByVal compressedFileName As String, ByVal decompressedFileName As String)

        ' Streams file to file, so large archives are never held whole in memory.
        Using objZipArchiveFileStream As IO.FileStream = IO.File.Open(compressedFileName, IO.FileMode.Open)

            Using objDecompressedfileStream As IO.FileStream = IO.File.Create(decompressedFileName)

                Using objZipStream As New System.IO.Compression.GZipStream(objZipArchiveFileStream, Compression.CompressionMode.Decompress)

                    objZipStream.CopyTo(objDecompressedfileStream)

                End Using
            End Using
        End Using
    End Sub


End Class
