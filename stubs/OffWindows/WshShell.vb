' Stand-in for the Windows Script Host's shell object (ProgId WScript.Shell), compiled into cspInstall
' off Windows only (Mono's CreateObject finds it by its ProgId); on Windows the real one answers.
' Only what modUpdate.CreateShortcut calls: Save writes a small file that names the target and its folder.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal pathLink As String) As WshShortcut
        Return New WshShortcut(pathLink)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly FullName As String
    Public Property Description As String
    Public Property Hotkey As String
    Public Property TargetPath As String
    Public Property WorkingDirectory As String

    Friend Sub New(ByVal pathLink As String)
        FullName = pathLink.Replace("\"c, "/"c)
    End Sub

    Public Sub Save()
        Directory.CreateDirectory(Path.GetDirectoryName(FullName))
        File.WriteAllLines(FullName, {$"TargetPath={TargetPath}", $"WorkingDirectory={WorkingDirectory}"})
    End Sub
End Class
