''' <summary>
''' Copies only the built cspInstall.exe into an empty folder, runs it under mono and waits up to a
''' minute for it to exit. It must have fetched its companion files into eClick클라이언트설치, with
''' MySql.Data.dll identical to the build's, and started that copy of the installer, which the test
''' then kills.
''' </summary>
Public Class BootstrapTests
    <Fact>
    Public Sub InstallerAloneDownloadsItsFilesAndStartsThatCopy()
        Dim dir = NewFolder()
        Dim built = AppDomain.CurrentDomain.BaseDirectory
        File.Copy(Path.Combine(built, "cspInstall.exe"), Path.Combine(dir, "cspInstall.exe"))

        Dim boot = Process.Start(New ProcessStartInfo("mono", "cspInstall.exe") With {.WorkingDirectory = dir, .UseShellExecute = False})
        Assert.True(boot.WaitForExit(60000))
        Dim target = Path.Combine(dir, "eClick클라이언트설치")
        Assert.Equal(File.ReadAllBytes(Path.Combine(built, "MySql.Data.dll")), File.ReadAllBytes(Path.Combine(target, "MySql.Data.dll")))
        For Each name In {"cspInstall.exe", "DevComponents.DotNetBar2.dll", "mysql-connector-net-6.9.11.msi", "MySqlOdbc3.51.12Setup.exe"}
            Assert.True(File.Exists(Path.Combine(target, name)), name)
        Next
        KillStarted(target, "cspInstall.exe")
    End Sub
End Class
