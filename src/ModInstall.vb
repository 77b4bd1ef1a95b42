Imports System.IO


''' <summary>
''' Decides at startup whether to run the update form or to set up the client. When every required
''' file sits beside the executable, frmMainUpdate runs. Otherwise it uses a fixed folder on the
''' system drive. It downloads the required and connector files into that folder when any required
''' file is missing, then launches the first required file.
''' </summary>
Module ModInstall

#Region "설치환경프로그램(Import)"
    ''' <summary>
    ''' Order matters: Main launches element 0, so the executable must stay first.
    ''' </summary>
    Private ReadOnly Property ImportantFiles() As String()
        Get
            Return {"cspInstall.exe", "DevComponents.DotNetBar2.dll", "MySql.Data.dll"}
        End Get
    End Property

    Private ReadOnly Property ConnectionFiles() As String()
        Get
            Return {"mysql-connector-net-6.9.11.msi", "MySqlOdbc3.51.12Setup.exe"}
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Mid with start 1 and length 3 keeps the drive root, e.g. "C:\Windows\system32" becomes
    ''' "C:\".
    ''' </summary>
    Private ReadOnly Property GetMainDrivePath() As String
        Get
            Return Mid(Environment.GetFolderPath(Environment.SpecialFolder.System), 1, 3)
        End Get
    End Property


    ''' <summary>
    ''' True only when every ImportantFiles name exists in the folder; ConnectionFiles are not
    ''' checked, so missing connector installers alone never trigger a download.
    ''' </summary>
    Private ReadOnly Property IsAllFileExists(ByVal directory As String) As Boolean
        Get
            For Each Program As String In ImportantFiles
                If Not File.Exists(Path.Combine(directory, Program)) Then Return False

            Next

            Return True
        End Get
    End Property


    <STAThread>
    Public Sub Main()
        If IsAllFileExists(Application.StartupPath) Then
            Application.Run(frmMainUpdate)
            Return
        End If
        Dim FndDir As String = Path.Combine(GetMainDrivePath, "eClick클라이언트설치")
        Dim TargetDirectory As New DirectoryInfo(FndDir)

        Dim EventOfProgramSetup As New Action(
            Sub()
                Dim programList As New List(Of String)
                programList.AddRange(ImportantFiles)
                programList.AddRange(ConnectionFiles)

                For Each Program As String In programList
                    Dim FilePath As String = Path.Combine(TargetDirectory.FullName, Program)
                    ' Each download overwrites any same-named file, so a partial folder is
                    ' refilled with all five files.
                    IxneNex_HTTPDownLoad("talneTro/clientInstall/" & Program, FilePath)

                Next

            End Sub)

        Dim EventOfExecuteMainprogram As New Action(
            Sub()
                Diagnostics.Process.Start(Path.Combine(TargetDirectory.FullName, ImportantFiles(0)))
            End Sub)

        If TargetDirectory.Exists Then
            If IsAllFileExists(TargetDirectory.FullName) Then
                EventOfExecuteMainprogram.Invoke()
                Return
            Else
                EventOfProgramSetup.Invoke()
                EventOfExecuteMainprogram.Invoke()
                Return
            End If
        End If
        ' Reached only when the folder does not exist yet; it is created before the downloads
        ' write into it.
        TargetDirectory.Create()
        EventOfProgramSetup.Invoke()
        EventOfExecuteMainprogram.Invoke()

    End Sub


End Module
