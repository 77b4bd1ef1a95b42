<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainUpdate
    Inherits System.Windows.Forms.Form

    'Form이 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainUpdate))
        Me.pnlSideTop = New System.Windows.Forms.Panel()
        Me.pnlSideLeft = New System.Windows.Forms.Panel()
        Me.pnlSideRight = New System.Windows.Forms.Panel()
        Me.pnlSideBottom = New System.Windows.Forms.Panel()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.btnInstall = New DevComponents.DotNetBar.ButtonX()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCnt = New System.Windows.Forms.Label()
        Me.chkShortCutFile = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lbProcess = New System.Windows.Forms.ListBox()
        Me.btnSuClient = New DevComponents.DotNetBar.ButtonX()
        Me.txtInstallPath = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.lblDown = New DevComponents.DotNetBar.LabelX()
        Me.Bar1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.pnlSetup = New System.Windows.Forms.Panel()
        Me.lblHosName = New DevComponents.DotNetBar.LabelX()
        Me.txtComName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.txtYoyangKiho = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.pnlTop.SuspendLayout()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBody.SuspendLayout()
        Me.pnlSetup.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSideTop
        '
        Me.pnlSideTop.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlSideTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSideTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlSideTop.Name = "pnlSideTop"
        Me.pnlSideTop.Size = New System.Drawing.Size(396, 3)
        Me.pnlSideTop.TabIndex = 16
        '
        'pnlSideLeft
        '
        Me.pnlSideLeft.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlSideLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSideLeft.Location = New System.Drawing.Point(0, 3)
        Me.pnlSideLeft.Name = "pnlSideLeft"
        Me.pnlSideLeft.Size = New System.Drawing.Size(3, 379)
        Me.pnlSideLeft.TabIndex = 18
        '
        'pnlSideRight
        '
        Me.pnlSideRight.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlSideRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSideRight.Location = New System.Drawing.Point(393, 3)
        Me.pnlSideRight.Name = "pnlSideRight"
        Me.pnlSideRight.Size = New System.Drawing.Size(3, 379)
        Me.pnlSideRight.TabIndex = 19
        '
        'pnlSideBottom
        '
        Me.pnlSideBottom.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlSideBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSideBottom.Location = New System.Drawing.Point(0, 382)
        Me.pnlSideBottom.Name = "pnlSideBottom"
        Me.pnlSideBottom.Size = New System.Drawing.Size(396, 3)
        Me.pnlSideBottom.TabIndex = 17
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Controls.Add(Me.btnExit)
        Me.pnlTop.Controls.Add(Me.pic)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.ForeColor = System.Drawing.Color.Black
        Me.pnlTop.Location = New System.Drawing.Point(3, 3)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(390, 41)
        Me.pnlTop.TabIndex = 21
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("맑은 고딕", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblTitle.Location = New System.Drawing.Point(41, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(306, 41)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "eClick 설치프로그램"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = CType(8, DevComponents.DotNetBar.eButtonColor)
        Me.btnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnExit.Font = New System.Drawing.Font("굴림", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnExit.Location = New System.Drawing.Point(347, 0)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(43, 41)
        Me.btnExit.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "x"
        Me.btnExit.TextColor = System.Drawing.Color.Black
        '
        'pic
        '
        Me.pic.Dock = System.Windows.Forms.DockStyle.Left
        Me.pic.Image = CType(resources.GetObject("pic.Image"), System.Drawing.Image)
        Me.pic.Location = New System.Drawing.Point(0, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(41, 41)
        Me.pic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic.TabIndex = 1
        Me.pic.TabStop = False
        '
        'btnInstall
        '
        Me.btnInstall.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnInstall.BackColor = System.Drawing.Color.SteelBlue
        Me.btnInstall.ColorTable = CType(8, DevComponents.DotNetBar.eButtonColor)
        Me.btnInstall.Location = New System.Drawing.Point(285, 30)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(96, 24)
        Me.btnInstall.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnInstall.TabIndex = 3
        Me.btnInstall.Text = "설치 시작"
        Me.btnInstall.TextColor = System.Drawing.Color.White
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.lblVersion)
        Me.pnlBody.Controls.Add(Me.lblCnt)
        Me.pnlBody.Controls.Add(Me.chkShortCutFile)
        Me.pnlBody.Controls.Add(Me.lbProcess)
        Me.pnlBody.Controls.Add(Me.btnSuClient)
        Me.pnlBody.Controls.Add(Me.txtInstallPath)
        Me.pnlBody.Controls.Add(Me.LabelX1)
        Me.pnlBody.Controls.Add(Me.lblDown)
        Me.pnlBody.Controls.Add(Me.btnInstall)
        Me.pnlBody.Controls.Add(Me.Bar1)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(3, 98)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(390, 284)
        Me.pnlBody.TabIndex = 37
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.Font = New System.Drawing.Font("굴림", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblVersion.Location = New System.Drawing.Point(302, 269)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(80, 12)
        Me.lblVersion.TabIndex = 35
        Me.lblVersion.Text = "ver"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCnt
        '
        Me.lblCnt.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblCnt.Location = New System.Drawing.Point(179, 59)
        Me.lblCnt.Name = "lblCnt"
        Me.lblCnt.Size = New System.Drawing.Size(100, 24)
        Me.lblCnt.TabIndex = 34
        Me.lblCnt.Text = "lblCnt"
        Me.lblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkShortCutFile
        '
        Me.chkShortCutFile.AutoSize = True
        '
        '
        '
        Me.chkShortCutFile.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkShortCutFile.Checked = True
        Me.chkShortCutFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShortCutFile.CheckValue = "Y"
        Me.chkShortCutFile.Location = New System.Drawing.Point(276, 6)
        Me.chkShortCutFile.Name = "chkShortCutFile"
        Me.chkShortCutFile.Size = New System.Drawing.Size(105, 18)
        Me.chkShortCutFile.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.chkShortCutFile.TabIndex = 33
        Me.chkShortCutFile.Text = "바로가기 생성"
        '
        'lbProcess
        '
        Me.lbProcess.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbProcess.FormattingEnabled = True
        Me.lbProcess.ItemHeight = 12
        Me.lbProcess.Location = New System.Drawing.Point(24, 109)
        Me.lbProcess.Name = "lbProcess"
        Me.lbProcess.Size = New System.Drawing.Size(358, 160)
        Me.lbProcess.TabIndex = 32
        '
        'btnSuClient
        '
        Me.btnSuClient.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSuClient.BackColor = System.Drawing.Color.DarkGray
        Me.btnSuClient.ColorTable = CType(8, DevComponents.DotNetBar.eButtonColor)
        Me.btnSuClient.Location = New System.Drawing.Point(285, 59)
        Me.btnSuClient.Name = "btnSuClient"
        Me.btnSuClient.Size = New System.Drawing.Size(96, 24)
        Me.btnSuClient.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnSuClient.TabIndex = 30
        Me.btnSuClient.Text = "SuClient생성"
        Me.btnSuClient.TextColor = System.Drawing.Color.White
        '
        'txtInstallPath
        '
        '
        '
        '
        Me.txtInstallPath.Border.Class = "TextBoxBorder"
        Me.txtInstallPath.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtInstallPath.ButtonCustom.Symbol = ChrW(&HF002)
        Me.txtInstallPath.ButtonCustom.Visible = True
        Me.txtInstallPath.ButtonCustom2.Symbol = ChrW(&HF00D)
        Me.txtInstallPath.ButtonCustom2.Visible = True
        Me.txtInstallPath.Location = New System.Drawing.Point(24, 33)
        Me.txtInstallPath.Name = "txtInstallPath"
        Me.txtInstallPath.PreventEnterBeep = True
        Me.txtInstallPath.Size = New System.Drawing.Size(255, 21)
        Me.txtInstallPath.TabIndex = 29
        Me.txtInstallPath.Text = "C:\eClick\bin"
        '
        'LabelX1
        '
        Me.LabelX1.AutoSize = True
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LabelX1.Location = New System.Drawing.Point(3, 6)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(93, 21)
        Me.LabelX1.Symbol = ChrW(&HF002)
        Me.LabelX1.SymbolColor = System.Drawing.Color.DodgerBlue
        Me.LabelX1.SymbolSize = 13.0!
        Me.LabelX1.TabIndex = 28
        Me.LabelX1.Text = "설치 경로"
        '
        'lblDown
        '
        Me.lblDown.AutoSize = True
        '
        '
        '
        Me.lblDown.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDown.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblDown.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblDown.Location = New System.Drawing.Point(3, 60)
        Me.lblDown.Name = "lblDown"
        Me.lblDown.Size = New System.Drawing.Size(120, 21)
        Me.lblDown.Symbol = ChrW(&HF013)
        Me.lblDown.SymbolColor = System.Drawing.Color.DodgerBlue
        Me.lblDown.SymbolSize = 13.0!
        Me.lblDown.TabIndex = 26
        Me.lblDown.Text = "설치 진행상황"
        '
        'Bar1
        '
        Me.Bar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.Bar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Bar1.Location = New System.Drawing.Point(24, 90)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(358, 13)
        Me.Bar1.Style = CType(1, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Bar1.TabIndex = 27
        Me.Bar1.TabStop = False
        Me.Bar1.Text = "ProgressBarX1"
        '
        'pnlSetup
        '
        Me.pnlSetup.Controls.Add(Me.lblHosName)
        Me.pnlSetup.Controls.Add(Me.txtComName)
        Me.pnlSetup.Controls.Add(Me.LabelX3)
        Me.pnlSetup.Controls.Add(Me.txtYoyangKiho)
        Me.pnlSetup.Controls.Add(Me.LabelX2)
        Me.pnlSetup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSetup.Location = New System.Drawing.Point(3, 44)
        Me.pnlSetup.Name = "pnlSetup"
        Me.pnlSetup.Size = New System.Drawing.Size(390, 54)
        Me.pnlSetup.TabIndex = 35
        '
        'lblHosName
        '
        Me.lblHosName.AutoSize = True
        '
        '
        '
        Me.lblHosName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblHosName.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblHosName.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblHosName.Location = New System.Drawing.Point(163, 6)
        Me.lblHosName.Name = "lblHosName"
        Me.lblHosName.Size = New System.Drawing.Size(47, 21)
        Me.lblHosName.SymbolColor = System.Drawing.Color.DodgerBlue
        Me.lblHosName.TabIndex = 32
        Me.lblHosName.Text = "병원명"
        '
        'txtComName
        '
        '
        '
        '
        Me.txtComName.Border.Class = "TextBoxBorder"
        Me.txtComName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtComName.Location = New System.Drawing.Point(65, 29)
        Me.txtComName.Name = "txtComName"
        Me.txtComName.PreventEnterBeep = True
        Me.txtComName.Size = New System.Drawing.Size(92, 21)
        Me.txtComName.TabIndex = 31
        '
        'LabelX3
        '
        Me.LabelX3.AutoSize = True
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX3.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LabelX3.Location = New System.Drawing.Point(6, 29)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(60, 21)
        Me.LabelX3.SymbolColor = System.Drawing.Color.DodgerBlue
        Me.LabelX3.TabIndex = 30
        Me.LabelX3.Text = "컴퓨터명"
        '
        'txtYoyangKiho
        '
        '
        '
        '
        Me.txtYoyangKiho.Border.Class = "TextBoxBorder"
        Me.txtYoyangKiho.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtYoyangKiho.ButtonCustom.Text = "□"
        Me.txtYoyangKiho.ButtonCustom.Visible = True
        Me.txtYoyangKiho.Location = New System.Drawing.Point(65, 6)
        Me.txtYoyangKiho.Name = "txtYoyangKiho"
        Me.txtYoyangKiho.PreventEnterBeep = True
        Me.txtYoyangKiho.Size = New System.Drawing.Size(92, 21)
        Me.txtYoyangKiho.TabIndex = 0
        '
        'LabelX2
        '
        Me.LabelX2.AutoSize = True
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LabelX2.Location = New System.Drawing.Point(6, 6)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(60, 21)
        Me.LabelX2.SymbolColor = System.Drawing.Color.DodgerBlue
        Me.LabelX2.TabIndex = 29
        Me.LabelX2.Text = "요양기호"
        '
        'frmMainUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(396, 385)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlSetup)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlSideRight)
        Me.Controls.Add(Me.pnlSideLeft)
        Me.Controls.Add(Me.pnlSideBottom)
        Me.Controls.Add(Me.pnlSideTop)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMainUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "eClick프로그램 업데이트"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.pnlSetup.ResumeLayout(False)
        Me.pnlSetup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSideTop As Panel
    Friend WithEvents pnlSideLeft As Panel
    Friend WithEvents pnlSideRight As Panel
    Friend WithEvents pnlSideBottom As Panel
    Friend WithEvents pnlTop As Panel
    Friend WithEvents pic As PictureBox
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnInstall As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pnlBody As Panel
    Friend WithEvents lblDown As DevComponents.DotNetBar.LabelX
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents txtInstallPath As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnSuClient As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lbProcess As ListBox
    Friend WithEvents chkShortCutFile As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblCnt As Label
    Friend WithEvents pnlSetup As Panel
    Friend WithEvents txtYoyangKiho As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtComName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblHosName As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblVersion As Label
End Class
