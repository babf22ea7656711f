<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCONFIG
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCONFIG))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCONCLUIR = New Secullum.ControlsNet.secBOTAO()
        Me.btnCANCELAR = New Secullum.ControlsNet.secBOTAO()
        Me.mc = New System.Windows.Forms.MonthCalendar()
        Me.tabPRINCIPAL = New System.Windows.Forms.TabControl()
        Me.tbpGERAIS = New System.Windows.Forms.TabPage()
        Me.cboFuso = New Secullum.ControlsNet.secCOMBOBOX()
        Me.lblFuso = New System.Windows.Forms.Label()
        Me.chkDESABILITAR_ICMP = New System.Windows.Forms.CheckBox()
        Me.chkENVIO_USB = New System.Windows.Forms.CheckBox()
        Me.cboModelo = New Secullum.ControlsNet.secCOMBOBOX()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPORTA = New Secullum.ControlsNet.secTEXT()
        Me.cboTIPO_REDE = New Secullum.ControlsNet.secCOMBOBOX()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkPADRAO_PORTA = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkPADRAO_CHAVE_COMU = New System.Windows.Forms.CheckBox()
        Me.txtULTIMO_NSR = New Secullum.ControlsNet.secTEXT()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.mskVERAO_HORA_FIM = New Secullum.ControlsNet.secMASKED()
        Me.btnVERAO_DATA_FIM = New Secullum.ControlsNet.secFLATBOTAO()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.mskVERAO_DATA_FIM = New Secullum.ControlsNet.secMASKED()
        Me.mskVERAO_HORA_INI = New Secullum.ControlsNet.secMASKED()
        Me.chkHABILITAR_VERAO = New System.Windows.Forms.CheckBox()
        Me.btnVERAO_DATA_INI = New Secullum.ControlsNet.secFLATBOTAO()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mskVERAO_DATA_INI = New Secullum.ControlsNet.secMASKED()
        Me.txtCHAVE_COMU = New Secullum.ControlsNet.secTEXT()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtIP = New Secullum.ControlsNet.secTEXT()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbpSEGURANCA = New System.Windows.Forms.TabPage()
        Me.mskCPF = New Secullum.ControlsNet.secMASKED()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkPADRAO_SENHA_BIOMETRIA = New System.Windows.Forms.CheckBox()
        Me.chkPADRAO_SENHA_RELOGIO = New System.Windows.Forms.CheckBox()
        Me.chkPADRAO_SENHA_COMU = New System.Windows.Forms.CheckBox()
        Me.txtSENHA_BIO = New Secullum.ControlsNet.secTEXT()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSENHA_RELOGIO = New Secullum.ControlsNet.secTEXT()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSENHA_COMU = New Secullum.ControlsNet.secTEXT()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbpENTRADA_DADOS = New System.Windows.Forms.TabPage()
        Me.btnABRIR = New Secullum.ControlsNet.secFLATBOTAO()
        Me.txtARQUIVO_CONFIGURACAO_TLM = New Secullum.ControlsNet.secTEXT()
        Me.lblARQUIVO_CONFIGURACAO = New System.Windows.Forms.Label()
        Me.cboPADRAO_PROXIMIDADE = New Secullum.ControlsNet.secCOMBOBOX()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkBIOMETRIA = New System.Windows.Forms.CheckBox()
        Me.chkHABILITAR_TECLADO = New System.Windows.Forms.CheckBox()
        Me.nudDIGITOS = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboPADRAO_CRACHA = New Secullum.ControlsNet.secCOMBOBOX()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbpBIOMETRIA = New System.Windows.Forms.TabPage()
        Me.txtTIPO_BIOMETRIA = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.txtLFD = New System.Windows.Forms.NumericUpDown()
        Me.txtTIMEOUT = New System.Windows.Forms.NumericUpDown()
        Me.txtVERIFICACAO = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtIDENTIFICACAO = New System.Windows.Forms.NumericUpDown()
        Me.chkDEDO_DUPLICADO = New System.Windows.Forms.CheckBox()
        Me.chkFILTRO_DIGITAL_LATENTE = New System.Windows.Forms.CheckBox()
        Me.chkCAPTURA_ADAPTATIVA = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnRECEBER = New Secullum.ControlsNet.secFLATBOTAO()
        Me.pnlCOMUNICANDO = New Secullum.ControlsNet.secPANEL()
        Me.btnCANCELAR_COMU = New Secullum.ControlsNet.secBOTAO()
        Me.prbCOMUNICANDO = New System.Windows.Forms.ProgressBar()
        Me.lblCOMUNICANDO = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPRINCIPAL.SuspendLayout()
        Me.tbpGERAIS.SuspendLayout()
        Me.tbpSEGURANCA.SuspendLayout()
        Me.tbpENTRADA_DADOS.SuspendLayout()
        CType(Me.nudDIGITOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpBIOMETRIA.SuspendLayout()
        CType(Me.txtLFD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTIMEOUT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVERIFICACAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIDENTIFICACAO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCOMUNICANDO.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = Global.InnerRep.My.Resources.Resources.iEQUIPS
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 18)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Configurações do Equipamento"
        '
        'btnCONCLUIR
        '
        Me.btnCONCLUIR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCONCLUIR.Location = New System.Drawing.Point(12, 461)
        Me.btnCONCLUIR.Name = "btnCONCLUIR"
        Me.btnCONCLUIR.Size = New System.Drawing.Size(87, 20)
        Me.btnCONCLUIR.TabIndex = 1
        Me.btnCONCLUIR.Text = "Concluir"
        Me.btnCONCLUIR.UseVisualStyleBackColor = True
        '
        'btnCANCELAR
        '
        Me.btnCANCELAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCANCELAR.Location = New System.Drawing.Point(105, 461)
        Me.btnCANCELAR.Name = "btnCANCELAR"
        Me.btnCANCELAR.Size = New System.Drawing.Size(87, 20)
        Me.btnCANCELAR.TabIndex = 2
        Me.btnCANCELAR.Text = "Cancelar"
        Me.btnCANCELAR.UseVisualStyleBackColor = True
        '
        'mc
        '
        Me.mc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mc.Location = New System.Drawing.Point(450, 343)
        Me.mc.Name = "mc"
        Me.mc.TabIndex = 135
        Me.mc.Visible = False
        '
        'tabPRINCIPAL
        '
        Me.tabPRINCIPAL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabPRINCIPAL.Controls.Add(Me.tbpGERAIS)
        Me.tabPRINCIPAL.Controls.Add(Me.tbpSEGURANCA)
        Me.tabPRINCIPAL.Controls.Add(Me.tbpENTRADA_DADOS)
        Me.tabPRINCIPAL.Controls.Add(Me.tbpBIOMETRIA)
        Me.tabPRINCIPAL.Location = New System.Drawing.Point(12, 61)
        Me.tabPRINCIPAL.Name = "tabPRINCIPAL"
        Me.tabPRINCIPAL.SelectedIndex = 0
        Me.tabPRINCIPAL.Size = New System.Drawing.Size(528, 394)
        Me.tabPRINCIPAL.TabIndex = 0
        '
        'tbpGERAIS
        '
        Me.tbpGERAIS.Controls.Add(Me.cboFuso)
        Me.tbpGERAIS.Controls.Add(Me.lblFuso)
        Me.tbpGERAIS.Controls.Add(Me.chkDESABILITAR_ICMP)
        Me.tbpGERAIS.Controls.Add(Me.chkENVIO_USB)
        Me.tbpGERAIS.Controls.Add(Me.cboModelo)
        Me.tbpGERAIS.Controls.Add(Me.Label14)
        Me.tbpGERAIS.Controls.Add(Me.txtPORTA)
        Me.tbpGERAIS.Controls.Add(Me.cboTIPO_REDE)
        Me.tbpGERAIS.Controls.Add(Me.Label13)
        Me.tbpGERAIS.Controls.Add(Me.chkPADRAO_PORTA)
        Me.tbpGERAIS.Controls.Add(Me.Label12)
        Me.tbpGERAIS.Controls.Add(Me.chkPADRAO_CHAVE_COMU)
        Me.tbpGERAIS.Controls.Add(Me.txtULTIMO_NSR)
        Me.tbpGERAIS.Controls.Add(Me.mc)
        Me.tbpGERAIS.Controls.Add(Me.Label11)
        Me.tbpGERAIS.Controls.Add(Me.mskVERAO_HORA_FIM)
        Me.tbpGERAIS.Controls.Add(Me.btnVERAO_DATA_FIM)
        Me.tbpGERAIS.Controls.Add(Me.Label3)
        Me.tbpGERAIS.Controls.Add(Me.mskVERAO_DATA_FIM)
        Me.tbpGERAIS.Controls.Add(Me.mskVERAO_HORA_INI)
        Me.tbpGERAIS.Controls.Add(Me.chkHABILITAR_VERAO)
        Me.tbpGERAIS.Controls.Add(Me.btnVERAO_DATA_INI)
        Me.tbpGERAIS.Controls.Add(Me.Label2)
        Me.tbpGERAIS.Controls.Add(Me.mskVERAO_DATA_INI)
        Me.tbpGERAIS.Controls.Add(Me.txtCHAVE_COMU)
        Me.tbpGERAIS.Controls.Add(Me.Label10)
        Me.tbpGERAIS.Controls.Add(Me.txtIP)
        Me.tbpGERAIS.Controls.Add(Me.Label4)
        Me.tbpGERAIS.Location = New System.Drawing.Point(4, 22)
        Me.tbpGERAIS.Name = "tbpGERAIS"
        Me.tbpGERAIS.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGERAIS.Size = New System.Drawing.Size(520, 368)
        Me.tbpGERAIS.TabIndex = 0
        Me.tbpGERAIS.Text = "Gerais"
        Me.tbpGERAIS.UseVisualStyleBackColor = True
        '
        'cboFuso
        '
        Me.cboFuso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFuso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboFuso.FormattingEnabled = True
        Me.cboFuso.Location = New System.Drawing.Point(232, 299)
        Me.cboFuso.Name = "cboFuso"
        Me.cboFuso.Size = New System.Drawing.Size(146, 21)
        Me.cboFuso.TabIndex = 169
        '
        'lblFuso
        '
        Me.lblFuso.AutoSize = True
        Me.lblFuso.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblFuso.Location = New System.Drawing.Point(33, 307)
        Me.lblFuso.Name = "lblFuso"
        Me.lblFuso.Size = New System.Drawing.Size(78, 13)
        Me.lblFuso.TabIndex = 170
        Me.lblFuso.Text = "Fuso horário"
        '
        'chkDESABILITAR_ICMP
        '
        Me.chkDESABILITAR_ICMP.AutoSize = True
        Me.chkDESABILITAR_ICMP.Location = New System.Drawing.Point(38, 194)
        Me.chkDESABILITAR_ICMP.Name = "chkDESABILITAR_ICMP"
        Me.chkDESABILITAR_ICMP.Size = New System.Drawing.Size(115, 17)
        Me.chkDESABILITAR_ICMP.TabIndex = 168
        Me.chkDESABILITAR_ICMP.TabStop = False
        Me.chkDESABILITAR_ICMP.Text = "Desativar ICMP"
        Me.chkDESABILITAR_ICMP.UseVisualStyleBackColor = True
        '
        'chkENVIO_USB
        '
        Me.chkENVIO_USB.AutoSize = True
        Me.chkENVIO_USB.Location = New System.Drawing.Point(38, 171)
        Me.chkENVIO_USB.Name = "chkENVIO_USB"
        Me.chkENVIO_USB.Size = New System.Drawing.Size(335, 17)
        Me.chkENVIO_USB.TabIndex = 166
        Me.chkENVIO_USB.TabStop = False
        Me.chkENVIO_USB.Text = "Habilitar envio de Empregador e Funcionários via USB"
        Me.chkENVIO_USB.UseVisualStyleBackColor = True
        Me.chkENVIO_USB.Visible = False
        '
        'cboModelo
        '
        Me.cboModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModelo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboModelo.FormattingEnabled = True
        Me.cboModelo.Location = New System.Drawing.Point(234, 27)
        Me.cboModelo.Name = "cboModelo"
        Me.cboModelo.Size = New System.Drawing.Size(146, 21)
        Me.cboModelo.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(35, 35)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 165
        Me.Label14.Text = "Modelo"
        '
        'txtPORTA
        '
        Me.txtPORTA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtPORTA.Location = New System.Drawing.Point(234, 81)
        Me.txtPORTA.MaxLength = 5
        Me.txtPORTA.Name = "txtPORTA"
        Me.txtPORTA.Size = New System.Drawing.Size(145, 21)
        Me.txtPORTA.TabIndex = 2
        '
        'cboTIPO_REDE
        '
        Me.cboTIPO_REDE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTIPO_REDE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboTIPO_REDE.FormattingEnabled = True
        Me.cboTIPO_REDE.Location = New System.Drawing.Point(233, 135)
        Me.cboTIPO_REDE.Name = "cboTIPO_REDE"
        Me.cboTIPO_REDE.Size = New System.Drawing.Size(146, 21)
        Me.cboTIPO_REDE.TabIndex = 6
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(34, 143)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 13)
        Me.Label13.TabIndex = 163
        Me.Label13.Text = "Tipo de rede"
        '
        'chkPADRAO_PORTA
        '
        Me.chkPADRAO_PORTA.AutoSize = True
        Me.chkPADRAO_PORTA.Checked = True
        Me.chkPADRAO_PORTA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPADRAO_PORTA.Location = New System.Drawing.Point(387, 85)
        Me.chkPADRAO_PORTA.Name = "chkPADRAO_PORTA"
        Me.chkPADRAO_PORTA.Size = New System.Drawing.Size(96, 17)
        Me.chkPADRAO_PORTA.TabIndex = 3
        Me.chkPADRAO_PORTA.Text = "Usar padrão"
        Me.chkPADRAO_PORTA.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(34, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(133, 13)
        Me.Label12.TabIndex = 162
        Me.Label12.Text = "Porta do equipamento"
        '
        'chkPADRAO_CHAVE_COMU
        '
        Me.chkPADRAO_CHAVE_COMU.AutoSize = True
        Me.chkPADRAO_CHAVE_COMU.Checked = True
        Me.chkPADRAO_CHAVE_COMU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPADRAO_CHAVE_COMU.Location = New System.Drawing.Point(386, 112)
        Me.chkPADRAO_CHAVE_COMU.Name = "chkPADRAO_CHAVE_COMU"
        Me.chkPADRAO_CHAVE_COMU.Size = New System.Drawing.Size(96, 17)
        Me.chkPADRAO_CHAVE_COMU.TabIndex = 5
        Me.chkPADRAO_CHAVE_COMU.Text = "Usar padrão"
        Me.chkPADRAO_CHAVE_COMU.UseVisualStyleBackColor = True
        '
        'txtULTIMO_NSR
        '
        Me.txtULTIMO_NSR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtULTIMO_NSR.Location = New System.Drawing.Point(233, 330)
        Me.txtULTIMO_NSR.MaxLength = 9
        Me.txtULTIMO_NSR.Name = "txtULTIMO_NSR"
        Me.txtULTIMO_NSR.Size = New System.Drawing.Size(74, 21)
        Me.txtULTIMO_NSR.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(33, 338)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 13)
        Me.Label11.TabIndex = 159
        Me.Label11.Text = "Último NSR Lido"
        '
        'mskVERAO_HORA_FIM
        '
        Me.mskVERAO_HORA_FIM.Enabled = False
        Me.mskVERAO_HORA_FIM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.mskVERAO_HORA_FIM.Location = New System.Drawing.Point(348, 265)
        Me.mskVERAO_HORA_FIM.Mask = "##:##"
        Me.mskVERAO_HORA_FIM.Name = "mskVERAO_HORA_FIM"
        Me.mskVERAO_HORA_FIM.Size = New System.Drawing.Size(42, 21)
        Me.mskVERAO_HORA_FIM.TabIndex = 10
        Me.mskVERAO_HORA_FIM.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.mskVERAO_HORA_FIM.ValidatingType = GetType(Date)
        '
        'btnVERAO_DATA_FIM
        '
        Me.btnVERAO_DATA_FIM.BackColor = System.Drawing.Color.Transparent
        Me.btnVERAO_DATA_FIM.BackgroundImage = Global.InnerRep.My.Resources.Resources.btCAL
        Me.btnVERAO_DATA_FIM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnVERAO_DATA_FIM.Enabled = False
        Me.btnVERAO_DATA_FIM.FlatAppearance.BorderSize = 0
        Me.btnVERAO_DATA_FIM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnVERAO_DATA_FIM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnVERAO_DATA_FIM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVERAO_DATA_FIM.Location = New System.Drawing.Point(311, 265)
        Me.btnVERAO_DATA_FIM.Margin = New System.Windows.Forms.Padding(0)
        Me.btnVERAO_DATA_FIM.Name = "btnVERAO_DATA_FIM"
        Me.btnVERAO_DATA_FIM.Size = New System.Drawing.Size(21, 21)
        Me.btnVERAO_DATA_FIM.TabIndex = 158
        Me.btnVERAO_DATA_FIM.TabStop = False
        Me.btnVERAO_DATA_FIM.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(56, 273)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 157
        Me.Label3.Text = "Fim horário de verão"
        '
        'mskVERAO_DATA_FIM
        '
        Me.mskVERAO_DATA_FIM.Enabled = False
        Me.mskVERAO_DATA_FIM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.mskVERAO_DATA_FIM.Location = New System.Drawing.Point(234, 265)
        Me.mskVERAO_DATA_FIM.Mask = "##/##/####"
        Me.mskVERAO_DATA_FIM.Name = "mskVERAO_DATA_FIM"
        Me.mskVERAO_DATA_FIM.Size = New System.Drawing.Size(74, 21)
        Me.mskVERAO_DATA_FIM.TabIndex = 9
        Me.mskVERAO_DATA_FIM.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.mskVERAO_DATA_FIM.ValidatingType = GetType(Date)
        '
        'mskVERAO_HORA_INI
        '
        Me.mskVERAO_HORA_INI.Enabled = False
        Me.mskVERAO_HORA_INI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.mskVERAO_HORA_INI.Location = New System.Drawing.Point(348, 238)
        Me.mskVERAO_HORA_INI.Mask = "##:##"
        Me.mskVERAO_HORA_INI.Name = "mskVERAO_HORA_INI"
        Me.mskVERAO_HORA_INI.Size = New System.Drawing.Size(42, 21)
        Me.mskVERAO_HORA_INI.TabIndex = 8
        Me.mskVERAO_HORA_INI.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.mskVERAO_HORA_INI.ValidatingType = GetType(Date)
        '
        'chkHABILITAR_VERAO
        '
        Me.chkHABILITAR_VERAO.AutoSize = True
        Me.chkHABILITAR_VERAO.Location = New System.Drawing.Point(38, 217)
        Me.chkHABILITAR_VERAO.Name = "chkHABILITAR_VERAO"
        Me.chkHABILITAR_VERAO.Size = New System.Drawing.Size(173, 17)
        Me.chkHABILITAR_VERAO.TabIndex = 3
        Me.chkHABILITAR_VERAO.TabStop = False
        Me.chkHABILITAR_VERAO.Text = "Habilitar horário de verão"
        Me.chkHABILITAR_VERAO.UseVisualStyleBackColor = True
        '
        'btnVERAO_DATA_INI
        '
        Me.btnVERAO_DATA_INI.BackColor = System.Drawing.Color.Transparent
        Me.btnVERAO_DATA_INI.BackgroundImage = Global.InnerRep.My.Resources.Resources.btCAL
        Me.btnVERAO_DATA_INI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnVERAO_DATA_INI.Enabled = False
        Me.btnVERAO_DATA_INI.FlatAppearance.BorderSize = 0
        Me.btnVERAO_DATA_INI.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnVERAO_DATA_INI.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnVERAO_DATA_INI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVERAO_DATA_INI.Location = New System.Drawing.Point(311, 238)
        Me.btnVERAO_DATA_INI.Margin = New System.Windows.Forms.Padding(0)
        Me.btnVERAO_DATA_INI.Name = "btnVERAO_DATA_INI"
        Me.btnVERAO_DATA_INI.Size = New System.Drawing.Size(21, 21)
        Me.btnVERAO_DATA_INI.TabIndex = 156
        Me.btnVERAO_DATA_INI.TabStop = False
        Me.btnVERAO_DATA_INI.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(56, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 13)
        Me.Label2.TabIndex = 155
        Me.Label2.Text = "Início horário de verão"
        '
        'mskVERAO_DATA_INI
        '
        Me.mskVERAO_DATA_INI.Enabled = False
        Me.mskVERAO_DATA_INI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.mskVERAO_DATA_INI.Location = New System.Drawing.Point(234, 238)
        Me.mskVERAO_DATA_INI.Mask = "##/##/####"
        Me.mskVERAO_DATA_INI.Name = "mskVERAO_DATA_INI"
        Me.mskVERAO_DATA_INI.Size = New System.Drawing.Size(74, 21)
        Me.mskVERAO_DATA_INI.TabIndex = 7
        Me.mskVERAO_DATA_INI.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        Me.mskVERAO_DATA_INI.ValidatingType = GetType(Date)
        '
        'txtCHAVE_COMU
        '
        Me.txtCHAVE_COMU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtCHAVE_COMU.Location = New System.Drawing.Point(234, 108)
        Me.txtCHAVE_COMU.MaxLength = 16
        Me.txtCHAVE_COMU.Name = "txtCHAVE_COMU"
        Me.txtCHAVE_COMU.Size = New System.Drawing.Size(145, 21)
        Me.txtCHAVE_COMU.TabIndex = 4
        Me.txtCHAVE_COMU.UseSystemPasswordChar = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(34, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(140, 13)
        Me.Label10.TabIndex = 148
        Me.Label10.Text = "Chave de comunicação"
        '
        'txtIP
        '
        Me.txtIP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtIP.Location = New System.Drawing.Point(234, 54)
        Me.txtIP.MaxLength = 50
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(145, 21)
        Me.txtIP.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(34, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 13)
        Me.Label4.TabIndex = 147
        Me.Label4.Text = "IP do equipamento"
        '
        'tbpSEGURANCA
        '
        Me.tbpSEGURANCA.Controls.Add(Me.mskCPF)
        Me.tbpSEGURANCA.Controls.Add(Me.Label15)
        Me.tbpSEGURANCA.Controls.Add(Me.chkPADRAO_SENHA_BIOMETRIA)
        Me.tbpSEGURANCA.Controls.Add(Me.chkPADRAO_SENHA_RELOGIO)
        Me.tbpSEGURANCA.Controls.Add(Me.chkPADRAO_SENHA_COMU)
        Me.tbpSEGURANCA.Controls.Add(Me.txtSENHA_BIO)
        Me.tbpSEGURANCA.Controls.Add(Me.Label7)
        Me.tbpSEGURANCA.Controls.Add(Me.txtSENHA_RELOGIO)
        Me.tbpSEGURANCA.Controls.Add(Me.Label6)
        Me.tbpSEGURANCA.Controls.Add(Me.txtSENHA_COMU)
        Me.tbpSEGURANCA.Controls.Add(Me.Label5)
        Me.tbpSEGURANCA.Location = New System.Drawing.Point(4, 22)
        Me.tbpSEGURANCA.Name = "tbpSEGURANCA"
        Me.tbpSEGURANCA.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpSEGURANCA.Size = New System.Drawing.Size(513, 357)
        Me.tbpSEGURANCA.TabIndex = 1
        Me.tbpSEGURANCA.Text = "Segurança"
        Me.tbpSEGURANCA.UseVisualStyleBackColor = True
        '
        'mskCPF
        '
        Me.mskCPF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.mskCPF.Location = New System.Drawing.Point(274, 100)
        Me.mskCPF.Mask = "###,###,###-##"
        Me.mskCPF.Name = "mskCPF"
        Me.mskCPF.Size = New System.Drawing.Size(157, 21)
        Me.mskCPF.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(34, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(175, 13)
        Me.Label15.TabIndex = 146
        Me.Label15.Text = "CPF usado para comunicação"
        '
        'chkPADRAO_SENHA_BIOMETRIA
        '
        Me.chkPADRAO_SENHA_BIOMETRIA.AutoSize = True
        Me.chkPADRAO_SENHA_BIOMETRIA.Checked = True
        Me.chkPADRAO_SENHA_BIOMETRIA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPADRAO_SENHA_BIOMETRIA.Location = New System.Drawing.Point(342, 21)
        Me.chkPADRAO_SENHA_BIOMETRIA.Name = "chkPADRAO_SENHA_BIOMETRIA"
        Me.chkPADRAO_SENHA_BIOMETRIA.Size = New System.Drawing.Size(96, 17)
        Me.chkPADRAO_SENHA_BIOMETRIA.TabIndex = 5
        Me.chkPADRAO_SENHA_BIOMETRIA.Text = "Usar padrão"
        Me.chkPADRAO_SENHA_BIOMETRIA.UseVisualStyleBackColor = True
        '
        'chkPADRAO_SENHA_RELOGIO
        '
        Me.chkPADRAO_SENHA_RELOGIO.AutoSize = True
        Me.chkPADRAO_SENHA_RELOGIO.Checked = True
        Me.chkPADRAO_SENHA_RELOGIO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPADRAO_SENHA_RELOGIO.Location = New System.Drawing.Point(342, 74)
        Me.chkPADRAO_SENHA_RELOGIO.Name = "chkPADRAO_SENHA_RELOGIO"
        Me.chkPADRAO_SENHA_RELOGIO.Size = New System.Drawing.Size(96, 17)
        Me.chkPADRAO_SENHA_RELOGIO.TabIndex = 3
        Me.chkPADRAO_SENHA_RELOGIO.Text = "Usar padrão"
        Me.chkPADRAO_SENHA_RELOGIO.UseVisualStyleBackColor = True
        '
        'chkPADRAO_SENHA_COMU
        '
        Me.chkPADRAO_SENHA_COMU.AutoSize = True
        Me.chkPADRAO_SENHA_COMU.Checked = True
        Me.chkPADRAO_SENHA_COMU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPADRAO_SENHA_COMU.Location = New System.Drawing.Point(342, 49)
        Me.chkPADRAO_SENHA_COMU.Name = "chkPADRAO_SENHA_COMU"
        Me.chkPADRAO_SENHA_COMU.Size = New System.Drawing.Size(96, 17)
        Me.chkPADRAO_SENHA_COMU.TabIndex = 1
        Me.chkPADRAO_SENHA_COMU.Text = "Usar padrão"
        Me.chkPADRAO_SENHA_COMU.UseVisualStyleBackColor = True
        '
        'txtSENHA_BIO
        '
        Me.txtSENHA_BIO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtSENHA_BIO.Location = New System.Drawing.Point(274, 17)
        Me.txtSENHA_BIO.MaxLength = 6
        Me.txtSENHA_BIO.Name = "txtSENHA_BIO"
        Me.txtSENHA_BIO.Size = New System.Drawing.Size(62, 21)
        Me.txtSENHA_BIO.TabIndex = 4
        Me.txtSENHA_BIO.UseSystemPasswordChar = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(34, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 13)
        Me.Label7.TabIndex = 144
        Me.Label7.Text = "Senha do menu de biometria"
        '
        'txtSENHA_RELOGIO
        '
        Me.txtSENHA_RELOGIO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtSENHA_RELOGIO.Location = New System.Drawing.Point(274, 70)
        Me.txtSENHA_RELOGIO.MaxLength = 6
        Me.txtSENHA_RELOGIO.Name = "txtSENHA_RELOGIO"
        Me.txtSENHA_RELOGIO.Size = New System.Drawing.Size(62, 21)
        Me.txtSENHA_RELOGIO.TabIndex = 2
        Me.txtSENHA_RELOGIO.UseSystemPasswordChar = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(34, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(215, 13)
        Me.Label6.TabIndex = 143
        Me.Label6.Text = "Senha do menu de ajuste do relógio"
        '
        'txtSENHA_COMU
        '
        Me.txtSENHA_COMU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtSENHA_COMU.Location = New System.Drawing.Point(274, 45)
        Me.txtSENHA_COMU.MaxLength = 6
        Me.txtSENHA_COMU.Name = "txtSENHA_COMU"
        Me.txtSENHA_COMU.Size = New System.Drawing.Size(62, 21)
        Me.txtSENHA_COMU.TabIndex = 0
        Me.txtSENHA_COMU.UseSystemPasswordChar = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(34, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(193, 13)
        Me.Label5.TabIndex = 142
        Me.Label5.Text = "Senha do menu de comunicação"
        '
        'tbpENTRADA_DADOS
        '
        Me.tbpENTRADA_DADOS.Controls.Add(Me.btnABRIR)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.txtARQUIVO_CONFIGURACAO_TLM)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.lblARQUIVO_CONFIGURACAO)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.cboPADRAO_PROXIMIDADE)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.Label17)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.chkBIOMETRIA)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.chkHABILITAR_TECLADO)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.nudDIGITOS)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.Label9)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.cboPADRAO_CRACHA)
        Me.tbpENTRADA_DADOS.Controls.Add(Me.Label8)
        Me.tbpENTRADA_DADOS.Location = New System.Drawing.Point(4, 22)
        Me.tbpENTRADA_DADOS.Name = "tbpENTRADA_DADOS"
        Me.tbpENTRADA_DADOS.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpENTRADA_DADOS.Size = New System.Drawing.Size(513, 357)
        Me.tbpENTRADA_DADOS.TabIndex = 2
        Me.tbpENTRADA_DADOS.Text = "Entrada de Dados"
        Me.tbpENTRADA_DADOS.UseVisualStyleBackColor = True
        '
        'btnABRIR
        '
        Me.btnABRIR.BackColor = System.Drawing.Color.Transparent
        Me.btnABRIR.Enabled = False
        Me.btnABRIR.FlatAppearance.BorderSize = 0
        Me.btnABRIR.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnABRIR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnABRIR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnABRIR.Image = Global.InnerRep.My.Resources.Resources.btABRIR1
        Me.btnABRIR.Location = New System.Drawing.Point(468, 50)
        Me.btnABRIR.Name = "btnABRIR"
        Me.btnABRIR.Size = New System.Drawing.Size(21, 21)
        Me.btnABRIR.TabIndex = 222
        Me.btnABRIR.TabStop = False
        Me.btnABRIR.UseVisualStyleBackColor = False
        '
        'txtARQUIVO_CONFIGURACAO_TLM
        '
        Me.txtARQUIVO_CONFIGURACAO_TLM.Enabled = False
        Me.txtARQUIVO_CONFIGURACAO_TLM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtARQUIVO_CONFIGURACAO_TLM.Location = New System.Drawing.Point(190, 50)
        Me.txtARQUIVO_CONFIGURACAO_TLM.Name = "txtARQUIVO_CONFIGURACAO_TLM"
        Me.txtARQUIVO_CONFIGURACAO_TLM.Size = New System.Drawing.Size(272, 21)
        Me.txtARQUIVO_CONFIGURACAO_TLM.TabIndex = 1
        '
        'lblARQUIVO_CONFIGURACAO
        '
        Me.lblARQUIVO_CONFIGURACAO.AutoSize = True
        Me.lblARQUIVO_CONFIGURACAO.Enabled = False
        Me.lblARQUIVO_CONFIGURACAO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblARQUIVO_CONFIGURACAO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.lblARQUIVO_CONFIGURACAO.Location = New System.Drawing.Point(34, 58)
        Me.lblARQUIVO_CONFIGURACAO.Name = "lblARQUIVO_CONFIGURACAO"
        Me.lblARQUIVO_CONFIGURACAO.Size = New System.Drawing.Size(146, 13)
        Me.lblARQUIVO_CONFIGURACAO.TabIndex = 151
        Me.lblARQUIVO_CONFIGURACAO.Text = "Arquivo de configuração"
        '
        'cboPADRAO_PROXIMIDADE
        '
        Me.cboPADRAO_PROXIMIDADE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPADRAO_PROXIMIDADE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboPADRAO_PROXIMIDADE.FormattingEnabled = True
        Me.cboPADRAO_PROXIMIDADE.Location = New System.Drawing.Point(190, 104)
        Me.cboPADRAO_PROXIMIDADE.Name = "cboPADRAO_PROXIMIDADE"
        Me.cboPADRAO_PROXIMIDADE.Size = New System.Drawing.Size(299, 21)
        Me.cboPADRAO_PROXIMIDADE.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(34, 112)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(140, 13)
        Me.Label17.TabIndex = 150
        Me.Label17.Text = "Padrão do Proximidade"
        '
        'chkBIOMETRIA
        '
        Me.chkBIOMETRIA.AutoSize = True
        Me.chkBIOMETRIA.Location = New System.Drawing.Point(37, 171)
        Me.chkBIOMETRIA.Name = "chkBIOMETRIA"
        Me.chkBIOMETRIA.Size = New System.Drawing.Size(131, 17)
        Me.chkBIOMETRIA.TabIndex = 147
        Me.chkBIOMETRIA.TabStop = False
        Me.chkBIOMETRIA.Text = "Habilitar biometria"
        Me.chkBIOMETRIA.UseVisualStyleBackColor = True
        '
        'chkHABILITAR_TECLADO
        '
        Me.chkHABILITAR_TECLADO.AutoSize = True
        Me.chkHABILITAR_TECLADO.Location = New System.Drawing.Point(37, 148)
        Me.chkHABILITAR_TECLADO.Name = "chkHABILITAR_TECLADO"
        Me.chkHABILITAR_TECLADO.Size = New System.Drawing.Size(118, 17)
        Me.chkHABILITAR_TECLADO.TabIndex = 2
        Me.chkHABILITAR_TECLADO.TabStop = False
        Me.chkHABILITAR_TECLADO.Text = "Habilitar teclado"
        Me.chkHABILITAR_TECLADO.UseVisualStyleBackColor = True
        '
        'nudDIGITOS
        '
        Me.nudDIGITOS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.nudDIGITOS.Location = New System.Drawing.Point(190, 77)
        Me.nudDIGITOS.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.nudDIGITOS.Name = "nudDIGITOS"
        Me.nudDIGITOS.Size = New System.Drawing.Size(39, 21)
        Me.nudDIGITOS.TabIndex = 2
        Me.nudDIGITOS.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(34, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 146
        Me.Label9.Text = "Dígitos"
        '
        'cboPADRAO_CRACHA
        '
        Me.cboPADRAO_CRACHA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPADRAO_CRACHA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cboPADRAO_CRACHA.FormattingEnabled = True
        Me.cboPADRAO_CRACHA.Location = New System.Drawing.Point(190, 23)
        Me.cboPADRAO_CRACHA.Name = "cboPADRAO_CRACHA"
        Me.cboPADRAO_CRACHA.Size = New System.Drawing.Size(299, 21)
        Me.cboPADRAO_CRACHA.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(34, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 13)
        Me.Label8.TabIndex = 145
        Me.Label8.Text = "Padrão do Barras"
        '
        'tbpBIOMETRIA
        '
        Me.tbpBIOMETRIA.Controls.Add(Me.txtTIPO_BIOMETRIA)
        Me.tbpBIOMETRIA.Controls.Add(Me.LinkLabel1)
        Me.tbpBIOMETRIA.Controls.Add(Me.txtLFD)
        Me.tbpBIOMETRIA.Controls.Add(Me.txtTIMEOUT)
        Me.tbpBIOMETRIA.Controls.Add(Me.txtVERIFICACAO)
        Me.tbpBIOMETRIA.Controls.Add(Me.Label20)
        Me.tbpBIOMETRIA.Controls.Add(Me.Label19)
        Me.tbpBIOMETRIA.Controls.Add(Me.Label18)
        Me.tbpBIOMETRIA.Controls.Add(Me.Label16)
        Me.tbpBIOMETRIA.Controls.Add(Me.txtIDENTIFICACAO)
        Me.tbpBIOMETRIA.Controls.Add(Me.chkDEDO_DUPLICADO)
        Me.tbpBIOMETRIA.Controls.Add(Me.chkFILTRO_DIGITAL_LATENTE)
        Me.tbpBIOMETRIA.Controls.Add(Me.chkCAPTURA_ADAPTATIVA)
        Me.tbpBIOMETRIA.Controls.Add(Me.Label25)
        Me.tbpBIOMETRIA.Location = New System.Drawing.Point(4, 22)
        Me.tbpBIOMETRIA.Name = "tbpBIOMETRIA"
        Me.tbpBIOMETRIA.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpBIOMETRIA.Size = New System.Drawing.Size(513, 357)
        Me.tbpBIOMETRIA.TabIndex = 3
        Me.tbpBIOMETRIA.Text = "Biometria"
        Me.tbpBIOMETRIA.UseVisualStyleBackColor = True
        '
        'txtTIPO_BIOMETRIA
        '
        Me.txtTIPO_BIOMETRIA.Location = New System.Drawing.Point(148, 32)
        Me.txtTIPO_BIOMETRIA.Name = "txtTIPO_BIOMETRIA"
        Me.txtTIPO_BIOMETRIA.ReadOnly = True
        Me.txtTIPO_BIOMETRIA.Size = New System.Drawing.Size(96, 21)
        Me.txtTIPO_BIOMETRIA.TabIndex = 49
        Me.txtTIPO_BIOMETRIA.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(33, 274)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(153, 13)
        Me.LinkLabel1.TabIndex = 48
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Restaurar valores padrão"
        '
        'txtLFD
        '
        Me.txtLFD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtLFD.Location = New System.Drawing.Point(264, 229)
        Me.txtLFD.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txtLFD.Name = "txtLFD"
        Me.txtLFD.Size = New System.Drawing.Size(39, 21)
        Me.txtLFD.TabIndex = 3
        '
        'txtTIMEOUT
        '
        Me.txtTIMEOUT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtTIMEOUT.Location = New System.Drawing.Point(264, 148)
        Me.txtTIMEOUT.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.txtTIMEOUT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTIMEOUT.Name = "txtTIMEOUT"
        Me.txtTIMEOUT.Size = New System.Drawing.Size(39, 21)
        Me.txtTIMEOUT.TabIndex = 0
        Me.txtTIMEOUT.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'txtVERIFICACAO
        '
        Me.txtVERIFICACAO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtVERIFICACAO.Location = New System.Drawing.Point(264, 202)
        Me.txtVERIFICACAO.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.txtVERIFICACAO.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtVERIFICACAO.Name = "txtVERIFICACAO"
        Me.txtVERIFICACAO.Size = New System.Drawing.Size(39, 21)
        Me.txtVERIFICACAO.TabIndex = 2
        Me.txtVERIFICACAO.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(33, 237)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "LFD"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(33, 156)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(118, 13)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "Timeout da captura"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(33, 210)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 13)
        Me.Label18.TabIndex = 42
        Me.Label18.Text = "Nível de segurança na Verificação"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(33, 183)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(211, 13)
        Me.Label16.TabIndex = 41
        Me.Label16.Text = "Nível de segurança na Identificação"
        '
        'txtIDENTIFICACAO
        '
        Me.txtIDENTIFICACAO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.txtIDENTIFICACAO.Location = New System.Drawing.Point(264, 175)
        Me.txtIDENTIFICACAO.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtIDENTIFICACAO.Name = "txtIDENTIFICACAO"
        Me.txtIDENTIFICACAO.Size = New System.Drawing.Size(39, 21)
        Me.txtIDENTIFICACAO.TabIndex = 1
        '
        'chkDEDO_DUPLICADO
        '
        Me.chkDEDO_DUPLICADO.AutoSize = True
        Me.chkDEDO_DUPLICADO.Location = New System.Drawing.Point(38, 116)
        Me.chkDEDO_DUPLICADO.Name = "chkDEDO_DUPLICADO"
        Me.chkDEDO_DUPLICADO.Size = New System.Drawing.Size(114, 17)
        Me.chkDEDO_DUPLICADO.TabIndex = 39
        Me.chkDEDO_DUPLICADO.TabStop = False
        Me.chkDEDO_DUPLICADO.Text = "Dedo duplicado"
        Me.chkDEDO_DUPLICADO.UseVisualStyleBackColor = True
        '
        'chkFILTRO_DIGITAL_LATENTE
        '
        Me.chkFILTRO_DIGITAL_LATENTE.AutoSize = True
        Me.chkFILTRO_DIGITAL_LATENTE.Location = New System.Drawing.Point(37, 94)
        Me.chkFILTRO_DIGITAL_LATENTE.Name = "chkFILTRO_DIGITAL_LATENTE"
        Me.chkFILTRO_DIGITAL_LATENTE.Size = New System.Drawing.Size(153, 17)
        Me.chkFILTRO_DIGITAL_LATENTE.TabIndex = 38
        Me.chkFILTRO_DIGITAL_LATENTE.TabStop = False
        Me.chkFILTRO_DIGITAL_LATENTE.Text = "Filtro de digital latente"
        Me.chkFILTRO_DIGITAL_LATENTE.UseVisualStyleBackColor = True
        '
        'chkCAPTURA_ADAPTATIVA
        '
        Me.chkCAPTURA_ADAPTATIVA.AutoSize = True
        Me.chkCAPTURA_ADAPTATIVA.Location = New System.Drawing.Point(37, 71)
        Me.chkCAPTURA_ADAPTATIVA.Name = "chkCAPTURA_ADAPTATIVA"
        Me.chkCAPTURA_ADAPTATIVA.Size = New System.Drawing.Size(136, 17)
        Me.chkCAPTURA_ADAPTATIVA.TabIndex = 37
        Me.chkCAPTURA_ADAPTATIVA.TabStop = False
        Me.chkCAPTURA_ADAPTATIVA.Text = "Captura adaptativa"
        Me.chkCAPTURA_ADAPTATIVA.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(34, 35)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(108, 13)
        Me.Label25.TabIndex = 36
        Me.Label25.Text = "Tipo de Biometria"
        '
        'btnRECEBER
        '
        Me.btnRECEBER.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRECEBER.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRECEBER.FlatAppearance.BorderSize = 0
        Me.btnRECEBER.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnRECEBER.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnRECEBER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRECEBER.Image = Global.InnerRep.My.Resources.Resources.receber
        Me.btnRECEBER.Location = New System.Drawing.Point(436, 20)
        Me.btnRECEBER.Name = "btnRECEBER"
        Me.btnRECEBER.Size = New System.Drawing.Size(104, 32)
        Me.btnRECEBER.TabIndex = 42
        Me.btnRECEBER.TabStop = False
        Me.btnRECEBER.Text = "Receber"
        Me.btnRECEBER.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRECEBER.UseVisualStyleBackColor = True
        '
        'pnlCOMUNICANDO
        '
        Me.pnlCOMUNICANDO.Controls.Add(Me.btnCANCELAR_COMU)
        Me.pnlCOMUNICANDO.Controls.Add(Me.prbCOMUNICANDO)
        Me.pnlCOMUNICANDO.Controls.Add(Me.lblCOMUNICANDO)
        Me.pnlCOMUNICANDO.Location = New System.Drawing.Point(539, 83)
        Me.pnlCOMUNICANDO.Name = "pnlCOMUNICANDO"
        Me.pnlCOMUNICANDO.Size = New System.Drawing.Size(290, 124)
        Me.pnlCOMUNICANDO.TabIndex = 74
        Me.pnlCOMUNICANDO.Visible = False
        '
        'btnCANCELAR_COMU
        '
        Me.btnCANCELAR_COMU.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANCELAR_COMU.Location = New System.Drawing.Point(103, 90)
        Me.btnCANCELAR_COMU.Name = "btnCANCELAR_COMU"
        Me.btnCANCELAR_COMU.Size = New System.Drawing.Size(84, 20)
        Me.btnCANCELAR_COMU.TabIndex = 80
        Me.btnCANCELAR_COMU.Text = "Cancelar"
        Me.btnCANCELAR_COMU.UseVisualStyleBackColor = True
        '
        'prbCOMUNICANDO
        '
        Me.prbCOMUNICANDO.Location = New System.Drawing.Point(21, 56)
        Me.prbCOMUNICANDO.MarqueeAnimationSpeed = 40
        Me.prbCOMUNICANDO.Name = "prbCOMUNICANDO"
        Me.prbCOMUNICANDO.Size = New System.Drawing.Size(246, 21)
        Me.prbCOMUNICANDO.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.prbCOMUNICANDO.TabIndex = 79
        '
        'lblCOMUNICANDO
        '
        Me.lblCOMUNICANDO.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOMUNICANDO.Location = New System.Drawing.Point(3, 16)
        Me.lblCOMUNICANDO.Name = "lblCOMUNICANDO"
        Me.lblCOMUNICANDO.Size = New System.Drawing.Size(284, 29)
        Me.lblCOMUNICANDO.TabIndex = 78
        Me.lblCOMUNICANDO.Text = "Comunicando"
        Me.lblCOMUNICANDO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCONFIG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(552, 493)
        Me.Controls.Add(Me.pnlCOMUNICANDO)
        Me.Controls.Add(Me.btnRECEBER)
        Me.Controls.Add(Me.tabPRINCIPAL)
        Me.Controls.Add(Me.btnCANCELAR)
        Me.Controls.Add(Me.btnCONCLUIR)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCONFIG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações do Equipamento"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPRINCIPAL.ResumeLayout(False)
        Me.tbpGERAIS.ResumeLayout(False)
        Me.tbpGERAIS.PerformLayout()
        Me.tbpSEGURANCA.ResumeLayout(False)
        Me.tbpSEGURANCA.PerformLayout()
        Me.tbpENTRADA_DADOS.ResumeLayout(False)
        Me.tbpENTRADA_DADOS.PerformLayout()
        CType(Me.nudDIGITOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpBIOMETRIA.ResumeLayout(False)
        Me.tbpBIOMETRIA.PerformLayout()
        CType(Me.txtLFD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTIMEOUT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVERIFICACAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIDENTIFICACAO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCOMUNICANDO.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCONCLUIR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnCANCELAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents mc As System.Windows.Forms.MonthCalendar
    Friend WithEvents tabPRINCIPAL As System.Windows.Forms.TabControl
    Friend WithEvents tbpGERAIS As System.Windows.Forms.TabPage
    Friend WithEvents txtULTIMO_NSR As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents mskVERAO_HORA_FIM As Secullum.ControlsNet.secMASKED
    Friend WithEvents btnVERAO_DATA_FIM As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mskVERAO_DATA_FIM As Secullum.ControlsNet.secMASKED
    Friend WithEvents mskVERAO_HORA_INI As Secullum.ControlsNet.secMASKED
    Friend WithEvents chkHABILITAR_VERAO As System.Windows.Forms.CheckBox
    Friend WithEvents btnVERAO_DATA_INI As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mskVERAO_DATA_INI As Secullum.ControlsNet.secMASKED
    Friend WithEvents txtCHAVE_COMU As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtIP As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbpSEGURANCA As System.Windows.Forms.TabPage
    Friend WithEvents txtSENHA_BIO As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSENHA_RELOGIO As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSENHA_COMU As Secullum.ControlsNet.secTEXT
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbpENTRADA_DADOS As System.Windows.Forms.TabPage
    Friend WithEvents nudDIGITOS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboPADRAO_CRACHA As Secullum.ControlsNet.secCOMBOBOX
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkHABILITAR_TECLADO As System.Windows.Forms.CheckBox
    Friend WithEvents chkPADRAO_SENHA_COMU As System.Windows.Forms.CheckBox
    Friend WithEvents chkPADRAO_SENHA_BIOMETRIA As System.Windows.Forms.CheckBox
    Friend WithEvents chkPADRAO_SENHA_RELOGIO As System.Windows.Forms.CheckBox
    Friend WithEvents chkPADRAO_CHAVE_COMU As System.Windows.Forms.CheckBox
    Friend WithEvents chkBIOMETRIA As System.Windows.Forms.CheckBox
    Friend WithEvents cboTIPO_REDE As Secullum.ControlsNet.secCOMBOBOX
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkPADRAO_PORTA As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPORTA As Secullum.ControlsNet.secTEXT
    Friend WithEvents cboModelo As Secullum.ControlsNet.secCOMBOBOX
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents mskCPF As Secullum.ControlsNet.secMASKED
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkENVIO_USB As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboPADRAO_PROXIMIDADE As Secullum.ControlsNet.secCOMBOBOX
    Friend WithEvents tbpBIOMETRIA As System.Windows.Forms.TabPage
    Friend WithEvents txtLFD As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTIMEOUT As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtVERIFICACAO As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtIDENTIFICACAO As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDEDO_DUPLICADO As CheckBox
    Friend WithEvents chkFILTRO_DIGITAL_LATENTE As CheckBox
    Friend WithEvents chkCAPTURA_ADAPTATIVA As CheckBox
    Friend WithEvents Label25 As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents txtTIPO_BIOMETRIA As TextBox
    Friend WithEvents btnRECEBER As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents pnlCOMUNICANDO As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnCANCELAR_COMU As Secullum.ControlsNet.secBOTAO
    Friend WithEvents prbCOMUNICANDO As ProgressBar
    Friend WithEvents lblCOMUNICANDO As Label
    Friend WithEvents lblARQUIVO_CONFIGURACAO As System.Windows.Forms.Label
    Friend WithEvents btnABRIR As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents txtARQUIVO_CONFIGURACAO_TLM As Secullum.ControlsNet.secTEXT
    Friend WithEvents chkDESABILITAR_ICMP As CheckBox
    Friend WithEvents cboFuso As Secullum.ControlsNet.secCOMBOBOX
    Friend WithEvents lblFuso As System.Windows.Forms.Label
End Class
