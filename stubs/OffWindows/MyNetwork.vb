' Stand-in for the progress dialog of My.Computer.Network.DownloadFile, which Mono's VB runtime cannot
' show (with showUI True it throws NullReferenceException); compiled into cspInstall off Windows only.
' The download itself is still the runtime's own.
Namespace My
    Partial Class MyComputer
        Public Shadows ReadOnly Property Network As New NetworkWithoutDialog
    End Class
End Namespace

Public Class NetworkWithoutDialog
    Inherits Microsoft.VisualBasic.Devices.Network

    Public Shadows Sub DownloadFile(ByVal address As String, ByVal destinationFileName As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer, ByVal overwrite As Boolean)
        MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
    End Sub
End Class
