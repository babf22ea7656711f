' Edits the device connection, security, badge, daylight-saving, time-zone and biometric settings
' held in the shared Gerais module and configuracoesBiometriaInner. Load builds the lookup tables
' behind the combos, then CarregaDados copies the stored values into the controls. Combo and
' checkbox handlers keep dependent fields in step: the model decides the badge-format list and the
' biometric tab, and the format decides the digit count. Concluir and Receber both go through
' SalvaDados, which runs ConsisteDados before copying anything back and persisting it. Receber
' then reads the reader type from the device on a worker thread while the UI thread polls; a
' cancel flag is shared between the two.
Imports Sdk_Inner_Rep
Imports System.IO.Ports

Public Class frmCONFIG        

    ''' <summary>
    ''' Set by btnCANCELAR_COMU on the UI thread and read by LerTipoBiometria on the worker thread
    ''' at each polling pass; LerTipoBiometria clears it when it starts.
    ''' </summary>
    Dim m_cancelou As Boolean
    ''' <summary>
    ''' Saved time zone captured in Load before cboFuso is bound, so cboFuso's handler can restore
    ''' it once and then reset it to zero.
    ''' </summary>
    Private m_copiaFusoHorario As TFusoHorario

    ''' <summary>
    ''' Closes without calling SalvaDados, so no Gerais field is updated from the controls;
    ''' FusoHorario can still have been changed directly by cboFuso's handler.
    ''' </summary>
    Private Sub btnCANCELAR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCANCELAR.Click
        Me.Close()
    End Sub

    Private Sub chkHABILITAR_VERAO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHABILITAR_VERAO.CheckedChanged

        mskVERAO_DATA_INI.Enabled = chkHABILITAR_VERAO.Checked
        btnVERAO_DATA_INI.Enabled = chkHABILITAR_VERAO.Checked
        mskVERAO_HORA_INI.Enabled = chkHABILITAR_VERAO.Checked

        mskVERAO_DATA_FIM.Enabled = chkHABILITAR_VERAO.Checked
        btnVERAO_DATA_FIM.Enabled = chkHABILITAR_VERAO.Checked
        mskVERAO_HORA_FIM.Enabled = chkHABILITAR_VERAO.Checked

        ' SalvaDados skips the DST fields while DST is off, so the cleared fields are never parsed
        ' or copied into Gerais.
        If chkHABILITAR_VERAO.Checked = False Then
            mskVERAO_DATA_INI.Text = ""
            mskVERAO_HORA_INI.Text = ""
            mskVERAO_DATA_FIM.Text = ""
            mskVERAO_HORA_FIM.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Opens mc for the start date. A date already in the field is preselected; otherwise mc keeps
    ''' whatever it last held. The Tag tells mc_DateSelected which field to fill.
    ''' </summary>
    Private Sub btnVERAO_DATA_INI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVERAO_DATA_INI.Click
        If IsDate(mskVERAO_DATA_INI.Text) Then
            mc.SetDate(CDate(mskVERAO_DATA_INI.Text))
        End If

        ' mc is placed at the button's own position, so it appears over the button that opened it.
        mc.Left = btnVERAO_DATA_INI.Left
        mc.Top = btnVERAO_DATA_INI.Top

        mc.Tag = "ini"
        mc.BringToFront()
        mc.Visible = True
    End Sub

    ''' <summary>
    ''' Same as the start-date button, but tags mc with "fim" so the pick goes to the end-date
    ''' field.
    ''' </summary>
    Private Sub btnVERAO_DATA_FIM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVERAO_DATA_FIM.Click
        If IsDate(mskVERAO_DATA_FIM.Text) Then
            mc.SetDate(CDate(mskVERAO_DATA_FIM.Text))
        End If

        mc.Left = btnVERAO_DATA_FIM.Left
        mc.Top = btnVERAO_DATA_FIM.Top

        mc.Tag = "fim"
        mc.BringToFront()
        mc.Visible = True
    End Sub

    ''' <summary>
    ''' Routes the picked date by the Tag set in the button handlers and writes it as dd/MM/yyyy,
    ''' the format CarregaDados also uses. An unknown tag writes nothing, but mc is still hidden.
    ''' </summary>
    Private Sub mc_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mc.DateSelected
        Select Case mc.Tag.ToString
            Case "ini"
                mskVERAO_DATA_INI.Text = mc.SelectionStart.ToString("dd/MM/yyyy")
            Case "fim"
                mskVERAO_DATA_FIM.Text = mc.SelectionStart.ToString("dd/MM/yyyy")
        End Select
        mc.Visible = False
    End Sub

    Private Sub frmCONFIG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Captured before cboFuso gets its DataSource, so the change handler can restore this zone
        ' instead of writing the first row's zone into FusoHorario.
        m_copiaFusoHorario = FusoHorario


        ' When this flag is set the model is locked to whatever CarregaDados selects.
        If DesabilitaComboModelo Then
            cboModelo.Enabled = False
        End If


        Dim tabelaModelos As New DataTable
        tabelaModelos.Columns.Add("id", GetType(Byte))
        tabelaModelos.Columns.Add("descricao", GetType(String))
        tabelaModelos.Rows.Add(0, "Inner Rep")
        tabelaModelos.Rows.Add(1, "Inner Rep Plus")
        ' Ids 2 and 3 appear only when this flag is set. With the short list, a stored model of 2
        ' or 3 has no matching row.
        If AdicionarModelosEquipamentosComboBox Then
            tabelaModelos.Rows.Add(2, "Inner Rep Plus v5")
            tabelaModelos.Rows.Add(3, "Inner Ponto 4")
        End If

        ' The id column is Byte, which is why CarregaDados converts Gerais.Modelo with CByte
        ' before assigning SelectedValue.
        cboModelo.DataSource = tabelaModelos
        cboModelo.DisplayMember = "descricao"
        cboModelo.ValueMember = "id"

        Dim tabelaTiposRede As New DataTable

        With tabelaTiposRede
            .Columns.Add("id", GetType(Byte))
            .Columns.Add("descricao", GetType(String))

            .Rows.Add(0, "Local")
            .Rows.Add(1, "Remota")
        End With

        cboTIPO_REDE.DataSource = tabelaTiposRede
        cboTIPO_REDE.DisplayMember = "descricao"
        cboTIPO_REDE.ValueMember = "id"

        Dim dtPadrao As New DataTable
        dtPadrao.Columns.Add("id", GetType(Byte))
        dtPadrao.Columns.Add("descricao", GetType(String))

        dtPadrao.Rows.Add(0, "Considerar todos os dígitos do cartão (Abatrack)")
        dtPadrao.Rows.Add(1, "Formato Wiegand")
        dtPadrao.Rows.Add(2, "Formato Wiegand com FC")

        ' The proximity list has ids 0 to 2 in row order, so CarregaDados and SalvaDados can use
        ' SelectedIndex directly as the stored value.
        cboPADRAO_PROXIMIDADE.DataSource = dtPadrao
        cboPADRAO_PROXIMIDADE.DisplayMember = "descricao"
        cboPADRAO_PROXIMIDADE.ValueMember = "id"

        Dim dtFuso As New DataTable
        dtFuso.Columns.Add("id", GetType(Byte))
        dtFuso.Columns.Add("descricao", GetType(String))

        ' The ids equal the displayed UTC offset in hours. The conversions used by cboFuso's
        ' handler and SalvaDados work from the row position (0 to 3), not from these ids.
        dtFuso.Rows.Add(2, "(UTC-02:00) Fernando de Noronha")
        dtFuso.Rows.Add(3, "(UTC-03:00) Brasília")
        dtFuso.Rows.Add(4, "(UTC-04:00) Amazonas")
        dtFuso.Rows.Add(5, "(UTC-05:00) Acre")

        cboFuso.DataSource = dtFuso
        cboFuso.DisplayMember = "descricao"
        cboFuso.ValueMember = "id"

        ' Runs after every combo is bound, so the SelectedValue and SelectedIndex assignments
        ' inside it have rows to match.
        CarregaDados()

        ' Places the panel that btnRECEBER_Click shows during device communication.
        CentralizaObjeto(pnlCOMUNICANDO, Me)

    End Sub

    Private Sub frmCONFIG_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focus is set in Shown rather than Load because a control cannot take focus before the
        ' form is visible.
        txtIP.Focus()
    End Sub

    Private Sub CarregaDados()
        txtIP.Text = Gerais.IP


        ' A stored port of 0 means "use the default port". SalvaDados writes 0 both when the
        ' default box is checked and when the typed port does not parse.
        If Gerais.PortaComu <> 0 Then
            chkPADRAO_PORTA.Checked = False
            txtPORTA.Text = Gerais.PortaComu.ToString
        Else
            chkPADRAO_PORTA.Checked = True
        End If

        ' SelectedValue is matched against the Byte id column, so the stored value is converted to
        ' Byte first.
        cboTIPO_REDE.SelectedValue = CByte(Gerais.TipoRede)


        ' With the default flag set, the checkbox handler fills in the fixed default text.
        ' Otherwise the stored value is loaded, which leaves the box editable.
        chkPADRAO_CHAVE_COMU.Checked = Gerais.ChaveComuPadrao
        If Not Gerais.ChaveComuPadrao Then
            txtCHAVE_COMU.Text = Gerais.ChaveComu
        End If

        chkPADRAO_SENHA_COMU.Checked = Gerais.SenhaComuPadrao
        If Not Gerais.SenhaComuPadrao Then
            txtSENHA_COMU.Text = Gerais.SenhaComu
        End If

        chkPADRAO_SENHA_RELOGIO.Checked = Gerais.SenhaRelogioPadrao
        If Not Gerais.SenhaRelogioPadrao Then
            txtSENHA_RELOGIO.Text = Gerais.SenhaRelogio
        End If

        chkPADRAO_SENHA_BIOMETRIA.Checked = Gerais.SenhaBioPadrao
        If Not Gerais.SenhaBioPadrao Then
            txtSENHA_BIO.Text = Gerais.SenhaBio
        End If

        chkHABILITAR_TECLADO.Checked = Gerais.HabilitarTeclado

        txtULTIMO_NSR.Text = Gerais.UltimoNSRLido.ToString

        chkHABILITAR_VERAO.Checked = Gerais.UsaHorarioVerao

        ' The DST fields are filled only when DST is enabled, which matches the fields being
        ' cleared whenever the box is unchecked.
        If Gerais.UsaHorarioVerao Then
            mskVERAO_DATA_INI.Text = Gerais.VeraoDataIni.ToString("dd/MM/yyyy")
            mskVERAO_HORA_INI.Text = Gerais.VeraoHoraIni

            mskVERAO_DATA_FIM.Text = Gerais.VeraoDataFim.ToString("dd/MM/yyyy")
            mskVERAO_HORA_FIM.Text = Gerais.VeraoHoraFim

        End If

        chkBIOMETRIA.Checked = Gerais.HabilitarBiometria

        ' Selecting the model raises cboModelo's change handler, which rebuilds cboPADRAO_CRACHA
        ' for that model before the saved format index is applied below.
        cboModelo.SelectedValue = CByte(Gerais.Modelo)

        ' The USB option is shown only for Inner Rep Plus and Plus v5, and its stored value is
        ' loaded only then.
        If CByte(cboModelo.SelectedValue) = TModelo.InnerRepPlus Or CByte(cboModelo.SelectedValue) = TModelo.InnerRepPlusV5 Then
            chkENVIO_USB.Visible = True
            chkENVIO_USB.Checked = Gerais.HabilitarEnvioUsb
        End If

        ' One combo holds two different lists. Index 0 (Inner Rep) stores its choice in
        ' PadraoCracha, and every other model stores it in PadraoBarras. Setting SelectedIndex
        ' also runs the format handler, which resets nudDIGITOS.
        If cboModelo.SelectedIndex = 0 Then
            cboPADRAO_CRACHA.SelectedIndex = Gerais.PadraoCracha
        Else
            cboPADRAO_CRACHA.SelectedIndex = Gerais.PadraoBarras
        End If

        ' After the format, whose change sets its own digit count.
        nudDIGITOS.Value = Gerais.DigitosCracha

        If Not String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            mskCPF.Text = Gerais.CpfResponsavel
        End If


        ' Anything other than LC is shown as Nitgen.
        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.LC Then
            txtTIPO_BIOMETRIA.Text = "LC"
        Else
            txtTIPO_BIOMETRIA.Text = "Nitgen"
        End If

        ' Must run before the numeric values below are loaded. It sets each type's Minimum and
        ' Maximum, and a NumericUpDown rejects a Value outside its current range. For model index
        ' 0 it only disables the fields.
        AjustarCamposBiometria()

        ' Both types load the full set of reader fields, since SalvaDados writes them all back.
        ' The other type uses only identification, timeout and duplicate finger.
        chkCAPTURA_ADAPTATIVA.Checked = configuracoesBiometriaInner.CapturaAdaptativa
        chkFILTRO_DIGITAL_LATENTE.Checked = configuracoesBiometriaInner.FiltroDigitalLatente

        txtVERIFICACAO.Value = configuracoesBiometriaInner.Verificacao

        txtLFD.Value = configuracoesBiometriaInner.Lfd

        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen Then

            txtIDENTIFICACAO.Value = configuracoesBiometriaInner.Identificacao
            txtTIMEOUT.Value = configuracoesBiometriaInner.TimeOut

            ' Nitgen has no duplicate-finger option, so the box is always shown unchecked for that
            ' type.
            chkDEDO_DUPLICADO.Checked = False
        Else

            chkDEDO_DUPLICADO.Checked = configuracoesBiometriaInner.DuplicarDedo
            txtIDENTIFICACAO.Value = configuracoesBiometriaInner.Identificacao
            txtTIMEOUT.Value = configuracoesBiometriaInner.TimeOut

        End If

        cboPADRAO_PROXIMIDADE.SelectedIndex = Gerais.PadraoProximidade

        txtARQUIVO_CONFIGURACAO_TLM.Text = Gerais.CaminhoArquivoTLM

        ' DesativarICMP is stored as a number; any nonzero value shows as checked.
        chkDESABILITAR_ICMP.Checked = Convert.ToBoolean(Gerais.DesativarICMP)

    End Sub

    ''' <summary>
    ''' Sets the digit count for the chosen badge format and enables the TLM file controls only for
    ''' the TLM format. The selected position is cast straight to the format enum, so the row order
    ''' built in CarregarComboCrachas is what ties a row to a format.
    ''' </summary>
    Private Sub cboPADRAO_CRACHA_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPADRAO_CRACHA.SelectedIndexChanged

        ' Nothing compared with an Integer is 0, so this test skips the handler while the list has
        ' no items.
        If cboPADRAO_CRACHA.Items.Count <> Nothing Then
            nudDIGITOS.Enabled = False
            Dim Tlm As Boolean = False
            ' Only the free format leaves the digit count editable, starting at 10. Each fixed
            ' format forces its own count: for example, Inner Rep with Wiegand gives 5, and a DMP
            ' format on another model gives 16. An index of -1 matches no case, so the count stays
            ' disabled and TLM stays off.
            If cboModelo.SelectedIndex = 0 Then
                Select Case CType(cboPADRAO_CRACHA.SelectedIndex, Gerais.TPadraoCracha)
                    Case Gerais.TPadraoCracha.PadraoLivre
                        nudDIGITOS.Enabled = True
                        nudDIGITOS.Value = 10
                    Case Gerais.TPadraoCracha.Topdata
                        nudDIGITOS.Value = 14
                    Case Gerais.TPadraoCracha.T1000
                        nudDIGITOS.Value = 6
                    Case Gerais.TPadraoCracha.Wiegand
                        nudDIGITOS.Value = 5
                    Case Gerais.TPadraoCracha.WiegandComFC
                        nudDIGITOS.Value = 8
                    Case Gerais.TPadraoCracha.TLM
                        Tlm = True
                        nudDIGITOS.Value = 16
                End Select
            Else
                Select Case CType(cboPADRAO_CRACHA.SelectedIndex, Gerais.TPadraoBarras)
                    Case Gerais.TPadraoBarras.PadraoLivre
                        nudDIGITOS.Enabled = True
                        nudDIGITOS.Value = 10
                    Case Gerais.TPadraoBarras.Topdata
                        nudDIGITOS.Value = 14
                    Case Gerais.TPadraoBarras.T1000
                        nudDIGITOS.Value = 6
                    Case Gerais.TPadraoBarras.DMP
                        nudDIGITOS.Value = 16
                    Case Gerais.TPadraoBarras.DMP2de5
                        nudDIGITOS.Value = 16
                    Case Gerais.TPadraoBarras.TLM
                        Tlm = True
                        nudDIGITOS.Value = 16
                End Select
            End If
            txtARQUIVO_CONFIGURACAO_TLM.Enabled = Tlm
            btnABRIR.Enabled = Tlm
            lblARQUIVO_CONFIGURACAO.Enabled = Tlm
        End If

    End Sub

    Private Sub btnCONCLUIR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCONCLUIR.Click

        ' The form closes only after a successful save. On a validation failure ConsisteDados has
        ' already shown the message and moved focus, so the form stays open.
        If SalvaDados() Then
            MsgBox("Dados salvos com êxito. Para enviá-los ao equipamento, clique em 'Enviar' no menu de Enviar e Receber.", MsgBoxStyle.Information)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure. It shows a message,
    ''' switches to the tab that holds the field, focuses it, and returns False. The port is not
    ''' checked here because SalvaDados falls back to 0. The password checks use IsNumeric, so the
    ''' "123456" default passes.
    ''' </summary>
    Private Function ConsisteDados() As Boolean
        If String.IsNullOrEmpty(txtIP.Text.Trim) Then
            MsgBox("Preencha o IP corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpGERAIS
            txtIP.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(txtCHAVE_COMU.Text.Trim) Then
            MsgBox("Preencha a chave de comunicação corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpGERAIS
            txtCHAVE_COMU.Focus()
            Return False

        ElseIf Not IsNumeric(txtSENHA_COMU.Text) Then
            MsgBox("Preencha a senha de comunicação com números", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpSEGURANCA
            txtSENHA_COMU.Focus()
            Return False

        ElseIf Not IsNumeric(txtSENHA_RELOGIO.Text) Then
            MsgBox("Preencha a senha de ajuste do relógio com números", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpSEGURANCA
            txtSENHA_RELOGIO.Focus()
            Return False

        ElseIf Not IsNumeric(txtSENHA_BIO.Text) Then
            MsgBox("Preencha a senha de biometria com números", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpSEGURANCA
            txtSENHA_BIO.Focus()
            Return False

        ElseIf Not IsNumeric(txtULTIMO_NSR.Text) Then
            MsgBox("Preencha o último NSR lido corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            tabPRINCIPAL.SelectedTab = tbpGERAIS
            txtULTIMO_NSR.Focus()
            Return False

        Else
            ' With DST on, both dates must parse and the start must not be later than the end;
            ' equal dates pass. Only then are the two times checked, using IsDate as well.
            If chkHABILITAR_VERAO.Checked Then
                If IsDate(mskVERAO_DATA_INI.Text) = False Then
                    MsgBox("Preencha a data inicial do horário de verão corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpGERAIS
                    mskVERAO_DATA_INI.Focus()
                    Return False

                ElseIf IsDate(mskVERAO_DATA_FIM.Text) = False Then
                    MsgBox("Preencha a data final do horário de verão corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpGERAIS
                    mskVERAO_DATA_FIM.Focus()
                    Return False

                ElseIf CDate(mskVERAO_DATA_INI.Text) > CDate(mskVERAO_DATA_FIM.Text) Then
                    MsgBox("A data inicial do horário de verão não pode ser maior do que a data final", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpGERAIS
                    mskVERAO_DATA_INI.Focus()
                    Return False

                ElseIf IsDate(mskVERAO_HORA_INI.Text) = False Then
                    MsgBox("Preencha a hora inicial do horário de verão corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpGERAIS
                    mskVERAO_HORA_INI.Focus()
                    Return False

                ElseIf IsDate(mskVERAO_HORA_FIM.Text) = False Then
                    MsgBox("Preencha a hora final do horário de verão corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpGERAIS
                    mskVERAO_HORA_FIM.Focus()
                    Return False

                End If
            End If

            ' For the three Plus and Ponto models, the CPF must have at least 11 digits once
            ' non-digits are stripped. Inner Rep is exempt.
            If (CByte(cboModelo.SelectedValue) = TModelo.InnerRepPlus Or CByte(cboModelo.SelectedValue) = TModelo.InnerRepPlusV5 Or CByte(cboModelo.SelectedValue) = TModelo.InnerPonto4) AndAlso Somente_Numeros(mskCPF.Text).Length < 11 Then
                MsgBox("Preencha o cpf do responsável corretamente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                tabPRINCIPAL.SelectedTab = tbpSEGURANCA
                mskCPF.Focus()
                Return False

            End If

            ' The same combo can hold either enum's list, so the index is compared with both TLM
            ' values. A TLM format with an empty file path is rejected.
            If cboPADRAO_CRACHA.SelectedIndex = TPadraoCracha.TLM OrElse cboPADRAO_CRACHA.SelectedIndex = TPadraoBarras.TLM Then
                If String.IsNullOrEmpty(txtARQUIVO_CONFIGURACAO_TLM.Text) Then
                    MsgBox("Preencha o caminho do arquivo TLM", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    tabPRINCIPAL.SelectedTab = tbpENTRADA_DADOS
                    txtARQUIVO_CONFIGURACAO_TLM.Focus()
                    Return False
                End If
            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' Nothing is copied into Gerais unless ConsisteDados passes. After that, every field is copied
    ''' and Gerais.SalvaDados persists them in one call at the end. Returns True only on that path,
    ''' and btnRECEBER_Click relies on this to know that Gerais matches the form.
    ''' </summary>
    Private Function SalvaDados() As Boolean

        If Not ConsisteDados() Then
            Return False
        End If

        Gerais.IP = txtIP.Text

        If chkPADRAO_PORTA.Checked = True Then
            Gerais.PortaComu = 0
        Else
            ' TryParse writes straight into the property. For example, "8080" stores 8080, while
            ' "abc" stores 0, which the next CarregaDados shows as the default port.
            If Not Int32.TryParse(txtPORTA.Text, Gerais.PortaComu) Then
                Gerais.PortaComu = 0
            End If
        End If

        Gerais.TipoRede = cboTIPO_REDE.SelectedValue

        Gerais.ChaveComuPadrao = chkPADRAO_CHAVE_COMU.Checked
        ' The text is saved even when the default box is checked, because the checkbox handler has
        ' already replaced it with the default value.
        Gerais.ChaveComu = txtCHAVE_COMU.Text

        Gerais.SenhaComuPadrao = chkPADRAO_SENHA_COMU.Checked
        Gerais.SenhaComu = txtSENHA_COMU.Text

        Gerais.SenhaRelogioPadrao = chkPADRAO_SENHA_RELOGIO.Checked
        Gerais.SenhaRelogio = txtSENHA_RELOGIO.Text

        Gerais.SenhaBioPadrao = chkPADRAO_SENHA_BIOMETRIA.Checked
        Gerais.SenhaBio = txtSENHA_BIO.Text

        ' Only the field for the current model's list is updated, so the other format field keeps
        ' its earlier value. The TLM path is kept only when the chosen format is TLM, and is
        ' cleared otherwise.
        If cboModelo.SelectedIndex = 0 Then

            Gerais.PadraoCracha = CType(cboPADRAO_CRACHA.SelectedIndex, Gerais.TPadraoCracha)

            'altteraçãoo para transmitir arquivo tlm
            If Gerais.TPadraoCracha.TLM = PadraoCracha Then
                Gerais.CaminhoArquivoTLM = txtARQUIVO_CONFIGURACAO_TLM.Text
            Else
                Gerais.CaminhoArquivoTLM = String.Empty
            End If

        Else

            Gerais.PadraoBarras = CType(cboPADRAO_CRACHA.SelectedIndex, Gerais.TPadraoBarras)


            'altteraçãoo para transmitir arquivo tlm
            If Gerais.TPadraoBarras.TLM = PadraoBarras Then
                Gerais.CaminhoArquivoTLM = txtARQUIVO_CONFIGURACAO_TLM.Text
            Else
                Gerais.CaminhoArquivoTLM = String.Empty
            End If

        End If

        Gerais.DigitosCracha = nudDIGITOS.Value

        Gerais.PadraoProximidade = cboPADRAO_PROXIMIDADE.SelectedIndex

        Gerais.HabilitarTeclado = chkHABILITAR_TECLADO.Checked

        Gerais.HabilitarBiometria = chkBIOMETRIA.Checked

        ' CInt is reached only after ConsisteDados has confirmed the text is numeric.
        Gerais.UltimoNSRLido = CInt(txtULTIMO_NSR.Text)

        Gerais.UsaHorarioVerao = chkHABILITAR_VERAO.Checked

        ' DST dates and times are copied into Gerais only when enabled; with DST off,
        ' Gerais.SalvaDados writes placeholder dates to the .ini.
        If chkHABILITAR_VERAO.Checked Then
            Gerais.VeraoDataIni = CDate(mskVERAO_DATA_INI.Text)
            Gerais.VeraoHoraIni = mskVERAO_HORA_INI.Text

            Gerais.VeraoDataFim = CDate(mskVERAO_DATA_FIM.Text)
            Gerais.VeraoHoraFim = mskVERAO_HORA_FIM.Text
        End If

        Gerais.Modelo = cboModelo.SelectedValue

        ' A digit string of "0" is stored as an empty CPF, the same state CarregaDados treats as
        ' "no CPF".
        Dim cpfResp = Somente_Numeros(mskCPF.Text)
        If cpfResp <> "0" Then
            Gerais.CpfResponsavel = cpfResp
        Else
            Gerais.CpfResponsavel = String.Empty
        End If

        Gerais.HabilitarEnvioUsb = chkENVIO_USB.Checked

        ' Checkbox states are stored as integers: True becomes 1 and False becomes 0.
        configuracoesBiometriaInner.CapturaAdaptativa = Convert.ToInt32(chkCAPTURA_ADAPTATIVA.Checked)
        configuracoesBiometriaInner.FiltroDigitalLatente = Convert.ToInt32(chkFILTRO_DIGITAL_LATENTE.Checked)
        configuracoesBiometriaInner.Verificacao = Convert.ToInt32(txtVERIFICACAO.Value)
        configuracoesBiometriaInner.Lfd = Convert.ToInt32(txtLFD.Value)

        ' Both branches write the identification and timeout. Nitgen always stores DuplicarDedo as
        ' False, matching the unchecked box CarregaDados shows for that type.
        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen Then

            configuracoesBiometriaInner.Identificacao = Convert.ToInt32(txtIDENTIFICACAO.Value)
            configuracoesBiometriaInner.TimeOut = Convert.ToInt32(txtTIMEOUT.Value)
            configuracoesBiometriaInner.DuplicarDedo = False

        Else

            configuracoesBiometriaInner.Identificacao = Convert.ToInt32(txtIDENTIFICACAO.Value)
            configuracoesBiometriaInner.TimeOut = Convert.ToInt32(txtTIMEOUT.Value)
            configuracoesBiometriaInner.DuplicarDedo = chkDEDO_DUPLICADO.Checked
        End If

        Gerais.DesativarICMP = Convert.ToInt32(chkDESABILITAR_ICMP.Checked)

        ' The combo position is converted to a zone only for the Plus v5 model; for other models
        ' FusoHorario is left as cboFuso's handler set it.
        If cboModelo.SelectedIndex = 2 Then 'se for Inner Rep Plus Versão 5
            FusoHorario = ConverterComboParaFusoHorario(cboFuso.SelectedIndex)
        End If

        Gerais.SalvaDados()

        Return True

    End Function

    ''' <summary>
    ''' Checking the box disables the field and puts in the fixed default. Unchecking only
    ''' re-enables it, so editing starts from the default text.
    ''' </summary>
    Private Sub chkPADRAO_SENHA_COMU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPADRAO_SENHA_COMU.CheckedChanged

        If chkPADRAO_SENHA_COMU.Checked Then
            txtSENHA_COMU.Enabled = False
            txtSENHA_COMU.Text = "123456"
        Else
            txtSENHA_COMU.Enabled = True
        End If

    End Sub

    Private Sub chkPADRAO_SENHA_RELOGIO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPADRAO_SENHA_RELOGIO.CheckedChanged

        If chkPADRAO_SENHA_RELOGIO.Checked Then
            txtSENHA_RELOGIO.Enabled = False
            txtSENHA_RELOGIO.Text = "123456"
        Else
            txtSENHA_RELOGIO.Enabled = True
        End If

    End Sub

    Private Sub chkPADRAO_SENHA_BIOMETRIA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPADRAO_SENHA_BIOMETRIA.CheckedChanged

        If chkPADRAO_SENHA_BIOMETRIA.Checked Then
            txtSENHA_BIO.Enabled = False
            txtSENHA_BIO.Text = "123456"
        Else
            txtSENHA_BIO.Enabled = True
        End If

    End Sub

    Private Sub chkPADRAO_CHAVE_COMU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPADRAO_CHAVE_COMU.CheckedChanged

        If chkPADRAO_CHAVE_COMU.Checked Then
            txtCHAVE_COMU.Enabled = False
            txtCHAVE_COMU.Text = "**AUTENTICACAO**"
        Else
            txtCHAVE_COMU.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Unlike the password boxes, the default port is represented by an empty field; SalvaDados
    ''' then stores 0.
    ''' </summary>
    Private Sub chkPADRAO_PORTA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPADRAO_PORTA.CheckedChanged
        If chkPADRAO_PORTA.Checked Then
            txtPORTA.Enabled = False
            txtPORTA.Text = String.Empty
        Else
            txtPORTA.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Models 1 to 3 add the biometric tab if it is not already present, so the tab is never added
    ''' twice. Any other index, including -1, removes the tab and disables its fields. The USB
    ''' option and the time-zone controls are shown only in their branches.
    ''' </summary>
    Private Sub cboModelo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModelo.SelectedIndexChanged

        If cboModelo.SelectedIndex = 1 Then ' Inner Rep Plus
            chkENVIO_USB.Visible = True
            chkENVIO_USB.Checked = Gerais.HabilitarEnvioUsb
            btnRECEBER.Visible = True

            If Not tabPRINCIPAL.TabPages.Contains(tbpBIOMETRIA) Then
                tabPRINCIPAL.TabPages.Add(tbpBIOMETRIA)
            End If
            AjustarCamposBiometria()


        ElseIf cboModelo.SelectedIndex = 2 Then 'Inner Rep PLUS v5
            chkENVIO_USB.Visible = True
            chkENVIO_USB.Checked = Gerais.HabilitarEnvioUsb
            btnRECEBER.Visible = True

            If Not tabPRINCIPAL.TabPages.Contains(tbpBIOMETRIA) Then
                tabPRINCIPAL.TabPages.Add(tbpBIOMETRIA)
            End If
            AjustarCamposBiometria()
            cboFuso.Visible = True
            lblFuso.Visible = True
        ElseIf cboModelo.SelectedIndex = 3 Then 'INNER Ponto 4

            btnRECEBER.Visible = True

            If Not tabPRINCIPAL.TabPages.Contains(tbpBIOMETRIA) Then
                tabPRINCIPAL.TabPages.Add(tbpBIOMETRIA)
            End If
            AjustarCamposBiometria()

        Else ' Inner Rep

            chkENVIO_USB.Visible = False
            btnRECEBER.Visible = False

            tabPRINCIPAL.TabPages.Remove(tbpBIOMETRIA)
            DesabilitarCamposBiometria()

        End If

        ' Always runs last. It rebuilds the format list and resets it to the first entry, so
        ' changing the model discards the format chosen before.
        CarregarComboCrachas()

    End Sub

    ''' <summary>
    ''' When cboFuso is bound during load with a copy pending, this handler selects the saved zone
    ''' and clears the copy; the call that setting SelectedIndex re-enters sets the same index again.
    ''' On later changes the else branch writes FusoHorario from the combo. A saved value of zero
    ''' counts as nothing pending.
    ''' </summary>
    Private Sub cboFuso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFuso.SelectedIndexChanged
        ' Models other than index 2 are set to Brasilia first; the else branch below still writes
        ' the combo's zone.
        If cboModelo.SelectedIndex <> 2 Then
            FusoHorario = TFusoHorario.Brasilia
        End If

        If m_copiaFusoHorario <> 0 Then
            cboFuso.SelectedIndex = ConverterFusoHorarioParaCombo(m_copiaFusoHorario)
            m_copiaFusoHorario = Nothing
        Else
            FusoHorario = ConverterComboParaFusoHorario(cboFuso.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds cboPADRAO_CRACHA to a new six-row table for the current model. Inner Rep gets
    ''' literal names, and the other models get names from RetornarNomeFormatoPadrao. Selecting
    ''' index 0 runs the format handler, so the digit count resets to the free-format 10. The
    ''' proximity combo is enabled only for models other than Inner Rep.
    ''' </summary>
    Private Sub CarregarComboCrachas()

        Dim dtPadrao As New DataTable
        dtPadrao.Columns.Add("id", GetType(Byte))
        dtPadrao.Columns.Add("descricao", GetType(String))

        If cboModelo.SelectedIndex = 0 Then

            dtPadrao.Rows.Add(0, "Padrão Livre")
            dtPadrao.Rows.Add(1, "Topdata")
            dtPadrao.Rows.Add(2, "T1000")
            dtPadrao.Rows.Add(3, "Formato Wiegand")
            dtPadrao.Rows.Add(4, "Formato Wiegand com FC")
            dtPadrao.Rows.Add(5, "Formato Padrão TLM")


            cboPADRAO_CRACHA.DataSource = dtPadrao
            cboPADRAO_CRACHA.DisplayMember = "descricao"
            cboPADRAO_CRACHA.ValueMember = "id"

            cboPADRAO_CRACHA.SelectedIndex = 0
            cboPADRAO_PROXIMIDADE.Enabled = False
        Else

            dtPadrao.Rows.Add(0, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.PadraoLivre))
            dtPadrao.Rows.Add(1, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.Topdata))
            dtPadrao.Rows.Add(2, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.T1000))
            dtPadrao.Rows.Add(3, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.DMP))
            dtPadrao.Rows.Add(4, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.DMP2de5))
            dtPadrao.Rows.Add(5, RetornarNomeFormatoPadrao(Gerais.TPadraoBarras.TLM))

            cboPADRAO_CRACHA.DataSource = dtPadrao
            cboPADRAO_CRACHA.DisplayMember = "descricao"
            cboPADRAO_CRACHA.ValueMember = "id"

            cboPADRAO_CRACHA.SelectedIndex = 0
            cboPADRAO_PROXIMIDADE.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the default biometric values for the current reader type. These are the same
    ''' numbers LerTipoBiometria writes when the type changes: Nitgen identification 8, verification
    ''' 5, timeout 5, LFD 0; LC identification 3, timeout 5.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen Then

            txtIDENTIFICACAO.Value = 8
            chkCAPTURA_ADAPTATIVA.Checked = True
            chkFILTRO_DIGITAL_LATENTE.Checked = True
            txtVERIFICACAO.Value = 5
            txtTIMEOUT.Value = 5
            txtLFD.Value = 0

        Else

            txtIDENTIFICACAO.Value = 3
            txtTIMEOUT.Value = 5
            chkDEDO_DUPLICADO.Checked = False

        End If
    End Sub

    ''' <summary>
    ''' Sets which biometric fields are enabled and their ranges for the reader type. Nitgen allows
    ''' timeout 1 to 25 and identification 6 to 9 (default 8). LC allows timeout 0 to 60 and
    ''' identification 1 to 5 (default 3). The identification value is reset to the default each
    ''' time this runs.
    ''' </summary>
    Private Sub AjustarCamposBiometria()

        If cboModelo.SelectedIndex = 0 Then
            DesabilitarCamposBiometria()
            Exit Sub
        End If

        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen Then

            chkDEDO_DUPLICADO.Enabled = False
            chkCAPTURA_ADAPTATIVA.Enabled = True
            chkFILTRO_DIGITAL_LATENTE.Enabled = True
            txtIDENTIFICACAO.Enabled = True
            txtVERIFICACAO.Enabled = True
            txtTIMEOUT.Enabled = True
            txtLFD.Enabled = True

            txtTIMEOUT.Minimum = 1
            txtTIMEOUT.Maximum = 25

            txtIDENTIFICACAO.Minimum = 6
            txtIDENTIFICACAO.Maximum = 9
            txtIDENTIFICACAO.Value = 8
        Else

            chkDEDO_DUPLICADO.Enabled = True
            chkCAPTURA_ADAPTATIVA.Enabled = False
            chkFILTRO_DIGITAL_LATENTE.Enabled = False
            txtIDENTIFICACAO.Enabled = True
            txtVERIFICACAO.Enabled = False
            txtTIMEOUT.Enabled = True
            txtLFD.Enabled = False

            txtTIMEOUT.Minimum = 0
            txtTIMEOUT.Maximum = 60

            txtIDENTIFICACAO.Minimum = 1
            txtIDENTIFICACAO.Maximum = 5
            txtIDENTIFICACAO.Value = 3
        End If
    End Sub

    ''' <summary>
    ''' Disables every biometric field without changing its value, so SalvaDados still writes back
    ''' whatever was loaded.
    ''' </summary>
    Private Sub DesabilitarCamposBiometria()
        chkDEDO_DUPLICADO.Enabled = False
        chkCAPTURA_ADAPTATIVA.Enabled = False
        chkFILTRO_DIGITAL_LATENTE.Enabled = False
        txtIDENTIFICACAO.Enabled = False
        txtVERIFICACAO.Enabled = False
        txtTIMEOUT.Enabled = False
        txtLFD.Enabled = False
    End Sub

    Private Sub btnRECEBER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRECEBER.Click
        Dim retorno As Boolean

        ' The form is saved first, because the v5 check and LerTipoBiometria take model, port,
        ' network type, CPF, IP, key and ICMP from Gerais rather than from the controls.
        If SalvaDados() = False Then Exit Sub

        ' Plus v5 goes through an extra communication check first; if that fails, nothing is sent.
        If Gerais.Modelo = TModelo.InnerRepPlusV5 Then
            If Not Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(New InnerRepPlus_V5, True) Then
                Exit Sub
            End If
        End If

        Me.pnlCOMUNICANDO.Visible = True
        ' The device exchange runs on a separate thread, which writes retorno through the lambda.
        ' The UI thread checks every 100 ms and pumps messages with DoEvents, so the panel
        ' repaints and btnCANCELAR_COMU can be clicked. retorno is read only after the thread has
        ' ended.
        Dim t As New System.Threading.Thread(Sub() retorno = LerTipoBiometria())
        t.Start()

        Do While t.IsAlive
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
        Loop

        Me.pnlCOMUNICANDO.Visible = False

        If retorno = True Then
            ' On success the controls are reloaded, so the reader type and any defaults reset by
            ' LerTipoBiometria appear in the form.
            CarregaDados()
            MsgBox("Configurações recebidas com êxito", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Sets up the SDK from the values SalvaDados just wrote, polls until the device reports its
    ''' information, and then records the reader model in configuracoesBiometriaInner. Returns False
    ''' on a missing or rejected CPF, a parameter error, a read error or a cancel.
    ''' </summary>
    Private Function LerTipoBiometria() As Boolean
        Dim inner As New Sdk_Inner_Rep.InnerRepPlusSDK
        m_cancelou = False

        ' A port of 0 means default, so the SDK's port is left as it is.
        If Gerais.PortaComu > 0 Then inner.DefinirPortaComunicacao(Gerais.PortaComu)
        inner.DefinirModeloRede(Gerais.TipoRede)

        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim ret As Integer = inner.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
        ' ERRO_CPF_INVALIDO is reported as an invalid CPF, and any other nonzero code as a generic
        ' parameter error.
        If ret = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf ret <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        ' A positive result means keep polling, and 1 means an error. For example, the sequence 2,
        ' 2, 0 gives two 300 ms waits before the model is read. The cancel flag is checked only
        ' between calls, so a call already under way runs to its end.
        ret = inner.SolicitarInformacoesRep()

        While ret > 0
            If m_cancelou Then
                Return False
            End If

            If ret = 1 Then
                Mensagem("Erro ao ler tipo de biometria", MsgBoxStyle.Critical)
                Return False
            End If

            System.Threading.Thread.Sleep(300)
            ret = inner.SolicitarInformacoesRep()
        End While

        Dim tipoBio = configuracoesBiometriaInner.BiometriaSelecionada
        ' Any model string other than "LC" is recorded as Nitgen.
        If inner.LerModeloBiometrico = "LC" Then
            configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.LC
        Else
            configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen
        End If

        ' Defaults are written only when the reader type differs from the one saved before, so the
        ' user's values survive a read that finds the same type.
        If tipoBio <> configuracoesBiometriaInner.BiometriaSelecionada Then
            If configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.LC Then
                configuracoesBiometriaInner.Identificacao = 3
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.DuplicarDedo = False
            Else
                configuracoesBiometriaInner.CapturaAdaptativa = 1
                configuracoesBiometriaInner.FiltroDigitalLatente = 1
                configuracoesBiometriaInner.Identificacao = 8
                configuracoesBiometriaInner.Verificacao = 5
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.Lfd = 0
            End If
        End If

        Return True
    End Function

    Private Sub btnCANCELAR_COMU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCANCELAR_COMU.Click
        ' This only raises the flag; the worker stops at its next polling pass and returns False.
        m_cancelou = True
    End Sub

    ''' <summary>
    ''' Puts the chosen .CFG path into the TLM field, which SalvaDados stores only when the format
    ''' is TLM. If the dialog is cancelled, or an exception is caught, the field keeps its earlier
    ''' text.
    ''' </summary>
    Private Sub btnABRIR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnABRIR.Click

        Dim OFD As New OpenFileDialog
        Try
            OFD.FileName = ""
            OFD.Filter = "Arquivo CFG (*.CFG)|*.CFG| Todos os arquivos (*.*)|*.*"
            If OFD.ShowDialog = DialogResult.OK Then
                txtARQUIVO_CONFIGURACAO_TLM.Text = OFD.FileName
            End If
            OFD.Dispose()
        Catch ex As Exception

        End Try

    End Sub

End Class
