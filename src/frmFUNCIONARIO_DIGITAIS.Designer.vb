<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFUNCIONARIO_DIGITAIS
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFUNCIONARIO_DIGITAIS))
        Me.dgvGRADE = New System.Windows.Forms.DataGridView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnINCLUIR = New Secullum.ControlsNet.secBOTAO()
        Me.btnALTERAR = New Secullum.ControlsNet.secBOTAO()
        Me.btnEXCLUIR = New Secullum.ControlsNet.secBOTAO()
        Me.lblNOME = New System.Windows.Forms.Label()
        Me.pnlCAPTURA = New Secullum.ControlsNet.secPANEL()
        Me.btnAPAGAR_ULTIMA = New Secullum.ControlsNet.secFLATBOTAO()
        Me.btnAPAGAR_TODAS = New Secullum.ControlsNet.secFLATBOTAO()
        Me.pnlDIG_CAPS = New Secullum.ControlsNet.secPANEL()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.imgDIG_PRINC = New System.Windows.Forms.PictureBox()
        Me.btnCAPTURAR = New Secullum.ControlsNet.secBOTAO()
        Me.btnCAP_OK = New Secullum.ControlsNet.secBOTAO()
        Me.btnCAP_FECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlEXCLUIR = New Secullum.ControlsNet.secPANEL()
        Me.btnEXC_OK = New Secullum.ControlsNet.secBOTAO()
        Me.btnEXC_FECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.optEXC_ULTIMO = New System.Windows.Forms.RadioButton()
        Me.optEXC_TODAS = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnFECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnCOMUNICAR = New Secullum.ControlsNet.secBOTAO()
        Me.pnlCOMUNICACAO = New Secullum.ControlsNet.secPANEL()
        Me.btnCOMU_OK = New Secullum.ControlsNet.secBOTAO()
        Me.btnCOMU_FECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.optCOM_ATUALIZAR = New System.Windows.Forms.RadioButton()
        Me.optCOM_EXCLUIR = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlENVIA_DIGITAIS = New Secullum.ControlsNet.secPANEL()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.btnCANCELAR_COMU = New Secullum.ControlsNet.secBOTAO()
        Me.prbCOMUNICANDO = New System.Windows.Forms.ProgressBar()
        CType(Me.dgvGRADE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCAPTURA.SuspendLayout()
        CType(Me.imgDIG_PRINC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEXCLUIR.SuspendLayout()
        Me.pnlCOMUNICACAO.SuspendLayout()
        Me.pnlENVIA_DIGITAIS.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvGRADE
        '
        Me.dgvGRADE.AllowUserToAddRows = False
        Me.dgvGRADE.AllowUserToDeleteRows = False
        Me.dgvGRADE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvGRADE.BackgroundColor = System.Drawing.Color.White
        Me.dgvGRADE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvGRADE.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Navy
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGRADE.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvGRADE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGRADE.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvGRADE.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvGRADE.GridColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.dgvGRADE.Location = New System.Drawing.Point(100, 60)
        Me.dgvGRADE.MultiSelect = False
        Me.dgvGRADE.Name = "dgvGRADE"
        Me.dgvGRADE.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGRADE.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvGRADE.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvGRADE.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvGRADE.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvGRADE.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.dgvGRADE.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGRADE.Size = New System.Drawing.Size(430, 383)
        Me.dgvGRADE.TabIndex = 7
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = Global.InnerRep.My.Resources.Resources.iDIGITAL
        Me.PictureBox1.Location = New System.Drawing.Point(13, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'btnINCLUIR
        '
        Me.btnINCLUIR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnINCLUIR.Location = New System.Drawing.Point(13, 60)
        Me.btnINCLUIR.Name = "btnINCLUIR"
        Me.btnINCLUIR.Size = New System.Drawing.Size(81, 20)
        Me.btnINCLUIR.TabIndex = 2
        Me.btnINCLUIR.Text = "Incluir"
        Me.btnINCLUIR.UseVisualStyleBackColor = True
        '
        'btnALTERAR
        '
        Me.btnALTERAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnALTERAR.Location = New System.Drawing.Point(13, 86)
        Me.btnALTERAR.Name = "btnALTERAR"
        Me.btnALTERAR.Size = New System.Drawing.Size(81, 20)
        Me.btnALTERAR.TabIndex = 3
        Me.btnALTERAR.Text = "Alterar"
        Me.btnALTERAR.UseVisualStyleBackColor = True
        '
        'btnEXCLUIR
        '
        Me.btnEXCLUIR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXCLUIR.Location = New System.Drawing.Point(13, 112)
        Me.btnEXCLUIR.Name = "btnEXCLUIR"
        Me.btnEXCLUIR.Size = New System.Drawing.Size(81, 20)
        Me.btnEXCLUIR.TabIndex = 4
        Me.btnEXCLUIR.Text = "Excluir"
        Me.btnEXCLUIR.UseVisualStyleBackColor = True
        '
        'lblNOME
        '
        Me.lblNOME.AutoSize = True
        Me.lblNOME.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNOME.Location = New System.Drawing.Point(164, 32)
        Me.lblNOME.Name = "lblNOME"
        Me.lblNOME.Size = New System.Drawing.Size(14, 13)
        Me.lblNOME.TabIndex = 1
        Me.lblNOME.Text = "_"
        '
        'pnlCAPTURA
        '
        Me.pnlCAPTURA.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.pnlCAPTURA.Controls.Add(Me.btnAPAGAR_ULTIMA)
        Me.pnlCAPTURA.Controls.Add(Me.btnAPAGAR_TODAS)
        Me.pnlCAPTURA.Controls.Add(Me.pnlDIG_CAPS)
        Me.pnlCAPTURA.Controls.Add(Me.Label4)
        Me.pnlCAPTURA.Controls.Add(Me.imgDIG_PRINC)
        Me.pnlCAPTURA.Controls.Add(Me.btnCAPTURAR)
        Me.pnlCAPTURA.Controls.Add(Me.btnCAP_OK)
        Me.pnlCAPTURA.Controls.Add(Me.btnCAP_FECHAR)
        Me.pnlCAPTURA.Location = New System.Drawing.Point(12, 438)
        Me.pnlCAPTURA.Name = "pnlCAPTURA"
        Me.pnlCAPTURA.Size = New System.Drawing.Size(528, 441)
        Me.pnlCAPTURA.TabIndex = 8
        Me.pnlCAPTURA.Visible = False
        '
        'btnAPAGAR_ULTIMA
        '
        Me.btnAPAGAR_ULTIMA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAPAGAR_ULTIMA.BackgroundImage = Global.InnerRep.My.Resources.Resources.apagar_ultima
        Me.btnAPAGAR_ULTIMA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAPAGAR_ULTIMA.FlatAppearance.BorderSize = 0
        Me.btnAPAGAR_ULTIMA.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnAPAGAR_ULTIMA.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnAPAGAR_ULTIMA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAPAGAR_ULTIMA.Location = New System.Drawing.Point(497, 60)
        Me.btnAPAGAR_ULTIMA.Name = "btnAPAGAR_ULTIMA"
        Me.btnAPAGAR_ULTIMA.Size = New System.Drawing.Size(18, 18)
        Me.btnAPAGAR_ULTIMA.TabIndex = 4
        Me.btnAPAGAR_ULTIMA.TabStop = False
        Me.ToolTip.SetToolTip(Me.btnAPAGAR_ULTIMA, "Limpar somente a última")
        Me.btnAPAGAR_ULTIMA.UseVisualStyleBackColor = True
        '
        'btnAPAGAR_TODAS
        '
        Me.btnAPAGAR_TODAS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAPAGAR_TODAS.BackgroundImage = Global.InnerRep.My.Resources.Resources.limpar_tudo
        Me.btnAPAGAR_TODAS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAPAGAR_TODAS.FlatAppearance.BorderSize = 0
        Me.btnAPAGAR_TODAS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btnAPAGAR_TODAS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnAPAGAR_TODAS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAPAGAR_TODAS.Location = New System.Drawing.Point(497, 36)
        Me.btnAPAGAR_TODAS.Name = "btnAPAGAR_TODAS"
        Me.btnAPAGAR_TODAS.Size = New System.Drawing.Size(18, 18)
        Me.btnAPAGAR_TODAS.TabIndex = 3
        Me.btnAPAGAR_TODAS.TabStop = False
        Me.ToolTip.SetToolTip(Me.btnAPAGAR_TODAS, "Limpar todas")
        Me.btnAPAGAR_TODAS.UseVisualStyleBackColor = True
        '
        'pnlDIG_CAPS
        '
        Me.pnlDIG_CAPS.AutoScroll = True
        Me.pnlDIG_CAPS.BackColor = System.Drawing.Color.White
        Me.pnlDIG_CAPS.Location = New System.Drawing.Point(364, 36)
        Me.pnlDIG_CAPS.Margin = New System.Windows.Forms.Padding(10)
        Me.pnlDIG_CAPS.Name = "pnlDIG_CAPS"
        Me.pnlDIG_CAPS.Size = New System.Drawing.Size(126, 320)
        Me.pnlDIG_CAPS.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(253, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Clique em 'Capturar' para ativar o scanner"
        '
        'imgDIG_PRINC
        '
        Me.imgDIG_PRINC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgDIG_PRINC.Location = New System.Drawing.Point(22, 36)
        Me.imgDIG_PRINC.Name = "imgDIG_PRINC"
        Me.imgDIG_PRINC.Size = New System.Drawing.Size(280, 320)
        Me.imgDIG_PRINC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgDIG_PRINC.TabIndex = 92
        Me.imgDIG_PRINC.TabStop = False
        '
        'btnCAPTURAR
        '
        Me.btnCAPTURAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCAPTURAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCAPTURAR.Location = New System.Drawing.Point(281, 408)
        Me.btnCAPTURAR.Name = "btnCAPTURAR"
        Me.btnCAPTURAR.Size = New System.Drawing.Size(75, 20)
        Me.btnCAPTURAR.TabIndex = 6
        Me.btnCAPTURAR.Text = "Capturar"
        Me.btnCAPTURAR.UseVisualStyleBackColor = True
        '
        'btnCAP_OK
        '
        Me.btnCAP_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCAP_OK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCAP_OK.Location = New System.Drawing.Point(362, 408)
        Me.btnCAP_OK.Name = "btnCAP_OK"
        Me.btnCAP_OK.Size = New System.Drawing.Size(75, 20)
        Me.btnCAP_OK.TabIndex = 7
        Me.btnCAP_OK.Text = "OK"
        Me.btnCAP_OK.UseVisualStyleBackColor = True
        '
        'btnCAP_FECHAR
        '
        Me.btnCAP_FECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCAP_FECHAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCAP_FECHAR.Location = New System.Drawing.Point(440, 408)
        Me.btnCAP_FECHAR.Name = "btnCAP_FECHAR"
        Me.btnCAP_FECHAR.Size = New System.Drawing.Size(75, 20)
        Me.btnCAP_FECHAR.TabIndex = 8
        Me.btnCAP_FECHAR.Text = "Fechar"
        Me.btnCAP_FECHAR.UseVisualStyleBackColor = True
        '
        'pnlEXCLUIR
        '
        Me.pnlEXCLUIR.Controls.Add(Me.btnEXC_OK)
        Me.pnlEXCLUIR.Controls.Add(Me.btnEXC_FECHAR)
        Me.pnlEXCLUIR.Controls.Add(Me.optEXC_ULTIMO)
        Me.pnlEXCLUIR.Controls.Add(Me.optEXC_TODAS)
        Me.pnlEXCLUIR.Controls.Add(Me.Label6)
        Me.pnlEXCLUIR.Location = New System.Drawing.Point(12, 190)
        Me.pnlEXCLUIR.Name = "pnlEXCLUIR"
        Me.pnlEXCLUIR.Size = New System.Drawing.Size(238, 149)
        Me.pnlEXCLUIR.TabIndex = 9
        Me.pnlEXCLUIR.Visible = False
        '
        'btnEXC_OK
        '
        Me.btnEXC_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEXC_OK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXC_OK.Location = New System.Drawing.Point(75, 118)
        Me.btnEXC_OK.Name = "btnEXC_OK"
        Me.btnEXC_OK.Size = New System.Drawing.Size(75, 20)
        Me.btnEXC_OK.TabIndex = 3
        Me.btnEXC_OK.Text = "OK"
        Me.btnEXC_OK.UseVisualStyleBackColor = True
        '
        'btnEXC_FECHAR
        '
        Me.btnEXC_FECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEXC_FECHAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEXC_FECHAR.Location = New System.Drawing.Point(153, 118)
        Me.btnEXC_FECHAR.Name = "btnEXC_FECHAR"
        Me.btnEXC_FECHAR.Size = New System.Drawing.Size(75, 20)
        Me.btnEXC_FECHAR.TabIndex = 4
        Me.btnEXC_FECHAR.Text = "Fechar"
        Me.btnEXC_FECHAR.UseVisualStyleBackColor = True
        '
        'optEXC_ULTIMO
        '
        Me.optEXC_ULTIMO.AutoSize = True
        Me.optEXC_ULTIMO.Location = New System.Drawing.Point(38, 41)
        Me.optEXC_ULTIMO.Name = "optEXC_ULTIMO"
        Me.optEXC_ULTIMO.Size = New System.Drawing.Size(171, 17)
        Me.optEXC_ULTIMO.TabIndex = 1
        Me.optEXC_ULTIMO.TabStop = True
        Me.optEXC_ULTIMO.Text = "Excluir a última biometria"
        Me.optEXC_ULTIMO.UseVisualStyleBackColor = True
        '
        'optEXC_TODAS
        '
        Me.optEXC_TODAS.AutoSize = True
        Me.optEXC_TODAS.Location = New System.Drawing.Point(38, 68)
        Me.optEXC_TODAS.Name = "optEXC_TODAS"
        Me.optEXC_TODAS.Size = New System.Drawing.Size(179, 17)
        Me.optEXC_TODAS.TabIndex = 2
        Me.optEXC_TODAS.TabStop = True
        Me.optEXC_TODAS.Text = "Excluir todas as biometrias"
        Me.optEXC_TODAS.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Exclusão"
        '
        'btnFECHAR
        '
        Me.btnFECHAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFECHAR.Location = New System.Drawing.Point(13, 164)
        Me.btnFECHAR.Name = "btnFECHAR"
        Me.btnFECHAR.Size = New System.Drawing.Size(81, 20)
        Me.btnFECHAR.TabIndex = 5
        Me.btnFECHAR.Text = "Fechar"
        Me.btnFECHAR.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(51, 27)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 18)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Biometrias |"
        '
        'btnCOMUNICAR
        '
        Me.btnCOMUNICAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOMUNICAR.Location = New System.Drawing.Point(13, 138)
        Me.btnCOMUNICAR.Name = "btnCOMUNICAR"
        Me.btnCOMUNICAR.Size = New System.Drawing.Size(81, 20)
        Me.btnCOMUNICAR.TabIndex = 6
        Me.btnCOMUNICAR.Text = "Comunicar"
        Me.btnCOMUNICAR.UseVisualStyleBackColor = True
        '
        'pnlCOMUNICACAO
        '
        Me.pnlCOMUNICACAO.Controls.Add(Me.btnCOMU_OK)
        Me.pnlCOMUNICACAO.Controls.Add(Me.btnCOMU_FECHAR)
        Me.pnlCOMUNICACAO.Controls.Add(Me.optCOM_ATUALIZAR)
        Me.pnlCOMUNICACAO.Controls.Add(Me.optCOM_EXCLUIR)
        Me.pnlCOMUNICACAO.Controls.Add(Me.Label1)
        Me.pnlCOMUNICACAO.Location = New System.Drawing.Point(184, 9)
        Me.pnlCOMUNICACAO.Name = "pnlCOMUNICACAO"
        Me.pnlCOMUNICACAO.Size = New System.Drawing.Size(387, 149)
        Me.pnlCOMUNICACAO.TabIndex = 10
        Me.pnlCOMUNICACAO.Visible = False
        '
        'btnCOMU_OK
        '
        Me.btnCOMU_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCOMU_OK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOMU_OK.Location = New System.Drawing.Point(224, 118)
        Me.btnCOMU_OK.Name = "btnCOMU_OK"
        Me.btnCOMU_OK.Size = New System.Drawing.Size(75, 20)
        Me.btnCOMU_OK.TabIndex = 3
        Me.btnCOMU_OK.Text = "OK"
        Me.btnCOMU_OK.UseVisualStyleBackColor = True
        '
        'btnCOMU_FECHAR
        '
        Me.btnCOMU_FECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCOMU_FECHAR.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOMU_FECHAR.Location = New System.Drawing.Point(302, 118)
        Me.btnCOMU_FECHAR.Name = "btnCOMU_FECHAR"
        Me.btnCOMU_FECHAR.Size = New System.Drawing.Size(75, 20)
        Me.btnCOMU_FECHAR.TabIndex = 4
        Me.btnCOMU_FECHAR.Text = "Fechar"
        Me.btnCOMU_FECHAR.UseVisualStyleBackColor = True
        '
        'optCOM_ATUALIZAR
        '
        Me.optCOM_ATUALIZAR.AutoSize = True
        Me.optCOM_ATUALIZAR.Checked = True
        Me.optCOM_ATUALIZAR.Location = New System.Drawing.Point(38, 41)
        Me.optCOM_ATUALIZAR.Name = "optCOM_ATUALIZAR"
        Me.optCOM_ATUALIZAR.Size = New System.Drawing.Size(308, 17)
        Me.optCOM_ATUALIZAR.TabIndex = 1
        Me.optCOM_ATUALIZAR.TabStop = True
        Me.optCOM_ATUALIZAR.Text = "Atualizar biometria desta pessoa no equipamento"
        Me.optCOM_ATUALIZAR.UseVisualStyleBackColor = True
        '
        'optCOM_EXCLUIR
        '
        Me.optCOM_EXCLUIR.AutoSize = True
        Me.optCOM_EXCLUIR.Location = New System.Drawing.Point(38, 68)
        Me.optCOM_EXCLUIR.Name = "optCOM_EXCLUIR"
        Me.optCOM_EXCLUIR.Size = New System.Drawing.Size(296, 17)
        Me.optCOM_EXCLUIR.TabIndex = 2
        Me.optCOM_EXCLUIR.Text = "Excluir biometria desta pessoa no equipamento"
        Me.optCOM_EXCLUIR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Comunicação"
        '
        'pnlENVIA_DIGITAIS
        '
        Me.pnlENVIA_DIGITAIS.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.pnlENVIA_DIGITAIS.Controls.Add(Me.lblINFO)
        Me.pnlENVIA_DIGITAIS.Controls.Add(Me.btnCANCELAR_COMU)
        Me.pnlENVIA_DIGITAIS.Controls.Add(Me.prbCOMUNICANDO)
        Me.pnlENVIA_DIGITAIS.Location = New System.Drawing.Point(54, 365)
        Me.pnlENVIA_DIGITAIS.Name = "pnlENVIA_DIGITAIS"
        Me.pnlENVIA_DIGITAIS.Size = New System.Drawing.Size(295, 125)
        Me.pnlENVIA_DIGITAIS.TabIndex = 86
        Me.pnlENVIA_DIGITAIS.Visible = False
        '
        'lblINFO
        '
        Me.lblINFO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblINFO.Location = New System.Drawing.Point(14, 24)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(265, 13)
        Me.lblINFO.TabIndex = 87
        Me.lblINFO.Text = "Comunicando..."
        Me.lblINFO.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnCANCELAR_COMU
        '
        Me.btnCANCELAR_COMU.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCANCELAR_COMU.Location = New System.Drawing.Point(103, 83)
        Me.btnCANCELAR_COMU.Name = "btnCANCELAR_COMU"
        Me.btnCANCELAR_COMU.Size = New System.Drawing.Size(84, 20)
        Me.btnCANCELAR_COMU.TabIndex = 86
        Me.btnCANCELAR_COMU.TabStop = False
        Me.btnCANCELAR_COMU.Text = "Cancelar"
        Me.btnCANCELAR_COMU.UseVisualStyleBackColor = True
        '
        'prbCOMUNICANDO
        '
        Me.prbCOMUNICANDO.Location = New System.Drawing.Point(14, 46)
        Me.prbCOMUNICANDO.MarqueeAnimationSpeed = 40
        Me.prbCOMUNICANDO.Name = "prbCOMUNICANDO"
        Me.prbCOMUNICANDO.Size = New System.Drawing.Size(265, 21)
        Me.prbCOMUNICANDO.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.prbCOMUNICANDO.TabIndex = 0
        '
        'frmFUNCIONARIO_DIGITAIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(542, 455)
        Me.Controls.Add(Me.pnlENVIA_DIGITAIS)
        Me.Controls.Add(Me.pnlCOMUNICACAO)
        Me.Controls.Add(Me.pnlEXCLUIR)
        Me.Controls.Add(Me.pnlCAPTURA)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblNOME)
        Me.Controls.Add(Me.dgvGRADE)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnINCLUIR)
        Me.Controls.Add(Me.btnALTERAR)
        Me.Controls.Add(Me.btnEXCLUIR)
        Me.Controls.Add(Me.btnFECHAR)
        Me.Controls.Add(Me.btnCOMUNICAR)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFUNCIONARIO_DIGITAIS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Biometrias"
        CType(Me.dgvGRADE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCAPTURA.ResumeLayout(False)
        Me.pnlCAPTURA.PerformLayout()
        CType(Me.imgDIG_PRINC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEXCLUIR.ResumeLayout(False)
        Me.pnlEXCLUIR.PerformLayout()
        Me.pnlCOMUNICACAO.ResumeLayout(False)
        Me.pnlCOMUNICACAO.PerformLayout()
        Me.pnlENVIA_DIGITAIS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvGRADE As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnINCLUIR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnALTERAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnEXCLUIR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents lblNOME As System.Windows.Forms.Label
    Friend WithEvents pnlCAPTURA As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnCAP_OK As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnCAP_FECHAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents imgDIG_PRINC As System.Windows.Forms.PictureBox
    Friend WithEvents btnCAPTURAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlDIG_CAPS As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnAPAGAR_ULTIMA As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents btnAPAGAR_TODAS As Secullum.ControlsNet.secFLATBOTAO
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents pnlEXCLUIR As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnEXC_OK As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnEXC_FECHAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents optEXC_ULTIMO As System.Windows.Forms.RadioButton
    Friend WithEvents optEXC_TODAS As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnFECHAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnCOMUNICAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents pnlCOMUNICACAO As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnCOMU_OK As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnCOMU_FECHAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents optCOM_ATUALIZAR As System.Windows.Forms.RadioButton
    Friend WithEvents optCOM_EXCLUIR As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlENVIA_DIGITAIS As Secullum.ControlsNet.secPANEL
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnCANCELAR_COMU As Secullum.ControlsNet.secBOTAO
    Friend WithEvents prbCOMUNICANDO As System.Windows.Forms.ProgressBar
End Class
