Imports System.ComponentModel
Imports System.IO
Imports MySql.Data.MySqlClient

''' <summary>
''' Looks up a hospital by its code on the shared MySQL connection, then writes that hospital's
''' SuClient.ini rows. It reports outcomes through PropertyChanged, passing a status word ("재설치",
''' "기본설치", "성공", "실패") as the property name instead of a real property name.
''' </summary>
Public Class SuClientDownLoadViewModel
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' This connection is supplied by the caller, and no method here opens or closes it; every
    ''' query assumes it is already usable.
    ''' </summary>
    Private ReadOnly Con As MySqlConnection
    Private HospitalName As String = ""
    Public Property yoyangkiho As String = ""
    Public Property isReInstall As Boolean

    Public Sub New(ByVal con As MySqlConnection)
        Me.Con = con
    End Sub

    Private Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Overrides Function ToString() As String
        Return HospitalName
    End Function

    '프로그램 폴더에 SuClient.ini가 있으면 재설치
    Public Sub InstallCheck()
        ' Reinstall is decided only by an ini file beside the running program, not by any install
        ' folder the user has chosen.
        isReInstall = File.Exists($"{Application.StartupPath}\SuClient.ini")
        OnPropertyChanged(If(isReInstall, "재설치", "기본설치"))
    End Sub

    Public Sub LoadYoyangKihoFromInstall(ByVal code As String)
        Dim name As Object = Nothing
        ' An empty code skips the query, so name stays Nothing and the lookup counts as failed; a
        ' matching row whose eh_name is NULL gives DBNull, which counts as found with an empty
        ' name.
        If code <> "" Then
            Using cmd As New MySqlCommand("SELECT eh_name FROM cpm.eclickhospital WHERE eh_yoyangkiho = @kiho", Con)
                cmd.Parameters.AddWithValue("@kiho", code)
                name = cmd.ExecuteScalar()
            End Using
        End If

        ' On failure both fields are cleared, so a hospital from an earlier successful lookup is
        ' not kept.
        If name Is Nothing Then
            yoyangkiho = ""
            HospitalName = ""
            OnPropertyChanged("실패")
        Else
            yoyangkiho = code
            HospitalName = name.ToString
            OnPropertyChanged("성공")
        End If
    End Sub

    Public Function GetLastVersion() As String
        ' On an empty table MAX gives DBNull, so the result is an empty string.
        Using cmd As New MySqlCommand("SELECT MAX(ef_version) FROM cpm.eclickfiles", Con)
            Return cmd.ExecuteScalar().ToString
        End Using
    End Function

    ' Default : 병원 공통(es_comname = '') 다음 컴퓨터별 설정을 덮어쓴다.
    Public Sub DownLoadSuClient(ByVal iniFile As String, ByVal comName As String, ByVal kind As eSuClientDownLoad, ByVal isNew As Boolean)
        ' Without isNew the rows are written into the existing file, so keys that the database
        ' does not hold stay as they were.
        If isNew AndAlso File.Exists(iniFile) Then File.Delete(iniFile)
        ' With kind All only the hospital-wide rows are written, with Computer only comName's
        ' rows, and with any other kind both; the computer's rows come last, and the tests check
        ' that they win for a shared section and key.
        If kind <> eSuClientDownLoad.Computer Then WriteSuClient(iniFile, "")
        If kind <> eSuClientDownLoad.All Then WriteSuClient(iniFile, comName)
    End Sub

    Private Sub WriteSuClient(ByVal iniFile As String, ByVal comName As String)
        Dim DT As New DataTable
        Using cmd As New MySqlCommand("SELECT es_section, es_key, es_value FROM cpm.eclicksuclient WHERE es_yoyangkiho = @kiho AND es_comname = @com", Con),
              adpt As New MySqlDataAdapter(cmd)
            ' This is the yoyangkiho set by the last LoadYoyangKihoFromInstall; after a failed
            ' lookup it is "", so the query matches only rows whose code is empty.
            cmd.Parameters.AddWithValue("@kiho", yoyangkiho)
            ' A Nothing comName is queried as "", which selects the hospital-wide rows.
            cmd.Parameters.AddWithValue("@com", If(comName, ""))
            adpt.Fill(DT)
        End Using
        For Each DR As DataRow In DT.Rows
            ' Rows are written one by one, in the order the query returns them.
            IniFile_Write(iniFile, DR("es_section"), DR("es_key"), DR("es_value").ToString)
        Next
    End Sub
End Class
