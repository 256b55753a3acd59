Partial Class frmImport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.fraFIle = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkFirma = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnFile = New System.Windows.Forms.Button
        Me.lblFirmName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkBankiID = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFIle = New System.Windows.Forms.Label
        Me.chkCommon = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkDOS_daneprac = New System.Windows.Forms.CheckBox
        Me.chkDOS_danefirmy = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnDOS = New System.Windows.Forms.Button
        Me.lblDOSplik = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.chkPlatnikPrac = New System.Windows.Forms.CheckBox
        Me.chkPlatnikDaneFIrmy = New System.Windows.Forms.CheckBox
        Me.txtPasword = New System.Windows.Forms.TextBox
        Me.txtLogin = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmbZabezpieczenia = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtPlatnikBaza = New System.Windows.Forms.TextBox
        Me.txtPlatnikServer = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtPlatnikAccessPswd = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkPlatnikAccessPrac = New System.Windows.Forms.CheckBox
        Me.chkPlatnikAccessFirma = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnAccess = New System.Windows.Forms.Button
        Me.lblPlatnikAccessFIle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.fraStatus = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pbAll = New System.Windows.Forms.ProgressBar
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblTablica = New System.Windows.Forms.Label
        Me.pbTablica = New System.Windows.Forms.ProgressBar
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.fraFIle.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.fraStatus.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        'fraFIle
        Me.fraFIle.Controls.Add(Me.TabControl1)
        Me.fraFIle.Location = New System.Drawing.Point(8, 8)
        Me.fraFIle.Name = "fraFIle"
        Me.fraFIle.Size = New System.Drawing.Size(705, 352)
        Me.fraFIle.TabIndex = 0
        Me.fraFIle.TabStop = False
        Me.fraFIle.Text = "Wybierz rodzaj importu"
        'TabControl1
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(4, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(689, 332)
        Me.TabControl1.TabIndex = 3
        'TabPage1
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.chkFirma)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.btnFile)
        Me.TabPage1.Controls.Add(Me.lblFirmName)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.chkBankiID)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblFIle)
        Me.TabPage1.Controls.Add(Me.chkCommon)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(681, 306)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "z Kadry, Płace i ZUS 4.x"
        Me.TabPage1.UseVisualStyleBackColor = True
        'Label1
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Baza:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'chkFirma
        Me.chkFirma.Checked = True
        Me.chkFirma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFirma.Location = New System.Drawing.Point(104, 136)
        Me.chkFirma.Name = "chkFirma"
        Me.chkFirma.Size = New System.Drawing.Size(248, 16)
        Me.chkFirma.TabIndex = 4
        Me.chkFirma.Text = "Dane firmy    (do bazy danych firmy)"
        'Label4
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(88, 228)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(472, 24)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Uwaga: opcje standardowo nie zaznaczone są niezalecane."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnFile
        Me.btnFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFile.Location = New System.Drawing.Point(517, 36)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(136, 24)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "Wybierz plik ..."
        'lblFirmName
        Me.lblFirmName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFirmName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFirmName.Location = New System.Drawing.Point(88, 64)
        Me.lblFirmName.Name = "lblFirmName"
        Me.lblFirmName.Size = New System.Drawing.Size(565, 24)
        Me.lblFirmName.TabIndex = 3
        Me.lblFirmName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label3
        Me.Label3.Location = New System.Drawing.Point(8, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Opcje:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'chkBankiID
        Me.chkBankiID.Location = New System.Drawing.Point(104, 192)
        Me.chkBankiID.Name = "chkBankiID"
        Me.chkBankiID.Size = New System.Drawing.Size(336, 16)
        Me.chkBankiID.TabIndex = 8
        Me.chkBankiID.Text = "Zachować relacje z innymi rekordami"
        'Label2
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Nazwa firmy:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblFIle
        Me.lblFIle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFIle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFIle.Location = New System.Drawing.Point(88, 12)
        Me.lblFIle.Name = "lblFIle"
        Me.lblFIle.Size = New System.Drawing.Size(565, 24)
        Me.lblFIle.TabIndex = 2
        Me.lblFIle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'chkCommon
        Me.chkCommon.Location = New System.Drawing.Point(104, 168)
        Me.chkCommon.Name = "chkCommon"
        Me.chkCommon.Size = New System.Drawing.Size(360, 16)
        Me.chkCommon.TabIndex = 5
        Me.chkCommon.Text = "Banki i urzędy skarbowe    (do bazy danych systemu biznesmen)"
        'GroupBox1
        Me.GroupBox1.Location = New System.Drawing.Point(100, 172)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(472, 48)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        'TabPage2
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.chkDOS_daneprac)
        Me.TabPage2.Controls.Add(Me.chkDOS_danefirmy)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.btnDOS)
        Me.TabPage2.Controls.Add(Me.lblDOSplik)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(681, 306)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "z Płace DOS - dGCS SA"
        Me.TabPage2.UseVisualStyleBackColor = True
        'Label15
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label15.Location = New System.Drawing.Point(304, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(124, 20)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Wskaż plik SETPL.dbf"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label7
        Me.Label7.Location = New System.Drawing.Point(8, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 24)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Opcje:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'chkDOS_daneprac
        Me.chkDOS_daneprac.Checked = True
        Me.chkDOS_daneprac.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDOS_daneprac.Location = New System.Drawing.Point(88, 140)
        Me.chkDOS_daneprac.Name = "chkDOS_daneprac"
        Me.chkDOS_daneprac.Size = New System.Drawing.Size(336, 16)
        Me.chkDOS_daneprac.TabIndex = 10
        Me.chkDOS_daneprac.Text = "Dane pracowników i wspólników"
        'chkDOS_danefirmy
        Me.chkDOS_danefirmy.Checked = True
        Me.chkDOS_danefirmy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDOS_danefirmy.Location = New System.Drawing.Point(88, 116)
        Me.chkDOS_danefirmy.Name = "chkDOS_danefirmy"
        Me.chkDOS_danefirmy.Size = New System.Drawing.Size(360, 16)
        Me.chkDOS_danefirmy.TabIndex = 9
        Me.chkDOS_danefirmy.Text = "Dane firmy"
        'Label5
        Me.Label5.Location = New System.Drawing.Point(8, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 24)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Baza:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnDOS
        Me.btnDOS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDOS.Location = New System.Drawing.Point(529, 40)
        Me.btnDOS.Name = "btnDOS"
        Me.btnDOS.Size = New System.Drawing.Size(136, 24)
        Me.btnDOS.TabIndex = 4
        Me.btnDOS.Text = "Wybierz plik ..."
        'lblDOSplik
        Me.lblDOSplik.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDOSplik.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDOSplik.Location = New System.Drawing.Point(88, 12)
        Me.lblDOSplik.Name = "lblDOSplik"
        Me.lblDOSplik.Size = New System.Drawing.Size(577, 24)
        Me.lblDOSplik.TabIndex = 5
        Me.lblDOSplik.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'TabPage3
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.chkPlatnikPrac)
        Me.TabPage3.Controls.Add(Me.chkPlatnikDaneFIrmy)
        Me.TabPage3.Controls.Add(Me.txtPasword)
        Me.TabPage3.Controls.Add(Me.txtLogin)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.cmbZabezpieczenia)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.txtPlatnikBaza)
        Me.TabPage3.Controls.Add(Me.txtPlatnikServer)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(681, 306)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "z programu Płatnika (SQL Server)"
        Me.TabPage3.UseVisualStyleBackColor = True
        'chkPlatnikPrac
        Me.chkPlatnikPrac.Checked = True
        Me.chkPlatnikPrac.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlatnikPrac.Location = New System.Drawing.Point(172, 236)
        Me.chkPlatnikPrac.Name = "chkPlatnikPrac"
        Me.chkPlatnikPrac.Size = New System.Drawing.Size(336, 16)
        Me.chkPlatnikPrac.TabIndex = 14
        Me.chkPlatnikPrac.Text = "Dane pracowników"
        'chkPlatnikDaneFIrmy
        Me.chkPlatnikDaneFIrmy.Checked = True
        Me.chkPlatnikDaneFIrmy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlatnikDaneFIrmy.Location = New System.Drawing.Point(172, 212)
        Me.chkPlatnikDaneFIrmy.Name = "chkPlatnikDaneFIrmy"
        Me.chkPlatnikDaneFIrmy.Size = New System.Drawing.Size(360, 16)
        Me.chkPlatnikDaneFIrmy.TabIndex = 13
        Me.chkPlatnikDaneFIrmy.Text = "Dane firmy"
        'txtPasword
        Me.txtPasword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPasword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPasword.Location = New System.Drawing.Point(168, 144)
        Me.txtPasword.Name = "txtPasword"
        Me.txtPasword.Size = New System.Drawing.Size(236, 20)
        Me.txtPasword.TabIndex = 12
        'txtLogin
        Me.txtLogin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLogin.Location = New System.Drawing.Point(168, 112)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(236, 20)
        Me.txtLogin.TabIndex = 11
        'Label9
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 144)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 24)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Hasło:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label10
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 24)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Użytkownik:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'cmbZabezpieczenia
        Me.cmbZabezpieczenia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZabezpieczenia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbZabezpieczenia.Items.AddRange(New Object() {"Za pomocą konta Microsoft Windows", "Za pomocą konta systemu Sql serwer"})
        Me.cmbZabezpieczenia.Location = New System.Drawing.Point(168, 80)
        Me.cmbZabezpieczenia.Name = "cmbZabezpieczenia"
        Me.cmbZabezpieczenia.Size = New System.Drawing.Size(236, 21)
        Me.cmbZabezpieczenia.TabIndex = 8
        'Label11
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 24)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Rodzaj autoryzacji:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtPlatnikBaza
        Me.txtPlatnikBaza.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlatnikBaza.Location = New System.Drawing.Point(168, 36)
        Me.txtPlatnikBaza.Name = "txtPlatnikBaza"
        Me.txtPlatnikBaza.Size = New System.Drawing.Size(236, 20)
        Me.txtPlatnikBaza.TabIndex = 3
        Me.txtPlatnikBaza.Text = "Platnik"
        'txtPlatnikServer
        Me.txtPlatnikServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlatnikServer.Location = New System.Drawing.Point(168, 8)
        Me.txtPlatnikServer.Name = "txtPlatnikServer"
        Me.txtPlatnikServer.Size = New System.Drawing.Size(236, 20)
        Me.txtPlatnikServer.TabIndex = 2
        Me.txtPlatnikServer.Text = "(local)"
        'Label8
        Me.Label8.Location = New System.Drawing.Point(12, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Nazwa bazy:"
        'Label6
        Me.Label6.Location = New System.Drawing.Point(12, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(148, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Nazwa serwera:"
        'TabPage4
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.txtPlatnikAccessPswd)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.chkPlatnikAccessPrac)
        Me.TabPage4.Controls.Add(Me.chkPlatnikAccessFirma)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.btnAccess)
        Me.TabPage4.Controls.Add(Me.lblPlatnikAccessFIle)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(681, 306)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "z programu Płatnika (Access)"
        Me.TabPage4.UseVisualStyleBackColor = True
        'txtPlatnikAccessPswd
        Me.txtPlatnikAccessPswd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPlatnikAccessPswd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPlatnikAccessPswd.Location = New System.Drawing.Point(92, 44)
        Me.txtPlatnikAccessPswd.Name = "txtPlatnikAccessPswd"
        Me.txtPlatnikAccessPswd.Size = New System.Drawing.Size(236, 20)
        Me.txtPlatnikAccessPswd.TabIndex = 19
        'Label14
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 44)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 24)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Hasło:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label12
        Me.Label12.Location = New System.Drawing.Point(12, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 24)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Opcje:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'chkPlatnikAccessPrac
        Me.chkPlatnikAccessPrac.Checked = True
        Me.chkPlatnikAccessPrac.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlatnikAccessPrac.Location = New System.Drawing.Point(92, 140)
        Me.chkPlatnikAccessPrac.Name = "chkPlatnikAccessPrac"
        Me.chkPlatnikAccessPrac.Size = New System.Drawing.Size(336, 16)
        Me.chkPlatnikAccessPrac.TabIndex = 16
        Me.chkPlatnikAccessPrac.Text = "Dane pracowników"
        'chkPlatnikAccessFirma
        Me.chkPlatnikAccessFirma.Checked = True
        Me.chkPlatnikAccessFirma.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlatnikAccessFirma.Location = New System.Drawing.Point(92, 116)
        Me.chkPlatnikAccessFirma.Name = "chkPlatnikAccessFirma"
        Me.chkPlatnikAccessFirma.Size = New System.Drawing.Size(360, 16)
        Me.chkPlatnikAccessFirma.TabIndex = 15
        Me.chkPlatnikAccessFirma.Text = "Dane firmy"
        'Label13
        Me.Label13.Location = New System.Drawing.Point(12, 12)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 24)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Baza:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'btnAccess
        Me.btnAccess.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAccess.Location = New System.Drawing.Point(533, 40)
        Me.btnAccess.Name = "btnAccess"
        Me.btnAccess.Size = New System.Drawing.Size(136, 24)
        Me.btnAccess.TabIndex = 13
        Me.btnAccess.Text = "Wybierz plik ..."
        'lblPlatnikAccessFIle
        Me.lblPlatnikAccessFIle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPlatnikAccessFIle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlatnikAccessFIle.Location = New System.Drawing.Point(92, 12)
        Me.lblPlatnikAccessFIle.Name = "lblPlatnikAccessFIle"
        Me.lblPlatnikAccessFIle.Size = New System.Drawing.Size(484, 24)
        Me.lblPlatnikAccessFIle.TabIndex = 14
        Me.lblPlatnikAccessFIle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Panel1
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 366)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(720, 48)
        Me.Panel1.TabIndex = 1
        'btnHelp
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.Location = New System.Drawing.Point(8, 8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(136, 32)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Pomoc"
        'btnCancel
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(560, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(136, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Anuluj"
        'btnOK
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(416, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(136, 32)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Wykonaj"
        'fraStatus
        Me.fraStatus.Controls.Add(Me.GroupBox2)
        Me.fraStatus.Controls.Add(Me.GroupBox3)
        Me.fraStatus.Location = New System.Drawing.Point(8, 8)
        Me.fraStatus.Name = "fraStatus"
        Me.fraStatus.Size = New System.Drawing.Size(608, 352)
        Me.fraStatus.TabIndex = 2
        Me.fraStatus.TabStop = False
        Me.fraStatus.Text = "Status przetwarzania:"
        Me.fraStatus.Visible = False
        'GroupBox2
        Me.GroupBox2.BackColor = System.Drawing.Color.FloralWhite
        Me.GroupBox2.Controls.Add(Me.pbAll)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(40, 192)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 80)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cały proces"
        'pbAll
        Me.pbAll.Location = New System.Drawing.Point(16, 36)
        Me.pbAll.Name = "pbAll"
        Me.pbAll.Size = New System.Drawing.Size(488, 24)
        Me.pbAll.TabIndex = 4
        'GroupBox3
        Me.GroupBox3.BackColor = System.Drawing.Color.FloralWhite
        Me.GroupBox3.Controls.Add(Me.lblTime)
        Me.GroupBox3.Controls.Add(Me.lblTablica)
        Me.GroupBox3.Controls.Add(Me.pbTablica)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(40, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(520, 104)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Aktualna kartoteka:"
        'lblTime
        Me.lblTime.Location = New System.Drawing.Point(8, 64)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(504, 20)
        Me.lblTime.TabIndex = 6
        Me.lblTime.Text = "Przewidywany pozostały czas:"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblTablica
        Me.lblTablica.BackColor = System.Drawing.Color.FloralWhite
        Me.lblTablica.Location = New System.Drawing.Point(8, 16)
        Me.lblTablica.Name = "lblTablica"
        Me.lblTablica.Size = New System.Drawing.Size(324, 24)
        Me.lblTablica.TabIndex = 3
        Me.lblTablica.Text = "Kartoteka:"
        'pbTablica
        Me.pbTablica.BackColor = System.Drawing.Color.FloralWhite
        Me.pbTablica.Location = New System.Drawing.Point(16, 40)
        Me.pbTablica.Name = "pbTablica"
        Me.pbTablica.Size = New System.Drawing.Size(488, 24)
        Me.pbTablica.TabIndex = 2
        'OpenFileDialog1
        Me.OpenFileDialog1.DefaultExt = "*.mdb"
        Me.OpenFileDialog1.Filter = "Microsoft Acces file|*.mdb|dBase file|*.dbf"
        Me.OpenFileDialog1.Title = "Wskaż plik bazy"
        'frmImport
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(720, 414)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.fraFIle)
        Me.Controls.Add(Me.fraStatus)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import danych"
        Me.fraFIle.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.fraStatus.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
