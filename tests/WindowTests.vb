Imports cspInstall

''' <summary>
''' Tests the window's connection, the hospital-code lookup, writing SuClient.ini and the
''' install-path button. The hospital 99990001 that the tests look up is recreated by REPLACE before
''' each test.
''' </summary>
Public Class WindowTests
    Private Const Code As String = "99990001"

    Public Sub New()
        Exec("REPLACE INTO cpm.eclickhospital VALUES (@p0, @p1)", Code, "테스트의원")
    End Sub

    <Fact>
    Public Sub WindowConnectsAndOffersNewInstall()
        Dim form = OpenWindow()
        Try
            ' The shared ServerConnection must already be open once the window is shown.
            Assert.Equal(ConnectionState.Open, ServerConnection.State)
            Assert.Equal("eClick 설치프로그램", form.lblTitle.Text)
            ' The body panel stays disabled until a hospital code is found.
            Assert.False(form.pnlBody.Enabled)
            Assert.StartsWith("v", form.lblVersion.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WindowSaysSoAndClosesWhenTheServerRefuses()
        Dim settings = Global.cspInstall.My.MySettings.Default
        Dim password = settings.SVR_PWD
        ' A wrong password makes the window's connection fail; Finally restores it, because these
        ' default settings are shared by every test.
        settings("SVR_PWD") = "wrong"
        Try
            Dim form As frmMainUpdate = Nothing
            ' form is assigned inside the action so that it can be checked after the error box has
            ' been answered.
            Dim texts = Answering(Sub() form = OpenWindow())
            Assert.Contains("서버 데이터베이스 연결에 실패하였습니다.", texts)
            Assert.True(form.IsDisposed)
        Finally
            settings("SVR_PWD") = password
        End Try
    End Sub

    <Fact>
    Public Sub HospitalCodeOpensThePanelOnlyWhenFound()
        Dim form = OpenWindow()
        Try
            EnterCode(form, Code)
            Assert.Equal("테스트의원", form.lblHosName.Text)
            Assert.True(form.pnlBody.Enabled)
            Assert.Equal(My.Computer.Name, form.txtComName.Text)

            ' A good code is entered before each unknown one, so clearing the name and disabling
            ' the panel are tested from a found state; "" also takes the path that skips the
            ' query.
            For Each unknown In {"00000000", ""}
                EnterCode(form, Code)
                EnterCode(form, unknown)
                Assert.Equal("", form.lblHosName.Text)
                Assert.False(form.pnlBody.Enabled)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SuClientIniTakesTheComputersRowsOverTheHospitals()
        Exec("DELETE FROM cpm.eclicksuclient WHERE es_yoyangkiho = @p0", Code)
        ' Two hospital-wide rows plus one row each for PC-1 and PC-2: PC-1 must end up with its
        ' own SERVER, the common PORT and nothing of PC-2's.
        Exec("INSERT INTO cpm.eclicksuclient VALUES (@p0, '', '0001', 'SERVER', 'common'), (@p0, '', '0001', 'PORT', '3306'), (@p0, 'PC-1', '0001', 'SERVER', 'mine'), (@p0, 'PC-2', '0001', 'SERVER', 'other')", Code)
        Dim dir = NewFolder()
        Dim ini = Path.Combine(dir, "SuClient.ini")
        ' A stale section that must vanish, showing that the button writes a fresh file instead of
        ' merging into the old one.
        File.WriteAllText(ini, "[old]" & vbLf & "stale=1" & vbLf)
        Dim form = OpenWindow()
        Try
            EnterCode(form, Code)
            form.txtComName.Text = "PC-1"
            form.txtInstallPath.Text = dir
            form.btnSuClient.PerformClick()
            Assert.Equal("mine", modUpdate.IniFile_Read(ini, "0001", "SERVER"))
            Assert.Equal("3306", modUpdate.IniFile_Read(ini, "0001", "PORT"))
            Assert.Equal("", modUpdate.IniFile_Read(ini, "old", "stale"))

            ' A folder that does not exist is refused with a message and is not created.
            form.txtInstallPath.Text = Path.Combine(dir, "missing")
            Assert.Equal({"eClick설치를 먼저 진행해주세요."}, Answering(Sub() form.btnSuClient.PerformClick()))
            Assert.False(Directory.Exists(form.txtInstallPath.Text))
        Finally
            form.Close()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub InstallPathsSecondButtonPutsBackTheDefault()
        Dim form = OpenWindow()
        Try
            EnterCode(form, Code)
            form.txtInstallPath.Text = "/tmp/elsewhere"
            ' The button is found among the text box's child buttons by its text, since the stub
            ' gives them no names.
            form.txtInstallPath.Controls.OfType(Of Button).Single(Function(b) b.Text = ChrW(&HF00D)).PerformClick()
            ' The default path stays in Windows form even when the test runs off Windows.
            Assert.Equal("C:\eClick\bin", form.txtInstallPath.Text)
        Finally
            form.Close()
        End Try
    End Sub
End Class
