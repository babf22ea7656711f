' Manages one employee's fingerprints for time-clock devices. It loads the employee from the
' database and captures three readings of one finger through the ASO15 scanner functions. It
' merges those readings into one stored template, lists the stored templates in a grid, and sends
' them to or deletes them from the device through TopData. A capture session keeps state across
' clicks: _template holds three 498-byte slots, _quantidadeCaptura picks the slot, and
' _listaDigitaisCapturadas holds the images shown. Device traffic runs on _threadComunicacao, and
' the form refuses to close while that thread is alive.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

Public Class frmFUNCIONARIO_DIGITAIS

#Region " Digital "

    ''' <summary>
    ''' One capture held in memory until the session ends: the bitmap shown in the side panel, the
    ''' 498-byte slice of _template made for it, and the finger number chosen when the capture panel
    ''' opened.
    ''' </summary>
    Private Class Digital
        Property Imagem As Image
        Property Template As Byte()
        Property Dedo As Int16
    End Class

#End Region

#Region "Constantes"

    ''' <summary>
    ''' Highest number of stored fingers per employee. btnINCLUIR_Click checks the grid against it,
    ''' and MontarDicionarioDigitais sends at most two templates, as Template1 and Template2.
    ''' </summary>
    Private Const LIMITE_MAXIMO_DIGITAIS_EQUIPAMENTO As Integer = 2
    ''' <summary>
    ''' At most three captures per finger. btnCAPTURAR_Click refuses more.
    ''' </summary>
    Private Const LIMITE_MAXIMO_DIGITAIS_CAPTURADAS_POR_DEDO As Integer = 3
    ''' <summary>
    ''' Captures needed before the three slots are merged and saved. Capturar saves on reaching it,
    ''' and btnCAP_OK_Click refuses to close the panel below it.
    ''' </summary>
    Private Const QUANTIDADE_CAPTURA_DIGITAL = 3
    ''' <summary>
    ''' Passed to SFEP_CaptureFingerImage as its timeout; a nonzero result becomes a
    ''' HamsterException.
    ''' </summary>
    Private Const TIMEOUT_CAPTURA As Integer = 10

#End Region

