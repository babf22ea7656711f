<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmENVIAR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmENVIAR))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlPROCESSANDO = New Secullum.ControlsNet.secPANEL()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.prbPROGRESSO = New System.Windows.Forms.ProgressBar()
        Me.pnlFUNDO = New Secullum.ControlsNet.secPANEL()
        Me.lnkENVIAR = New System.Windows.Forms.LinkLabel()
        Me.lnkDATA_HORA = New System.Windows.Forms.LinkLabel()
        Me.btnFECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.pnlTIPO_ENVIO = New Secullum.ControlsNet.secPANEL()
        Me.btnTIPO_ENVIO_OK = New Secullum.ControlsNet.secBOTAO()
        Me.btnTIPO_ENVIO_FECHAR = New Secullum.ControlsNet.secBOTAO()
        Me.optARQUIVO = New System.Windows.Forms.RadioButton()
        Me.optTCP_IP = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPROCESSANDO.SuspendLayout()
        Me.pnlFUNDO.SuspendLayout()
        Me.pnlTIPO_ENVIO.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.iEQUIPS
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(50, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 18)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Enviar Dados"
        '
        'pnlPROCESSANDO
        '
        Me.pnlPROCESSANDO.Controls.Add(Me.Label2)
        Me.pnlPROCESSANDO.Controls.Add(Me.prbPROGRESSO)
        Me.pnlPROCESSANDO.Location = New System.Drawing.Point(319, 12)
        Me.pnlPROCESSANDO.Name = "pnlPROCESSANDO"
        Me.pnlPROCESSANDO.Size = New System.Drawing.Size(242, 95)
        Me.pnlPROCESSANDO.TabIndex = 13
        Me.pnlPROCESSANDO.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(236, 18)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Aguarde..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prbPROGRESSO
        '
        Me.prbPROGRESSO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbPROGRESSO.Location = New System.Drawing.Point(13, 48)
        Me.prbPROGRESSO.MarqueeAnimationSpeed = 50
        Me.prbPROGRESSO.Name = "prbPROGRESSO"
        Me.prbPROGRESSO.Size = New System.Drawing.Size(213, 23)
        Me.prbPROGRESSO.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.prbPROGRESSO.TabIndex = 13
        '
        'pnlFUNDO
        '
        Me.pnlFUNDO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFUNDO.BackColor = System.Drawing.Color.White
        Me.pnlFUNDO.Controls.Add(Me.lnkENVIAR)
        Me.pnlFUNDO.Controls.Add(Me.lnkDATA_HORA)
        Me.pnlFUNDO.Location = New System.Drawing.Point(12, 60)
        Me.pnlFUNDO.Name = "pnlFUNDO"
        Me.pnlFUNDO.Size = New System.Drawing.Size(301, 98)
        Me.pnlFUNDO.TabIndex = 14
        '
        'lnkENVIAR
        '
        Me.lnkENVIAR.AutoSize = True
        Me.lnkENVIAR.Location = New System.Drawing.Point(16, 52)
        Me.lnkENVIAR.Name = "lnkENVIAR"
        Me.lnkENVIAR.Size = New System.Drawing.Size(268, 13)
        Me.lnkENVIAR.TabIndex = 18
        Me.lnkENVIAR.TabStop = True
        Me.lnkENVIAR.Text = "Enviar configurações, empresa e funcionários"
        '
        'lnkDATA_HORA
        '
        Me.lnkDATA_HORA.AutoSize = True
        Me.lnkDATA_HORA.Location = New System.Drawing.Point(16, 26)
        Me.lnkDATA_HORA.Name = "lnkDATA_HORA"
        Me.lnkDATA_HORA.Size = New System.Drawing.Size(113, 13)
        Me.lnkDATA_HORA.TabIndex = 17
        Me.lnkDATA_HORA.TabStop = True
        Me.lnkDATA_HORA.Text = "Enviar data e hora"
        '
        'btnFECHAR
        '
        Me.btnFECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFECHAR.Location = New System.Drawing.Point(226, 164)
        Me.btnFECHAR.Name = "btnFECHAR"
        Me.btnFECHAR.Size = New System.Drawing.Size(87, 20)
        Me.btnFECHAR.TabIndex = 15
        Me.btnFECHAR.Text = "Fechar"
        Me.btnFECHAR.UseVisualStyleBackColor = True
        '
        'pnlTIPO_ENVIO
        '
        Me.pnlTIPO_ENVIO.Controls.Add(Me.btnTIPO_ENVIO_OK)
        Me.pnlTIPO_ENVIO.Controls.Add(Me.btnTIPO_ENVIO_FECHAR)
        Me.pnlTIPO_ENVIO.Controls.Add(Me.optARQUIVO)
        Me.pnlTIPO_ENVIO.Controls.Add(Me.optTCP_IP)
        Me.pnlTIPO_ENVIO.Controls.Add(Me.Label3)
        Me.pnlTIPO_ENVIO.Location = New System.Drawing.Point(53, 164)
        Me.pnlTIPO_ENVIO.Name = "pnlTIPO_ENVIO"
        Me.pnlTIPO_ENVIO.Size = New System.Drawing.Size(269, 129)
        Me.pnlTIPO_ENVIO.TabIndex = 15
        Me.pnlTIPO_ENVIO.Visible = False
        '
        'btnTIPO_ENVIO_OK
        '
        Me.btnTIPO_ENVIO_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTIPO_ENVIO_OK.Location = New System.Drawing.Point(22, 102)
        Me.btnTIPO_ENVIO_OK.Name = "btnTIPO_ENVIO_OK"
        Me.btnTIPO_ENVIO_OK.Size = New System.Drawing.Size(84, 20)
        Me.btnTIPO_ENVIO_OK.TabIndex = 18
        Me.btnTIPO_ENVIO_OK.Text = "OK"
        Me.btnTIPO_ENVIO_OK.UseVisualStyleBackColor = True
        '
        'btnTIPO_ENVIO_FECHAR
        '
        Me.btnTIPO_ENVIO_FECHAR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTIPO_ENVIO_FECHAR.Location = New System.Drawing.Point(115, 102)
        Me.btnTIPO_ENVIO_FECHAR.Name = "btnTIPO_ENVIO_FECHAR"
        Me.btnTIPO_ENVIO_FECHAR.Size = New System.Drawing.Size(84, 20)
        Me.btnTIPO_ENVIO_FECHAR.TabIndex = 17
        Me.btnTIPO_ENVIO_FECHAR.Text = "Fechar"
        Me.btnTIPO_ENVIO_FECHAR.UseVisualStyleBackColor = True
        '
        'optARQUIVO
        '
        Me.optARQUIVO.AutoSize = True
        Me.optARQUIVO.Location = New System.Drawing.Point(22, 66)
        Me.optARQUIVO.Name = "optARQUIVO"
        Me.optARQUIVO.Size = New System.Drawing.Size(169, 17)
        Me.optARQUIVO.TabIndex = 16
        Me.optARQUIVO.Text = "Salvar dados em arquivo"
        Me.optARQUIVO.UseVisualStyleBackColor = True
        '
        'optTCP_IP
        '
        Me.optTCP_IP.AutoSize = True
        Me.optTCP_IP.Checked = True
        Me.optTCP_IP.Location = New System.Drawing.Point(22, 40)
        Me.optTCP_IP.Name = "optTCP_IP"
        Me.optTCP_IP.Size = New System.Drawing.Size(151, 17)
        Me.optTCP_IP.TabIndex = 15
        Me.optTCP_IP.TabStop = True
        Me.optTCP_IP.Text = "Comunicar via TCP IP"
        Me.optTCP_IP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(19, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(247, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "O que deseja fazer?"
        '
        'frmENVIAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(324, 197)
        Me.Controls.Add(Me.pnlTIPO_ENVIO)
        Me.Controls.Add(Me.pnlPROCESSANDO)
        Me.Controls.Add(Me.btnFECHAR)
        Me.Controls.Add(Me.pnlFUNDO)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmENVIAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enviar Dados"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPROCESSANDO.ResumeLayout(False)
        Me.pnlFUNDO.ResumeLayout(False)
        Me.pnlFUNDO.PerformLayout()
        Me.pnlTIPO_ENVIO.ResumeLayout(False)
        Me.pnlTIPO_ENVIO.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlPROCESSANDO As Secullum.ControlsNet.secPANEL
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents prbPROGRESSO As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlFUNDO As Secullum.ControlsNet.secPANEL
    Friend WithEvents btnFECHAR As Secullum.ControlsNet.secBOTAO
    Friend WithEvents lnkENVIAR As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkDATA_HORA As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlTIPO_ENVIO As Secullum.ControlsNet.secPANEL
    Friend WithEvents optARQUIVO As System.Windows.Forms.RadioButton
    Friend WithEvents optTCP_IP As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnTIPO_ENVIO_OK As Secullum.ControlsNet.secBOTAO
    Friend WithEvents btnTIPO_ENVIO_FECHAR As Secullum.ControlsNet.secBOTAO
End Class