#Region "Atributos"

    Private _FuncionarioId As Integer

    ''' <summary>
    ''' Cleared by LimparDigitais whenever the capture panel opens, so it only holds the captures of
    ''' the current finger.
    ''' </summary>
    Private _listaDigitaisCapturadas As New List(Of Digital)
    Private _funcionarioPis As String
    Private _funcionarioCpf As String
    Private _funcionarioIdentificador As String
    ''' <summary>
    ''' Finger number of the current capture session. AbrirTelaCaptura sets it, and it is written
    ''' into each Digital and into the saved row.
    ''' </summary>
    Private _dedoNumero As Short

    ''' <summary>
    ''' Count of captures done in this session, and also the slot index: capture n writes bytes
    ''' n*498 to n*498+497 of _template. It must move with the list, because
    ''' RecuperarUltimaImagemCapturada reads the slot before Capturar increments it.
    ''' </summary>
    Private _quantidadeCaptura As Integer

    ''' <summary>
    ''' Three 498-byte slots for one session, sized at load. SFEP_GetTemplateForRegister reads all
    ''' of them starting from the first element.
    ''' </summary>
    Private _template() As Byte
    Private _topdata As TopData

    ''' <summary>
    ''' Background thread that sends or deletes templates on the device; FormClosing and
    ''' btnCANCELAR_COMU_Click both check it.
    ''' </summary>
    Private _threadComunicacao As Threading.Thread

#End Region

#Region "Propriedades"

    Public Property FuncionarioId As Integer
        Get
            Return _FuncionarioId
        End Get
        Set(value As Integer)
            _FuncionarioId = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Startup runs in order: the scanner library must exist, stale .dat files and temp images are
    ''' removed, and the employee must load. Only then are buffers allocated and the grid filled.
    ''' Both End calls stop the whole application, not just this form.
    ''' </summary>
    Private Sub frmFUNCIONARIO_DIGITAIS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not File.Exists(Application.StartupPath & "\SPL_ASO15.dll") Then
            MsgBox("Não foi possível encontrar o arquivo SPL_ASO15.dll", MsgBoxStyle.Exclamation)
            End
        End If


        If File.Exists(Application.StartupPath & "\SPL_ASO12_ID.dat") Then
            File.Delete(Application.StartupPath & "\SPL_ASO12_ID.dat")
        End If

        If File.Exists(Application.StartupPath & "\SPL_ASO12_ID_Infos.dat") Then
            File.Delete(Application.StartupPath & "\SPL_ASO12_ID_Infos.dat")
        End If

        ' Removes leftover InnerRepXXXX.tmp files, the names RecuperarUltimaImagemCapturada gives
        ' its capture images; other programs' files in the temp folder are left alone.
        Directory.GetFiles(Path.GetTempPath, "InnerRep*.tmp").
            Where(Function(caminho) Regex.IsMatch(Path.GetFileName(caminho), "^InnerRep([a-zA-Z0-9]+)\.tmp$")).
            ToList.ForEach(Sub(arquivo) File.Delete(arquivo))

        ' CarregarDadosFuncionario returns False both for a null name and for any exception,
        ' including an empty result. In the exception case two messages appear before the program
        ' ends.
        If Not CarregarDadosFuncionario() Then
            MsgBox("Funcionário não encontrado no banco de dados", MsgBoxStyle.Exclamation)
            End
        End If

        ' An upper bound of 1493 gives 1494 bytes, which is three slots of 498.
        ReDim _template(1493)
        _topdata = New TopData

        AjustarTela()
    End Sub


    Private Sub btnINCLUIR_Click(sender As Object, e As EventArgs) Handles btnINCLUIR.Click

        ' Only the LC biometry type can register, and this check runs before the device limit.
        If configuracoesBiometriaInner.BiometriaSelecionada <> Gerais.TipoBiometria.LC Then
            Mensagem("Biometria Nitgen não suportada para cadastro", MsgBoxStyle.Exclamation)
            Return
        End If

        ' With two stored fingers the button stops here. Otherwise the next finger number is the
        ' row count plus one, so an empty grid opens finger 1.
        If (dgvGRADE.Rows.Count >= LIMITE_MAXIMO_DIGITAIS_EQUIPAMENTO) Then
            MsgBox("O limite máximo de digitais para este equipamento foi atingido", MsgBoxStyle.Exclamation)
        Else
            AbrirTelaCaptura(BuscarProximoDedoDisponivel)
        End If
    End Sub

    Private Sub btnALTERAR_Click(sender As Object, e As EventArgs) Handles btnALTERAR.Click

        If configuracoesBiometriaInner.BiometriaSelecionada <> Gerais.TipoBiometria.LC Then
            Mensagem("Biometria Nitgen não suportada para cadastro", MsgBoxStyle.Exclamation)
            Return
        End If

        If dgvGRADE.CurrentRow Is Nothing Then
            Beep()
        Else
            ' Reuses the selected row's finger number for the new capture session.
            AbrirTelaCaptura(BuscarDedoSelecionado)
        End If
    End Sub

    Private Sub btnEXCLUIR_Click(sender As Object, e As EventArgs) Handles btnEXCLUIR.Click

        If dgvGRADE.Rows.Count = 0 Then
            Beep()
        Else
            ' Each time the panel opens it defaults to deleting only the last finger.
            optEXC_ULTIMO.Checked = True
            pnlEXCLUIR.Visible = True
        End If
    End Sub

    Private Sub btnFECHAR_Click(sender As Object, e As EventArgs) Handles btnFECHAR.Click
        Close()
    End Sub

    Private Sub dgvGRADE_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGRADE.CellDoubleClick
        If dgvGRADE.CurrentRow IsNot Nothing Then
            btnALTERAR_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Deletes in the database, and optionally on the device, before the grid is reread, so the
    ''' grid shows only what is left.
    ''' </summary>
    Private Sub btnEXC_OK_Click(sender As Object, e As EventArgs) Handles btnEXC_OK.Click
        Cursor.Current = Cursors.WaitCursor
        ExcluirDigitais()
        AtualizarGridViewDigitais()
        pnlEXCLUIR.Visible = False
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnEXC_FECHAR_Click(sender As Object, e As EventArgs) Handles btnEXC_FECHAR.Click
        pnlEXCLUIR.Visible = False
    End Sub

    Private Sub btnCAPTURAR_Click(sender As Object, e As EventArgs) Handles btnCAPTURAR.Click
        ' Counts the captures held. After three, Capturar has already saved the template, so only
        ' OK remains.
        If _listaDigitaisCapturadas.Count >= LIMITE_MAXIMO_DIGITAIS_CAPTURADAS_POR_DEDO Then
            MsgBox("O limite máximo de capturas foi atingido. Clique em OK para concluir o cadastro.", MsgBoxStyle.Exclamation)
        Else
            Cursor.Current = Cursors.WaitCursor
            ' Disables every button that could start another action while the scanner calls block
            ' the UI thread.
            PrepararComunicacaoTelaCaptura(True)

            Capturar()

            PrepararComunicacaoTelaCaptura(False)
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub btnAPAGAR_TODAS_Click(sender As Object, e As EventArgs) Handles btnAPAGAR_TODAS.Click
        LimparDigitais()
    End Sub

    ''' <summary>
    ''' Drops the newest capture and steps the counter back, so the next capture reuses its
    ''' _template slot. Emptying the list goes through LimparDigitais, which also clears the main
    ''' image and sets the counter to 0. Example: with two captures, removing one leaves a count of
    ''' 1, so the next capture writes slot 1 again.
    ''' </summary>
    Private Sub btnAPAGAR_ULTIMA_Click(sender As Object, e As EventArgs) Handles btnAPAGAR_ULTIMA.Click
        If _listaDigitaisCapturadas.Count > 0 Then
            _listaDigitaisCapturadas.RemoveAt(_listaDigitaisCapturadas.Count - 1)
        End If

        If _listaDigitaisCapturadas.Count = 0 Then
            LimparDigitais()
        Else
            AtualizarListaDigitaisCapturadas()

            _quantidadeCaptura -= 1
        End If
    End Sub

    Private Sub btnCAP_OK_Click(sender As Object, e As EventArgs) Handles btnCAP_OK.Click
        ' Capturar already saved when the third capture was taken, so this only rereads the grid
        ' from the database.
        If _listaDigitaisCapturadas.Count < QUANTIDADE_CAPTURA_DIGITAL Then
            MsgBox("É necessário capturar " & QUANTIDADE_CAPTURA_DIGITAL & " imagens para o cadastro", MsgBoxStyle.Exclamation)
        Else
            Cursor.Current = Cursors.WaitCursor

            AtualizarGridViewDigitais()
            pnlCAPTURA.Visible = False

            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub btnCAP_FECHAR_Click(sender As Object, e As EventArgs) Handles btnCAP_FECHAR.Click
        pnlCAPTURA.Visible = False
    End Sub

    ''' <summary>
    ''' Closing is refused while the device thread is alive; btnCANCELAR_COMU_Click aborts that
    ''' thread so the form can close.
    ''' </summary>
    Private Sub frmFUNCIONARIO_DIGITAIS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (_threadComunicacao IsNot Nothing AndAlso _threadComunicacao.IsAlive) Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnCOMUNICAR_Click(sender As Object, e As EventArgs) Handles btnCOMUNICAR.Click
        pnlCOMUNICACAO.Visible = True
    End Sub

    Private Sub btnCOMU_OK_Click(sender As Object, e As EventArgs) Handles btnCOMU_OK.Click

        ' Read on the UI thread before the worker starts, so the thread uses the option chosen at
        ' click time.
        Dim ehExclusao = optCOM_EXCLUIR.Checked

        ' Sending needs at least one grid row, since MontarDicionarioDigitais reads row 0;
        ' deleting needs none.
        If Not ehExclusao And Not TemDigitais() Then
            Mensagem("Não há digitais cadastradas para este funcionário", MsgBoxStyle.Exclamation)
            Return
        Else
            pnlCOMUNICACAO.Visible = False
            PrepararComunicacaoTelaPrincipal(True)

            ' The worker ends by marshalling back to the UI thread with Invoke, to re-enable the
            ' buttons and hide the progress panel.
            _threadComunicacao = New Threading.Thread(Sub()
                                                          EnviarExcluirDigitais(ehExclusao)
                                                          Invoke(Sub() PrepararComunicacaoTelaPrincipal(False))
                                                      End Sub)
            _threadComunicacao.Start()
        End If

    End Sub

    Private Sub btnCOMU_FECHAR_Click(sender As Object, e As EventArgs) Handles btnCOMU_FECHAR.Click
        pnlCOMUNICACAO.Visible = False
    End Sub

    ''' <summary>
    ''' Aborts a live device thread and restores the buttons itself, since the thread's own Invoke
    ''' may not run after the abort.
    ''' </summary>
    Private Sub btnCANCELAR_COMU_Click(sender As Object, e As EventArgs) Handles btnCANCELAR_COMU.Click
        If _threadComunicacao IsNot Nothing AndAlso _threadComunicacao.IsAlive Then
            _threadComunicacao.Abort()
        End If

        PrepararComunicacaoTelaPrincipal(False)
        Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
    End Sub


#Region "Metodos Privados"

    ''' <summary>
    ''' The panels are centred over the form first; pnlCAPTURA is then shifted 3 pixels left and 3
    ''' pixels down.
    ''' </summary>
    Private Sub AjustarTela()
        modPRINCIPAL.CentralizaObjeto(pnlCAPTURA, Me)
        modPRINCIPAL.CentralizaObjeto(pnlEXCLUIR, Me)
        modPRINCIPAL.CentralizaObjeto(pnlCOMUNICACAO, Me)
        modPRINCIPAL.CentralizaObjeto(pnlENVIA_DIGITAIS, Me)

        AtualizarGridViewDigitais()

        pnlCAPTURA.Left -= 3
        pnlCAPTURA.Top += 3
    End Sub

    ''' <summary>
    ''' Reads the name, PIS, CPF and identifier of the employee in FuncionarioId; the three ids feed
    ''' the device keys and the saved row. An empty result makes Rows(0) throw, which lands in the
    ''' Catch and returns False.
    ''' </summary>
    Private Function CarregarDadosFuncionario() As Boolean
        Dim BANCO As New BancoDeDados

        Try
            Using DADOS = BANCO.RetornaTabela("SELECT nome, n_pis, cpf, n_identificador FROM funcionarios WHERE id = " & FuncionarioId)
                ' Only a null name counts as not found; a null PIS, CPF or identifier becomes an
                ' empty string through ToString.
                If Not IsDBNull(DADOS.Rows(0).Item(0)) Then
                    lblNOME.Text = DADOS.Rows(0).Item(0).ToString
                    _funcionarioPis = DADOS.Rows(0).Item(1).ToString
                    _funcionarioCpf = DADOS.Rows(0).Item(2).ToString
                    _funcionarioIdentificador = DADOS.Rows(0).Item(3).ToString
                    Return True
                Else
                    Return False
                End If
            End Using

        Catch ex As Exception
            MsgBox("Houve um erro ao conectar com o banco de dados", MsgBoxStyle.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each session starts empty: the finger number is stored first, then LimparDigitais clears the
    ''' list, the images and the counter.
    ''' </summary>
    Private Sub AbrirTelaCaptura(dedo As Int16)
        _dedoNumero = dedo
        LimparDigitais()

        pnlCAPTURA.Visible = True
        pnlCAPTURA.BringToFront()
    End Sub

    ''' <summary>
    ''' Based on the row count alone: 0 rows gives finger 1, and 1 row gives finger 2.
    ''' </summary>
    Private Function BuscarProximoDedoDisponivel() As Int16
        Return dgvGRADE.Rows.Count + 1
    End Function

    Private Function BuscarDedoSelecionado() As Int16
        ' Reads the hidden dedo column of the current row; both callers check CurrentRow first.
        Return dgvGRADE.CurrentRow.Cells("dedo").Value
    End Function

    ''' <summary>
    ''' The biometry type is chosen from Modelo the same way AtualizarGridViewDigitais filters, so
    ''' deletes hit the same rows the grid shows.
    ''' </summary>
    Private Sub ExcluirDigitais()
        Dim dadosDigital As New FuncionariosDigitais
        Dim codigoTemplate As String
        Dim tipoBiometria As String

        If Modelo = TModelo.InnerRep Then
            tipoBiometria = TopData.TIPO_BIOMETRIA_INNERREP
        Else
            tipoBiometria = TopData.TIPO_BIOMETRIA_INNERREPPLUS
        End If

        If optEXC_ULTIMO.Checked Then
            ' Rows are ordered by dedo, so the last row holds the highest finger number.
            codigoTemplate = dgvGRADE.Rows(dgvGRADE.Rows.Count - 1).Cells("template_codigo").Value

            dadosDigital.ExcluirDigital(codigoTemplate, tipoBiometria)
        Else

            For i = 0 To (dgvGRADE.Rows.Count - 1)
                codigoTemplate = dgvGRADE.Rows(i).Cells("template_codigo").Value

                dadosDigital.ExcluirDigital(codigoTemplate, tipoBiometria)
            Next

            ' Only a full delete offers to clear the device. Device keys follow the same rule as
            ' in EnviarExcluirDigitais: the digits of the CPF for InnerRepPlusV5 and InnerPonto4,
            ' and the PIS otherwise.
            If (MsgBox("Deseja enviar a exclusão para o equipamento?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
                If (Modelo = TModelo.InnerRepPlusV5) Then
                    _topdata.ExcluirDigitaisInnerRepPlusV5(MontarListaCpf)
                ElseIf (Modelo = TModelo.InnerPonto4) Then
                    _topdata.ExcluirDigitaisInnerPonto4(MontarListaCpf)
                Else
                    _topdata.ExcluirDigitaisInnerRepPlus(MontarListaPis)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rereads this employee's templates for the current model's biometry type, ordered by finger,
    ''' and binds them. The grid is then the source for delete codes, finger numbers and the
    ''' templates sent to the device.
    ''' </summary>
    Private Sub AtualizarGridViewDigitais()
        Dim banco As New BancoDeDados
        Dim sqlDigitais As New StringBuilder

        sqlDigitais.Append("SELECT f.n_pis, f.cpf, fd.id, fd.template_codigo, fd.template, fd.dedo ")
        sqlDigitais.Append("FROM funcionarios_digitais fd ")
        sqlDigitais.Append("INNER JOIN funcionarios f ON f.id = fd.funcionario_id ")

        sqlDigitais.Append("WHERE fd.funcionario_id = ")
        sqlDigitais.Append(FuncionarioId)

        If (Modelo = TModelo.InnerRep) Then
            sqlDigitais.Append(String.Format(" AND tipo_biometria = {0}", TopData.TIPO_BIOMETRIA_INNERREP))
        Else
            sqlDigitais.Append(String.Format(" AND tipo_biometria = {0}", TopData.TIPO_BIOMETRIA_INNERREPPLUS))
        End If

        sqlDigitais.Append(" ORDER BY fd.dedo")


        Using dadosDigital As DataTable = banco.RetornaTabela(sqlDigitais.ToString())
            dadosDigital.Columns.Add("dedo_nome", GetType(String))

            ' convertendo valor do dedo de int para char para exibir letra
            For i = 0 To dadosDigital.Rows.Count - 1
                ' The finger number plus 64, taken as a character: 1 gives "A" and 2 gives "B".
                dadosDigital.Rows(i)("dedo_nome") = Chr(CInt(dadosDigital.Rows(i)("dedo")) + 64)
            Next

            With dgvGRADE
                ' Mono's grid makes no column for a byte() field, so template gets one by hand,
                ' kept as column 0 across refreshes.
                If Not .Columns.Contains("template") Then .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "template", .DataPropertyName = "template"})
                .DataSource = dadosDigital

                ' With template at index 0, the bound columns follow the SELECT order: n_pis, cpf,
                ' id, template_codigo and dedo take indexes 1 to 5. Index 6 is dedo_nome, the only
                ' visible column.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False

                .Columns(6).HeaderText = "Dedo"
                .Columns(6).Visible = True

                ' Selecting the first row gives btnALTERAR_Click a current row after each refresh,
                ' whenever any rows exist.
                If .Rows.Count > 0 Then .Rows(0).Selected = True
            End With

        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the side panel from the list. Each capture gets a label and an 87x100 thumbnail,
    ''' stacked 151 pixels apart, so capture 3 (i = 2) has its label at y = 308 and its image at y =
    ''' 324.
    ''' </summary>
    Private Sub AtualizarListaDigitaisCapturadas()
        pnlDIG_CAPS.Controls.Clear()

        Const espacoEntreElementos = 151

        For i = 0 To _listaDigitaisCapturadas.Count - 1
            Dim lbl As New Label
            lbl.AutoSize = True
            lbl.Location = New Point(8, 6 + (espacoEntreElementos * i))
            lbl.Text = "Biometria " & (i + 1).ToString
            pnlDIG_CAPS.Controls.Add(lbl)

            Dim pic As New PictureBox
            pic.BorderStyle = BorderStyle.FixedSingle
            pic.Size = New Size(87, 100)
            pic.SizeMode = PictureBoxSizeMode.StretchImage
            pic.Location = New Point(11, 22 + (espacoEntreElementos * i))
            pic.Image = _listaDigitaisCapturadas(i).Imagem
            pic.Name = "PictureBoxDig" & CStr(i)
            pnlDIG_CAPS.Controls.Add(pic)
        Next

    End Sub

    ''' <summary>
    ''' Resets the whole session. The counter must return to 0 together with the list, so slot
    ''' indexes start again at the first slot.
    ''' </summary>
    Private Sub LimparDigitais()

        imgDIG_PRINC.Image = Nothing
        _listaDigitaisCapturadas.Clear()
        pnlDIG_CAPS.Controls.Clear()
        _quantidadeCaptura = 0
    End Sub

    ''' <summary>
    ''' True disables both the main buttons and the capture panel's buttons; False enables them all
    ''' again.
    ''' </summary>
    Private Sub PrepararComunicacaoTelaCaptura(iniciaComunicacao As Boolean)
        btnINCLUIR.Enabled = Not iniciaComunicacao
        btnALTERAR.Enabled = Not iniciaComunicacao
        btnEXCLUIR.Enabled = Not iniciaComunicacao
        btnFECHAR.Enabled = Not iniciaComunicacao

        btnCAPTURAR.Enabled = Not iniciaComunicacao
        btnCAP_OK.Enabled = Not iniciaComunicacao
        btnCAP_FECHAR.Enabled = Not iniciaComunicacao
        btnAPAGAR_TODAS.Enabled = Not iniciaComunicacao
        btnAPAGAR_ULTIMA.Enabled = Not iniciaComunicacao
    End Sub

    ''' <summary>
    ''' Called when the device thread starts and when it ends. On start it also shows the
    ''' "Comunicando..." panel.
    ''' </summary>
    Private Sub PrepararComunicacaoTelaPrincipal(iniciaComunicacao As Boolean)
        btnINCLUIR.Enabled = Not iniciaComunicacao
        btnALTERAR.Enabled = Not iniciaComunicacao
        btnEXCLUIR.Enabled = Not iniciaComunicacao
        btnCOMUNICAR.Enabled = Not iniciaComunicacao
        btnFECHAR.Enabled = Not iniciaComunicacao

        If (iniciaComunicacao) Then
            lblINFO.Text = "Comunicando..."
            pnlENVIA_DIGITAIS.Visible = True
            pnlENVIA_DIGITAIS.BringToFront()

        Else
            pnlENVIA_DIGITAIS.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Delete calls take the key lists and send calls take the
    ''' dictionary. In both branches the model picks the same three TopData variants, and a False
    ''' result shows the error text.
    ''' </summary>
    Private Sub EnviarExcluirDigitais(ehExclusao As Boolean)
        Dim sucesso As Boolean
        If (ehExclusao) Then
            If (Modelo = TModelo.InnerRepPlusV5) Then
                sucesso = _topdata.ExcluirDigitaisInnerRepPlusV5(MontarListaCpf)
            ElseIf (Modelo = TModelo.InnerPonto4) Then
                sucesso = _topdata.ExcluirDigitaisInnerPonto4(MontarListaCpf)
            Else
                sucesso = _topdata.ExcluirDigitaisInnerRepPlus(MontarListaPis)
            End If
        Else
            If (Modelo = TModelo.InnerRepPlusV5) Then
                sucesso = _topdata.EnviarDigitaisInnerRepPlusV5(MontarDicionarioDigitais)
            ElseIf (Modelo = TModelo.InnerPonto4) Then
                sucesso = _topdata.EnviarDigitaisInnerPonto4(MontarDicionarioDigitais)
            Else
                sucesso = _topdata.EnviarDigitaisInnerRepPlus(MontarDicionarioDigitais)
            End If
        End If

        If sucesso Then
            Mensagem("Digitais " & If(ehExclusao, "excluídas", "atualizadas") & " com êxito", MsgBoxStyle.Information)
        Else
            Mensagem("Houve um erro ao " & If(ehExclusao, "excluir", "atualizar") & " as digitais do equipamento", MsgBoxStyle.Information)
        End If
    End Sub

    Private Function TemDigitais() As Boolean
        Return dgvGRADE.Rows.Count > 0
    End Function

    ''' <summary>
    ''' A single-item list, so only this employee is deleted on the device.
    ''' </summary>
    Private Function MontarListaPis() As List(Of String)
        Return New List(Of String) From {_funcionarioPis}
    End Function

    Private Function MontarListaCpf() As List(Of String)
        ' Somente_Numeros reduces the CPF to its digits for the device key.
        Return New List(Of String) From {Somente_Numeros(_funcionarioCpf)}
    End Function

    ''' <summary>
    ''' Builds one entry for the employee: Template1 comes from grid row 0, and Template2 from row 1
    ''' only when there are exactly two rows. Encoding.Unicode.GetString undoes the GetBytes in
    ''' ObterTemplateParaSalvar, giving back the hex text.
    ''' </summary>
    Private Function MontarDicionarioDigitais() As Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)
        Dim dicionarioDigitais As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)

        Dim template = New TopData.DadosDigitaisInnerRepPlus
        template.Template1 = Encoding.Unicode.GetString(dgvGRADE.Rows(0).Cells("template").Value)

        If dgvGRADE.Rows.Count = 2 Then
            template.Template2 = Encoding.Unicode.GetString(dgvGRADE.Rows(1).Cells("template").Value)
        End If

        ' The key comes from grid row 0, since every row belongs to the same employee: the CPF
        ' digits for InnerRepPlusV5 and InnerPonto4, and the PIS otherwise.
        Dim key As String
        If Modelo = TModelo.InnerRepPlusV5 Then
            key = Somente_Numeros(dgvGRADE.Rows(0).Cells("cpf").Value.ToString())
            dicionarioDigitais.Add(key, template)
        ElseIf Modelo = TModelo.InnerPonto4 Then
            key = Somente_Numeros(dgvGRADE.Rows(0).Cells("cpf").Value.ToString())
            dicionarioDigitais.Add(key, template)
        Else
            dicionarioDigitais.Add(dgvGRADE.Rows(0).Cells("n_pis").Value.ToString(), template)
        End If

        Return dicionarioDigitais
    End Function

#Region "Template"

    ''' <summary>
    ''' Each call is one capture, with the scanner opened and closed around it. The steps run in
    ''' order: database path, initialization, display handle, brightness, capture, template into the
    ''' current slot, then image. Any failing step throws and skips the rest, and Finally always
    ''' uninitializes.
    ''' </summary>
    Private Sub Capturar()
        Try
            InformarCaminhoDatabaseDigitais()
            IniciarComunicacaoScanner()
            ConfigurarHandlerImagem()
            ConfigurarBrilhoHamster()
            EfetuarCapturaDigital()
            CriarTemplate()
            RecuperarUltimaImagemCapturada()

            AtualizarListaDigitaisCapturadas()
            ' Incremented only after RecuperarUltimaImagemCapturada has read the slot. A failure
            ' earlier leaves the count unchanged, so the same slot is retried.
            _quantidadeCaptura += 1

            ' Busy-waits until the finger is lifted before closing the scanner, except after the
            ' final capture.
            Do While (_quantidadeCaptura <> QUANTIDADE_CAPTURA_DIGITAL AndAlso ASO15.SFEP_IsFingerPress())
            Loop

            ' Saves once the third capture lands, merging all three slots.
            If (_quantidadeCaptura = QUANTIDADE_CAPTURA_DIGITAL) Then
                SalvarDigital()
            End If
        Catch hamster As HamsterException
            Mensagem(hamster.Message, MsgBoxStyle.Exclamation)
        Catch ex As Exception
            Mensagem(ex.Message, MsgBoxStyle.Critical)
        Finally
            FinalizarComunicacaoScanner()
        End Try
    End Sub

    Private Sub InformarCaminhoDatabaseDigitais()
        Dim Result = ASO15.SFEP_SetDatabasePath(Application.StartupPath)

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If
    End Sub

    Private Sub IniciarComunicacaoScanner()
        Dim Result = ASO15.SFEP_Initialize()

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If
    End Sub

    Private Sub ConfigurarHandlerImagem()
        Dim Result = ASO15.SFEP_SetConfig(imgDIG_PRINC.Handle)

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If
    End Sub

    ''' <summary>
    ''' Reads the current brightness and writes 130 only when it differs. Both failures throw with a
    ''' text message instead of a result code.
    ''' </summary>
    Private Sub ConfigurarBrilhoHamster()
        Dim brilhoAtual As Byte = 0
        Const brilhoPadrao As Byte = 130

        If ASO15.SFEP_GetBrightness(brilhoAtual) <> 0 Then
            Throw New HamsterException("Falha ao obter valor do brilho")
        ElseIf brilhoAtual <> brilhoPadrao Then
            If ASO15.SFEP_SetBrightness(brilhoPadrao) <> 0 Then
                Throw New HamsterException("Falha configurar valor do brilho")
            End If
        End If
    End Sub

    Private Sub EfetuarCapturaDigital()
        Dim Result = ASO15.SFEP_CaptureFingerImage(TIMEOUT_CAPTURA)

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If
    End Sub

    Private Sub CriarTemplate()
        ' Passes the slot's first byte by reference, so the library writes into _template: with
        ' _quantidadeCaptura = 2 it writes from index 996.
        Dim Result As Integer = ASO15.SFEP_CreateTemplate(_template(_quantidadeCaptura * 498))

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If
    End Sub

    Private Sub RecuperarUltimaImagemCapturada()
        ' The GUID in "N" form is 32 letters and digits, so the name matches the pattern the Load
        ' handler deletes.
        Dim caminhoImagem As String = Path.Combine(Path.GetTempPath, "InnerRep" & Guid.NewGuid.ToString("N") & ".tmp")

        Dim Result = ASO15.SFEP_CurrentSaveBMP(caminhoImagem, 600, 400)

        If (Result <> 0) Then
            Throw New HamsterException(Result)
        End If

        Dim digital = New Digital()
        digital.Dedo = _dedoNumero
        ' Read into memory, so the file is not held open and goes at once.
        digital.Imagem = Image.FromStream(New MemoryStream(File.ReadAllBytes(caminhoImagem)))
        File.Delete(caminhoImagem)
        ' Copies the slot CriarTemplate just filled: 498 bytes starting at _quantidadeCaptura *
        ' 498.
        digital.Template = _template.Skip(_quantidadeCaptura * 498).Take(498).ToArray()

        _listaDigitaisCapturadas.Add(digital)
    End Sub

    ''' <summary>
    ''' Merges the three slots, passed by reference from _template(0), into one 498-byte template,
    ''' then stores it as hex text in UTF-16. For example, bytes 0A FF become "0A-FF", then "0AFF",
    ''' then 8 bytes. The full template takes 996 characters, or 1992 bytes.
    ''' </summary>
    Private Function ObterTemplateParaSalvar() As Byte()
        Dim templateParaSalvar(497) As Byte

        Dim result = ASO15.SFEP_GetTemplateForRegister(_template(0), templateParaSalvar(0))

        If result <> 0 Then
            Throw New HamsterException(result)
        End If

        Dim template As String = BitConverter.ToString(templateParaSalvar).Replace("-", "")

        Return Encoding.Unicode.GetBytes(template)
    End Function

    ''' <summary>
    ''' Builds a one-row table for FuncionariosDigitais.SalvarDigital with the model's key, the
    ''' merged template and the finger number.
    ''' </summary>
    Private Sub SalvarDigital()
        Dim temp As New DataTable
        ' Any model other than InnerRepPlus and InnerRep, including InnerRepPlusV5 and
        ' InnerPonto4, takes the CPF branch.
        Dim ehInnerRepPlus As Boolean = Modelo = TModelo.InnerRepPlus
        Dim ehInnerRep As Boolean = Modelo = TModelo.InnerRep

        Dim template = ObterTemplateParaSalvar()

        ' The key column is named n_pis for InnerRepPlus, n_identificador for InnerRep and cpf for
        ' every other model, as FuncionariosDigitais.SalvarDigital reads it, with the value to match.
        temp.Columns.Add(If(ehInnerRepPlus, "n_pis", If(ehInnerRep, "n_identificador", "cpf")), GetType(String))
        temp.Columns.Add("template", GetType(Byte()))
        temp.Columns.Add("dedo", GetType(String))

        ' Values are in the same order as the columns; the Short finger number goes into a String
        ' column.
        temp.Rows.Add(If(ehInnerRepPlus, _funcionarioPis, If(ehInnerRep, _funcionarioIdentificador, _funcionarioCpf)), template, _dedoNumero)

        Dim digitaisFuncionario As New FuncionariosDigitais
        ' 16 for InnerRep and 17 for every other model, as AtualizarGridViewDigitais filters.
        digitaisFuncionario.SalvarDigital(temp, If(ehInnerRep, TopData.TIPO_BIOMETRIA_INNERREP, TopData.TIPO_BIOMETRIA_INNERREPPLUS))
    End Sub

    ''' <summary>
    ''' Called from Capturar's Finally, after either success or failure.
    ''' </summary>
    Private Sub FinalizarComunicacaoScanner()
        ASO15.SFEP_Uninitialize()
    End Sub

#End Region


#End Region
End Class
