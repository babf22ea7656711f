' Sends employer data, the employee list and device settings, or only the date and time, to a time
' clock chosen by Gerais.Modelo, using one Sdk_Inner_Rep object per model. The link and button
' handlers run on the screen's thread: for some models they first test the connection, then start
' EnviaDados or EnviaDataHora on a worker thread and pump messages every 50 ms until it ends.
' EnviaDados reads the employer from emp_sai.txt and the employees from fun_sai.txt, fills the
' device object's list, then either sends over the network or writes files into a chosen folder.
' Its steps run in a fixed order and the first failure shows a message and ends the send. Settings
' are shared through Gerais, and in silent mode the Shown handler runs the scheduled sends and
' then closes the application.
Imports System.IO
Imports Sdk_Inner_Rep
Imports System.Windows.Forms

Public Class frmENVIAR

#Region "Atributos"

    ''' <summary>
    ''' Used when Gerais.Modelo is InnerRepPlus. Each device object keeps the port, parameters,
    ''' employer and list set on it during one EnviaDados call, so the Definir calls must come
    ''' before the Enviar and GerarArquivo calls that read them.
    ''' </summary>
    Private ReadOnly m_innerRepPlus As New InnerRepPlusSDK
    ''' <summary>
    ''' Used for TModelo.InnerPonto4 and called with the same method names as m_innerRepPlus.
    ''' </summary>
    Private ReadOnly m_innerPonto4 As New InnerRepPlusSDK
    ''' <summary>
    ''' Used for InnerRepPlusV5. Its connection is set up by
    ''' Gerais.ConsistirDadosComunicacaoInnerRepPlusV5, not by Definir calls in this form.
    ''' </summary>
    Private ReadOnly m_innerRepPlusV5 As New InnerRepPlus_V5
    ''' <summary>
    ''' Used for any model that is not one of the other three, through the Define/Configura/Envia
    ''' methods.
    ''' </summary>
    Private ReadOnly m_innerRep As New InnerRepSdk
    ''' <summary>
    ''' Collects one row per employee the device object refused during EnviaDados. It is cleared
    ''' when each send starts and shown only at the end of a send that fully succeeded.
    ''' </summary>
    Private janela_rejeitados As New frmREJEITADAS
    ''' <summary>
    ''' Folder picked when the file option is confirmed. It is read only by GerarArquivoRB1/RB2 in
    ''' file mode and stays Nothing until a folder is first chosen.
    ''' </summary>
    Private m_caminhoDadosUsb As String

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Runs on a worker thread started by RealizarEnvio or the Shown handler. The success message
    ''' is shown only from inside the Case 0 branch of the employer result. Every other way out
    ''' either shows an error and leaves with Exit Sub or reaches the employer-rejection message at
    ''' the end.
    ''' </summary>
    Private Sub EnviaDados()
        ' True when the employer stored on the device differs from the file, or always True in
        ' file mode. On the network path the employer is resent only when this is True.
        Dim CompararDadosEmpreg = False
        Dim emp_razao_social As String = ""
        Dim emp_cnpj As String = ""
        Dim emp_cei As String = ""
        Dim emp_tipo_id As Integer = 0

        Dim DtFun As New DataTable
        Dim cartao As String = ""
        Dim pis As String = ""
        Dim cpf As String = ""
        Dim nome As String = ""
        Dim nome_ex As String = ""
        Dim usa_bio As Boolean = False
        Dim senha As String = ""
        Dim usar_teclado As Boolean = False

        ' These defaults (day 1, month 1, year 1, 00:00, for both start and end) are passed to the
        ' device unchanged when Gerais.UsaHorarioVerao is False.
        Dim DiaIniVerao As Integer = 1
        Dim MesIniVerao As Integer = 1
        Dim AnoIniVerao As Integer = 1
        Dim HoraIniVerao As Integer = 0
        Dim MinutoIniVerao As Integer = 0
        Dim DiaFimVerao As Integer = 1
        Dim MesFimVerao As Integer = 1
        Dim AnoFimVerao As Integer = 1
        Dim HoraFimVerao As Integer = 0
        Dim MinutoFimVerao As Integer = 0
        Dim rep_local As String = ""
        Dim senha_comu As String = ""
        Dim senha_relogio As String = ""
        Dim senha_bio As String = ""
        Dim linha As String
        Dim digitarNovamentePis As Boolean = False
        Dim digitarNovamenteCpf As Boolean = False
        Dim RetornoCMD As Integer

        Dim msg_rejeicao As String = ""
        ' Without this, rows rejected by an earlier send on the same form would appear again in
        ' this send's window.
        janela_rejeitados.LimpaTabela()

        ' The column order is cartao, document, nome, nome_exibicao, usa_digital, senha, teclado.
        ' The Rows.Add calls below pass values by position, so they must follow this order.
        DtFun.Columns.Add("cartao", GetType(String))

        ' Read once so that the table layout, the fields read from the file and the document
        ' passed to the device all agree for the whole send.
        Dim UsaNumeroCPF = Gerais.EquipamentoUsaCPF

        If UsaNumeroCPF Then
            DtFun.Columns.Add("cpf", GetType(String))
        Else
            DtFun.Columns.Add("pis", GetType(String))
        End If

        DtFun.Columns.Add("nome", GetType(String))
        DtFun.Columns.Add("nome_exibicao", GetType(String))
        DtFun.Columns.Add("usa_digital", GetType(Boolean))
        DtFun.Columns.Add("senha", GetType(String))
        DtFun.Columns.Add("teclado", GetType(Boolean))

        ' Sets up the connection for the chosen model. The port is set only when it is above zero.
        ' For InnerRepPlus and InnerPonto4, an empty CpfResponsavel sets RetornoCMD to 1 without
        ' calling the device, and the nonzero test further down then stops the send with the
        ' parameters message.
        If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
            If Gerais.PortaComu > 0 Then m_innerRepPlus.DefinirPortaComunicacao(Gerais.PortaComu)
            m_innerRepPlus.DefinirModeloRede(Gerais.TipoRede)
            If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
                RetornoCMD = 1
            Else
                RetornoCMD = m_innerRepPlus.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
            End If
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
            If Gerais.PortaComu > 0 Then m_innerPonto4.DefinirPortaComunicacao(Gerais.PortaComu)
            m_innerPonto4.DefinirModeloRede(Gerais.TipoRede)
            If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
                RetornoCMD = 1
            Else
                RetornoCMD = m_innerPonto4.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
            End If
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            ' V5 in file mode makes no connection check, so RetornoCMD keeps its initial 0 at this
            ' point.
            If Gerais.EnvioTcp AndAlso Not Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(m_innerRepPlusV5, True) Then Exit Sub
        Else
            If Gerais.PortaComu > 0 Then m_innerRep.DefinePortaComunicacao(Gerais.PortaComu)
            m_innerRep.DefineModeloRede(Gerais.TipoRede)
            RetornoCMD = m_innerRep.DefineParametrosComunicacao(Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
        End If
        ' The TLM file is defined and sent when either the barcode or the badge pattern is TLM.
        ' The file at Gerais.CaminhoArquivoTLM must be loaded into the device object before
        ' EnviarArquivoTLM sends it.
        If Gerais.TPadraoBarras.TLM = Gerais.PadraoBarras OrElse Gerais.TPadraoCracha.TLM = Gerais.PadraoCracha Then
            'Define o arquivo TLM para ser enviado
            If Gerais.Modelo = Gerais.TModelo.InnerRep Then
                RetornoCMD = m_innerRep.DefinirArquivoTLM(Gerais.CaminhoArquivoTLM)
            ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                RetornoCMD = m_innerRepPlusV5.DefinirArquivoTLM(Gerais.CaminhoArquivoTLM)
            ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                RetornoCMD = m_innerRepPlus.DefinirArquivoTLM(Gerais.CaminhoArquivoTLM)
            ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                RetornoCMD = m_innerPonto4.DefinirArquivoTLM(Gerais.CaminhoArquivoTLM)
            End If
            ' The {0} placeholder receives the reason chosen in the Select below.
            Dim msgErro = "Erro ao definir o arquivo TLM para o equipamento. Motivo: {0}"
            ' Only these four results are handled. Any other value from DefinirArquivoTLM skips
            ' the TLM send and carries that value into the CPF and nonzero checks below.
            Select Case RetornoCMD
                Case Gerais.ResultadoArquivoTLM.ArquivoNaoEncontrado
                    msgErro = String.Format(msgErro, "arquivo não encontrado.")
                    Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                    Exit Sub
                Case Gerais.ResultadoArquivoTLM.InformarArquivoCFG
                    msgErro = String.Format(msgErro, "arquivo de configuração não informado")
                    Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                    Exit Sub
                Case Gerais.ResultadoArquivoTLM.ErroLerArquivo
                    msgErro = String.Format(msgErro, "erro ao ler arquivo de configuração")
                    Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                    Exit Sub
                Case Gerais.ResultadoArquivoTLM.Sucesso
                    'Envia para o equipamento o arquivo TLM
                    If Gerais.Modelo = Gerais.TModelo.InnerRep Then
                        RetornoCMD = m_innerRep.EnviarArquivoTLM
                    ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                        RetornoCMD = m_innerRepPlusV5.EnviarArquivoTLM
                    ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                        RetornoCMD = m_innerRepPlus.EnviarArquivoTLM
                    ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                        RetornoCMD = m_innerPonto4.EnviarArquivoTLM
                    End If
                    msgErro = "Erro no envio do arquivo TLM para o equipamento. Motivo: {0}"
                    ' Only the four listed codes stop the send here. Any other code, including 0,
                    ' continues to the checks below.
                    Select Case RetornoCMD
                        Case Gerais.ResultadoComunicacao.Erro
                            msgErro = String.Format(msgErro, "erro na execução do comando.")
                            Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                            Exit Sub
                        Case Gerais.ResultadoComunicacao.TimeOut
                            msgErro = String.Format(msgErro, "tempo expirado.")
                            Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                            Exit Sub
                        Case Gerais.ResultadoComunicacao.Repouso
                            msgErro = String.Format(msgErro, "equipamento em repouso.")
                            Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                            Exit Sub
                        Case Gerais.ResultadoComunicacao.Aguardando
                            msgErro = String.Format(msgErro, "aguardando equipamento.")
                            Gerais.Mensagem(msgErro, MsgBoxStyle.Exclamation)
                            Exit Sub
                    End Select
            End Select
        End If
        ' RetornoCMD holds the most recent result. That is the connection setup result, or the
        ' last TLM result when the TLM branch ran. The invalid-CPF code is tested before the
        ' general nonzero test so that it gets its own message.
        If (RetornoCMD = Gerais.ERRO_CPF_INVALIDO) Then
            'Cpf utilizado não possui permissão
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Stays empty unless the configuration file below is read. It is passed only to the file
        ' generators in file mode.
        Dim IdentificacaoEmpregador As String = ""
        ' Only the first line of emp_sai.txt is read, as fixed-width text in Encoding.Default, the
        ' system ANSI code page. The positions used are: 0 for the type digit, 1–18 for CNPJ,
        ' 71–170 for local, 271–282 for CEI and 286–435 for the company name. A line shorter than
        ' 436 characters, or an empty file, makes the Substring calls throw.
        Using sr As New StreamReader(Gerais.AppPath & "emp_sai.txt", System.Text.Encoding.Default)
            linha = sr.ReadLine
            ' Every "&" becomes "e", so "A & B" is sent as "A e B".
            emp_razao_social = linha.Substring(286, 150).Trim.Replace("&", "e")
            emp_cnpj = linha.Substring(1, 18).Trim
            emp_cei = linha.Substring(271, 12).Trim
            ' The type digit plus one: "0" gives 1 and "1" gives 2. A non-digit makes CInt throw.
            emp_tipo_id = CInt(linha.Substring(0, 1)) + 1
            rep_local = linha.Substring(71, 100).Trim
        End Using
        Using sr As New StreamReader(Gerais.RetornaCaminhoArquivoConfigEquipSai, System.Text.Encoding.Default)
            'Leio a primeira linha com o nome
            linha = sr.ReadLine
            ' The first 51 characters of the first line, trimmed.
            IdentificacaoEmpregador = linha.Substring(0, 51).Trim
        End Using

        'Define o empregador
        If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
            If Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp Then
                CompararDadosEmpreg = True
            Else
                RetornoCMD = m_innerRepPlus.SolicitarDadosEmpregador()
                If (RetornoCMD = 0) Then
                    CompararDadosEmpreg = CompararDadosEmpregador(emp_razao_social, emp_cnpj, emp_cei, rep_local)
                End If
            End If
            ' This overwrites RetornoCMD, so the Select below judges only the DefinirEmpregador
            ' result, not the earlier read.
            RetornoCMD = m_innerRepPlus.DefinirEmpregador(emp_razao_social, emp_cnpj, emp_cei, emp_tipo_id)
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            If Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp Then
                CompararDadosEmpreg = True
            Else
                RetornoCMD = m_innerRepPlusV5.SolicitarDadosEmpregador()
                If (RetornoCMD = 0) Then
                    CompararDadosEmpreg = CompararDadosEmpregador(emp_razao_social, emp_cnpj, emp_cei, rep_local)
                End If
            End If
            RetornoCMD = m_innerRepPlusV5.DefinirEmpregador(emp_razao_social, emp_cnpj, emp_cei, emp_tipo_id)
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
            RetornoCMD = m_innerPonto4.SolicitarDadosEmpregador
            If (RetornoCMD = 0) Then
                CompararDadosEmpreg = CompararDadosEmpregador(emp_razao_social, emp_cnpj, emp_cei, rep_local)
            End If
            RetornoCMD = m_innerPonto4.DefinirEmpregador(emp_razao_social, emp_cnpj, emp_cei, emp_tipo_id)
        Else
            RetornoCMD = m_innerRep.ConfiguraEmpregador(emp_razao_social, emp_cnpj, emp_cei, emp_tipo_id)
        End If

        ' Stays empty for nonzero codes other than 1–5. In that case the message at the end shows
        ' only its heading.
        Dim motivoRejeicao = ""

        ' Codes 1–5 name the field the device object refused and fall through to the message after
        ' the Select. Code 0 runs the whole rest of the send.
        Select Case RetornoCMD
            Case 1
                motivoRejeicao = "Erro no cadastro da razão social"
            Case 2
                motivoRejeicao = "Erro no cadastro do CNPJ/CPF"
            Case 3
                motivoRejeicao = "Erro no cadastro do CEI"
            Case 4
                motivoRejeicao = "Erro no tipo de Identificador de empregador"
            Case 5
                motivoRejeicao = "Erro de conversão"
            Case 0
                ' Network mode only. The local is defined first, and the employer is sent only if
                ' it differs from the device. A nonzero DefinirLocal is reported as invalid
                ' characters. In file mode these branches are skipped, and the employer and local
                ' reach the device through the generated files. The final else model has no branch
                ' here.
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus AndAlso Gerais.EnvioTcp Then
                    RetornoCMD = m_innerRepPlus.DefinirLocal(rep_local)
                    If (RetornoCMD = 0) Then
                        If (CompararDadosEmpreg) Then
                            RetornoCMD = m_innerRepPlus.EnviarEmpregador()
                        End If
                    Else
                        Gerais.Mensagem("Envio de dados de local" & vbNewLine & "Caracteres inválidos no local", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    ' At this point RetornoCMD is either DefinirLocal's 0, when no resend was
                    ' needed, or the EnviarEmpregador result.
                    If Not (RetornoCMD = 0) Then
                        Gerais.Mensagem("Erro ao enviar empregador", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 AndAlso Gerais.EnvioTcp Then
                    RetornoCMD = m_innerPonto4.DefinirLocal(rep_local)
                    If (RetornoCMD = 0) Then
                        If (CompararDadosEmpreg) Then
                            RetornoCMD = m_innerPonto4.EnviarEmpregador()
                        End If
                    Else
                        Gerais.Mensagem("Envio de dados de local" & vbNewLine & "Caracteres inválidos no local", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    If Not (RetornoCMD = 0) Then
                        Gerais.Mensagem("Erro ao enviar empregador", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 AndAlso Gerais.EnvioTcp Then
                    RetornoCMD = m_innerRepPlusV5.DefinirLocal(rep_local)
                    If (RetornoCMD = 0) Then
                        If (CompararDadosEmpreg) Then
                            RetornoCMD = m_innerRepPlusV5.EnviarEmpregador()
                        End If
                    Else
                        Gerais.Mensagem("Envio de dados de local" & vbNewLine & "Caracteres inválidos no local", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    If Not (RetornoCMD = 0) Then
                        Gerais.Mensagem("Erro ao enviar empregador", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
                ' The device object's list is emptied before it is filled, so entries added by an
                ' earlier send on the same object are not sent again.
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                    m_innerRepPlus.InicializarListaEmpregados()
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                    m_innerPonto4.InicializarListaEmpregados()
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                    m_innerRepPlusV5.InicializarListaFuncionarios()
                Else
                    m_innerRep.LimpaListaEmpregados()
                End If
                ' fun_sai.txt is read as fixed-width lines in Encoding.Default, and blank lines
                ' are skipped. The positions used are: 0–19 for the card, 23 for the biometric
                ' flag, 24–73 for the name, 74–84 for PIS or CPF and 98–101 for the password. A
                ' non-blank line shorter than 102 characters makes Substring throw.
                Using sr As New StreamReader(Gerais.AppPath & "fun_sai.txt", System.Text.Encoding.Default)
                    Do Until sr.EndOfStream
                        linha = sr.ReadLine
                        If Not String.IsNullOrEmpty(linha) Then
                            cartao = linha.Substring(0, 20).Trim
                            If UsaNumeroCPF Then
                                cpf = linha.Substring(74, 11).Trim
                            Else
                                pis = linha.Substring(74, 11).Trim
                            End If
                            nome = linha.Substring(24, 50).Trim
                            ' The display name keeps at most 16 characters. For example, "JOSE
                            ' CARLOS PEREIRA" (19 characters) becomes "JOSE CARLOS PERE". The Trim
                            ' drops a space left at the cut.
                            If nome.Length > 16 Then
                                nome_ex = nome.Substring(0, 16).Trim
                            Else
                                nome_ex = nome
                            End If
                            senha = linha.Substring(98, 4).Trim
                            ' "0000" means no password. For InnerRepPlus and InnerPonto4 it
                            ' becomes Nothing, which the table stores as DBNull and the view reads
                            ' back as an empty string. Other models receive "0000" as it is.
                            If senha = "0000" Then
                                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus OrElse Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                                    senha = Nothing
                                End If
                            End If
                            ' Only an uppercase "S" at that position turns biometrics on for the
                            ' employee.
                            usa_bio = linha.Substring(23, 1) = "S"
                            ' The same keyboard flag from Gerais applies to every employee, and
                            ' only the final else model's call passes it on.
                            usar_teclado = Gerais.HabilitarTeclado

                            If UsaNumeroCPF Then
                                DtFun.Rows.Add(cartao, cpf, nome, nome_ex, usa_bio, senha, usar_teclado)
                            Else
                                DtFun.Rows.Add(cartao, pis, nome, nome_ex, usa_bio, senha, usar_teclado)
                            End If

                        End If
                    Loop
                End Using

                ' The sort compares text. Cards padded with zeros to the same length come out in
                ' numeric order, but unpadded ones do not: "10" comes before "9". The device
                ' object receives employees in this order.
                DtFun.DefaultView.Sort = "cartao asc"
                For Each L As DataRowView In DtFun.DefaultView
                    cartao = L("cartao").ToString
                    If UsaNumeroCPF Then
                        ' In CPF mode both pis and cpf hold the CPF, so every later use of pis
                        ' refers to the same document.
                        cpf = L("cpf").ToString
                        ' On these models the rejected window lists the CPF as the document.
                        pis = cpf
                    Else
                        pis = L("pis").ToString
                    End If
                    nome = L("nome").ToString
                    nome_ex = L("nome_exibicao").ToString
                    ' usa_digital and teclado are Boolean columns, so these assignments read back
                    ' the values stored above.
                    usa_bio = L("usa_digital")
                    senha = L("senha").ToString
                    usar_teclado = L("teclado")

                    ' When biometrics is disabled globally, this overrides every employee's flag.
                    If Not Gerais.HabilitarBiometria Then
                        usa_bio = False
                    End If

                    ' Skipped employees do not become rejected rows. They only set a flag for one
                    ' warning at the end. The PIS test applies only to InnerRepPlus, and it runs
                    ' first, so in CPF mode an InnerRepPlus with an empty CPF sets the PIS flag.
                    If Gerais.Modelo = Gerais.TModelo.InnerRepPlus AndAlso String.IsNullOrEmpty(pis.Trim) Then
                        'Pula o funcionário pois o PIS não possui preenchimento
                        digitarNovamentePis = True
                        Continue For
                    ElseIf UsaNumeroCPF AndAlso String.IsNullOrEmpty(cpf.Trim) Then
                        'Pula o funcionário pois o CPF não possui preenchimento
                        digitarNovamenteCpf = True
                        Continue For
                    End If

                    ' The argument lists differ. InnerRepPlus, V5 and InnerPonto4 take the card
                    ' three times, followed by the display name, password and biometric flag. The
                    ' final else model takes name, pis, card, display name, keyboard flag,
                    ' password and biometric flag. V5 and InnerPonto4 receive cpf, while
                    ' InnerRepPlus and the else model receive pis.
                    If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                        RetornoCMD = m_innerRepPlus.IncluirEmpregadosLista(nome, pis, cartao, cartao, cartao, nome_ex, senha, usa_bio)
                    ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                        RetornoCMD = m_innerRepPlusV5.IncluirFuncionariosLista(nome, cpf, cartao, cartao, cartao, nome_ex, senha, usa_bio)
                    ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                        RetornoCMD = m_innerPonto4.IncluirEmpregadosLista(nome, cpf, cartao, cartao, cartao, nome_ex, senha, usa_bio)
                    Else
                        RetornoCMD = m_innerRep.IncluiEmpregadoLista(nome, pis, cartao, nome_ex, usar_teclado, senha, usa_bio)
                    End If
                    ' Codes 1–11 each add a row to the rejected window, and the loop continues
                    ' with the next employee. Code 0, and any code outside 1–11, adds nothing. A
                    ' refused employee never stops the send.
                    Select Case RetornoCMD
                        Case 1
                            msg_rejeicao = "Erro no cadastro do nome"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 2
                            If UsaNumeroCPF Then
                                msg_rejeicao = "Erro no cadastro do CPF"
                                janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, cpf, msg_rejeicao)
                            Else
                                msg_rejeicao = "Erro no cadastro do PIS"
                                janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                            End If
                        Case 3
                            ' The leading zeros are dropped before the length is counted. For
                            ' example, "00001234567890123456" leaves 16 digits and gets the card
                            ' message, while "01234567890123456789" leaves 19 digits and gets the
                            ' size message. The row also shows the card without its leading zeros.
                            If cartao.TrimStart("0").Length > 16 Then
                                msg_rejeicao = "Nº Identificador inválido. Tamanho de 1 a 16 dígitos"
                            Else
                                msg_rejeicao = "Erro no cadastro do Cartão"
                            End If
                            janela_rejeitados.AdicionaRejeitado(cartao.TrimStart("0"), nome.Trim, pis, msg_rejeicao)
                        Case 4
                            msg_rejeicao = "Erro no cadastro do nome de exibição"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 5
                            msg_rejeicao = "Erro na configuração de entrada via teclado"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 6
                            msg_rejeicao = "Erro no cadastro da senha"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 7
                            msg_rejeicao = "Erro no cadastro para verificação de biometria"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 8
                            msg_rejeicao = "PIS repetido na lista"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 9
                            msg_rejeicao = "Cartão repetido na lista"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 10
                            msg_rejeicao = "Limite de empregados atingido"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                        Case 11
                            msg_rejeicao = "Erro de Conversão"
                            janela_rejeitados.AdicionaRejeitado(cartao, nome.Trim, pis, msg_rejeicao)
                    End Select
                Next

                ' In network mode the three newer models send the whole list now, and a failure
                ' stops the send before the passwords. In file mode nothing is sent here: the list
                ' reaches the device through the employees file generated later.
                If Gerais.EnvioTcp Then
                    Select Case Gerais.Modelo
                        Case Gerais.TModelo.InnerRepPlus
                            RetornoCMD = m_innerRepPlus.EnviarListaCompletaEmpregados()
                        Case Gerais.TModelo.InnerRepPlusV5
                            RetornoCMD = m_innerRepPlusV5.EnviarListaCompletaFuncionarios()
                        Case Gerais.TModelo.InnerPonto4
                            RetornoCMD = m_innerPonto4.EnviarListaCompletaEmpregados()
                        Case Else
                            ' The Inner Rep list goes with EnviaConfiguracoes below.
                            RetornoCMD = 0
                    End Select

                    If (RetornoCMD <> 0) Then
                        Gerais.Mensagem("Erro ao enviar funcionários", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                End If

                ' Each password is padded to six characters with leading zeros, so "123" becomes
                ' "000123". Longer values stay unchanged.
                senha_comu = Gerais.SenhaComu.PadLeft(6, "0")
                senha_relogio = Gerais.SenhaRelogio.PadLeft(6, "0")
                senha_bio = Gerais.SenhaBio.PadLeft(6, "0")
                ' For the three newer models, passwords, local and card format are separate calls,
                ' and each stops the send on failure. The final else model takes all of them in
                ' one ConfiguraInnerRep call, with RetornaFormatoCartao built from the badge
                ' pattern and the digit count.
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                    RetornoCMD = m_innerRepPlus.DefinirSenhas(senha_comu, senha_relogio, senha_bio)
                    If (RetornoCMD <> 0) Then
                        Gerais.Mensagem("Erro ao configurar senhas no REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerRepPlus.DefinirLocal(rep_local.Trim)
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir local do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerRepPlus.DefinirFormatoCartao(Gerais.RetornaFormatoBarra(Gerais.PadraoBarras), Gerais.DigitosCracha, Gerais.RetornaFormatoProximidade(Gerais.PadraoProximidade))
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir formato de cartão do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                    RetornoCMD = m_innerRepPlusV5.DefinirSenhas(senha_comu, senha_relogio, senha_bio)
                    If (RetornoCMD <> 0) Then
                        Gerais.Mensagem("Erro ao configurar senhas no REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerRepPlusV5.DefinirLocal(rep_local.Trim)
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir local do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerRepPlusV5.DefinirFormatoCartao(Gerais.RetornaFormatoBarra(Gerais.PadraoBarras), Gerais.DigitosCracha, Gerais.RetornaFormatoProximidade(Gerais.PadraoProximidade))
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir formato de cartão do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                    RetornoCMD = m_innerPonto4.DefinirSenhas(senha_comu, senha_relogio, senha_bio)
                    If (RetornoCMD <> 0) Then
                        Gerais.Mensagem("Erro ao configurar senhas no REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerPonto4.DefinirLocal(rep_local.Trim)
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir local do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                    RetornoCMD = m_innerPonto4.DefinirFormatoCartao(Gerais.RetornaFormatoBarra(Gerais.PadraoBarras), Gerais.DigitosCracha, Gerais.RetornaFormatoProximidade(Gerais.PadraoProximidade))
                    If RetornoCMD <> 0 Then
                        Gerais.Mensagem("Erro ao definir formato de cartão do REP", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                Else
                    RetornoCMD = m_innerRep.ConfiguraInnerRep(rep_local.Trim, senha_comu, senha_relogio, senha_bio, Gerais.RetornaFormatoCartao(Gerais.PadraoCracha, Gerais.DigitosCracha))
                End If
                ' For the three newer models RetornoCMD is already 0 here, so this test decides
                ' only for the ConfiguraInnerRep call.
                If RetornoCMD <> 0 Then
                    Gerais.Mensagem("Erro ao configurar o REP", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' The year is sent as the year minus 2000, which gives two digits for years
                ' 2000–2099. Hours and minutes come from "HH:MM" text, so "02:30" gives 2 and 30.
                ' VeraoHoraIni and VeraoHoraFim must be at least five characters long, or
                ' Substring throws.
                If Gerais.UsaHorarioVerao Then
                    DiaIniVerao = Gerais.VeraoDataIni.Day
                    MesIniVerao = Gerais.VeraoDataIni.Month
                    AnoIniVerao = Gerais.VeraoDataIni.Year - 2000
                    HoraIniVerao = CInt(Gerais.VeraoHoraIni.Substring(0, 2))
                    MinutoIniVerao = CInt(Gerais.VeraoHoraIni.Substring(3, 2))

                    DiaFimVerao = Gerais.VeraoDataFim.Day
                    MesFimVerao = Gerais.VeraoDataFim.Month
                    AnoFimVerao = Gerais.VeraoDataFim.Year - 2000
                    HoraFimVerao = CInt(Gerais.VeraoHoraFim.Substring(0, 2))
                    MinutoFimVerao = CInt(Gerais.VeraoHoraFim.Substring(3, 2))
                End If
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                    RetornoCMD = m_innerRepPlus.DefinirHorarioVerao(DiaIniVerao, MesIniVerao, AnoIniVerao, HoraIniVerao, MinutoIniVerao, DiaFimVerao, MesFimVerao, AnoFimVerao, HoraFimVerao, MinutoFimVerao)
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                    RetornoCMD = m_innerRepPlusV5.DefinirHorarioVerao(DiaIniVerao, MesIniVerao, AnoIniVerao, HoraIniVerao, MinutoIniVerao, DiaFimVerao, MesFimVerao, AnoFimVerao, HoraFimVerao, MinutoFimVerao)
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                    RetornoCMD = m_innerPonto4.DefinirHorarioVerao(DiaIniVerao, MesIniVerao, AnoIniVerao, HoraIniVerao, MinutoIniVerao, DiaFimVerao, MesFimVerao, AnoFimVerao, HoraFimVerao, MinutoFimVerao)
                Else
                    RetornoCMD = m_innerRep.ConfiguraHorarioVerao(DiaIniVerao, MesIniVerao, AnoIniVerao, HoraIniVerao, MinutoIniVerao, DiaFimVerao, MesFimVerao, AnoFimVerao, HoraFimVerao, MinutoFimVerao)
                End If
                If RetornoCMD <> 0 Then
                    Gerais.Mensagem("Erro na configuração de horário de verão", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' Only the three newer models get the biometric adjustment. A failure there shows
                ' a message but does not stop the send. It runs before the settings step below,
                ' which includes EnviarAjusteBiometrico for these models.
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                    ConfigurarAjusteBiometrico()
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                    ConfigurarAjusteBiometricoV5()
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                    ConfigurarAjusteBiometricoInnerPonto4()
                End If


                ' File mode is HabilitarEnvioUsb set and EnvioTcp off. It writes three files into
                ' m_caminhoDadosUsb in this order: settings, employer, employees. The first
                ' failure stops the send. In network mode the settings go out through the retry
                ' helpers instead.
                If Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
                    If Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp Then
                        ' The file name and format come from the device object. This form passes
                        ' only the employer identification, the folder and the content type.
                        RetornoCMD = m_innerRepPlus.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.ConfiguracoesRep)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Configurações", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerRepPlus.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.Empregador)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo Empregador", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerRepPlus.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.Empregados)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Funcionários", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    Else
                        RetornoCMD = EnviarConfiguracoesInnerRepPlus()
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
                    If Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp Then
                        RetornoCMD = m_innerRepPlusV5.GerarArquivoRB2(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.ConfiguracoesRepV5)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Configurações", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerRepPlusV5.GerarArquivoRB2(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.EmpregadorV5)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo Empregador", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerRepPlusV5.GerarArquivoRB2(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.EmpregadosV5)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Funcionários", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    Else
                        RetornoCMD = EnviarConfiguracoesInnerRepPlusV5()
                    End If
                ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
                    If Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp Then
                        RetornoCMD = m_innerPonto4.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.ConfiguracoesRep)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Configurações", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerPonto4.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.Empregador)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo Empregador", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        RetornoCMD = m_innerPonto4.GerarArquivoRB1(IdentificacaoEmpregador, m_caminhoDadosUsb, Gerais.TipoEnvioUsb.Empregados)
                        If RetornoCMD <> 0 Then
                            Gerais.Mensagem("Não foi possível gerar arquivo de Funcionários", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    Else
                        RetornoCMD = EnviarConfiguracoesInnerPonto4()
                    End If
                Else
                    RetornoCMD = EnviarConfiguracoesInnerRep()
                End If

                ' The nonzero result tested here can come only from the network retry helpers. In
                ' file mode RetornoCMD is 0 after the third file.
                If RetornoCMD <> 0 Then
                    Gerais.Mensagem("Ocorreu uma falha na comunicação com o REP", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If


                ' Reached only after every step succeeded. Rejected employees are shown before the
                ' final message, except in silent mode, where no window may wait on anyone. The
                ' window belongs to the screen's thread, so it is shown there.
                If janela_rejeitados.TemRejeitados AndAlso Not Gerais.Silence Then
                    Me.Invoke(New MethodInvoker(Sub() janela_rejeitados.ShowDialog()))
                End If

                ' Only one of the two warnings appears. The PIS warning wins when both flags are
                ' set.
                If digitarNovamentePis Then
                    Gerais.Mensagem("Alguns funcionários não possuem PIS e por isso não foram enviados", MsgBoxStyle.Exclamation)
                ElseIf digitarNovamenteCpf Then
                    Gerais.Mensagem("Alguns funcionários não possuem CPF e por isso não foram enviados", MsgBoxStyle.Exclamation)
                End If
                ' This success message also appears when some employees were rejected or skipped.
                Gerais.Mensagem("Dados enviados com sucesso", MsgBoxStyle.Information)
                Exit Sub
        End Select
        ' Reached only when DefinirEmpregador or ConfiguraEmpregador returned a nonzero code. The
        ' list, settings and files are not sent in that case.
        Gerais.Mensagem("Envio de dados do empregador" + vbNewLine + motivoRejeicao, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Retries up to 10 times, 100 ms apart, which adds about 1 s of sleeping in the worst case.
    ''' Each pass sends the general settings and, once they go through, the biometric adjustment;
    ''' the loop ends when both return zero. The code returned is the last one seen.
    ''' </summary>
    Private Function EnviarConfiguracoesInnerRepPlus() As Integer
        Dim RetornoCMD As Integer
        For i As Integer = 1 To 10
            RetornoCMD = m_innerRepPlus.EnviarConfiguracoesGerais()
            If RetornoCMD = 0 Then
                ' Because the biometric send runs only after the general settings returned 0 in
                ' the same pass, a biometric failure causes both to be sent again on the next
                ' pass.
                RetornoCMD = m_innerRepPlus.EnviarAjusteBiometrico()
            End If
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Return RetornoCMD
    End Function

    ''' <summary>
    ''' Three stages run in order: time zone, general settings, biometric adjustment. Each stage
    ''' gets up to 10 tries, 100 ms apart. The first stage that fails all its tries returns its code
    ''' and the later stages do not run. Worst-case sleep is about 3 s. Unlike the InnerRepPlus
    ''' helper, a failing later stage does not repeat the earlier ones.
    ''' </summary>
    Private Function EnviarConfiguracoesInnerRepPlusV5() As Integer
        Dim RetornoCMD As Integer
        For i As Integer = 1 To 10
            ' Gerais.FusoHorario is passed unchanged as the time zone value.
            RetornoCMD = m_innerRepPlusV5.EnviarFusoHorario(Gerais.FusoHorario)
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        If RetornoCMD <> 0 Then
            Return RetornoCMD
        End If
        For i As Integer = 1 To 10
            RetornoCMD = m_innerRepPlusV5.EnviarConfiguracoesGerais()
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        If RetornoCMD <> 0 Then
            Return RetornoCMD
        End If
        For i As Integer = 1 To 10
            RetornoCMD = m_innerRepPlusV5.EnviarAjusteBiometrico()
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Return RetornoCMD
    End Function

    ''' <summary>
    ''' A single EnviaConfiguracoes call is tried up to 10 times, 100 ms apart, about 1 s of sleep
    ''' at most. It returns 0 on success, otherwise the last code seen.
    ''' </summary>
    Private Function EnviarConfiguracoesInnerRep() As Integer
        Dim RetornoCMD As Integer
        For i As Integer = 1 To 10
            RetornoCMD = m_innerRep.EnviaConfiguracoes
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Return RetornoCMD
    End Function

    ''' <summary>
    ''' Same retry pattern as EnviarConfiguracoesInnerRepPlus. It makes up to 10 passes, 100 ms
    ''' apart, and ends when the general settings and then the biometric adjustment return zero.
    ''' </summary>
    Private Function EnviarConfiguracoesInnerPonto4() As Integer
        Dim RetornoCMD As Integer
        For i As Integer = 1 To 10
            RetornoCMD = m_innerPonto4.EnviarConfiguracoesGerais()
            If RetornoCMD = 0 Then
                RetornoCMD = m_innerPonto4.EnviarAjusteBiometrico()
            End If
            If RetornoCMD = 0 Then
                Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Return RetornoCMD
    End Function

    ''' <summary>
    ''' BiometriaSelecionada selects one of two calls. The first passes adaptive capture, latent
    ''' filter, identification, verification, timeout and Lfd. The other passes only identification,
    ''' timeout and DuplicarDedo. A nonzero result shows a critical message, and the caller is not
    ''' told about it.
    ''' </summary>
    Private Sub ConfigurarAjusteBiometrico()
        If (Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen) Then
            If (m_innerRepPlus.DefinirAjusteBiometricoNitgen(Gerais.configuracoesBiometriaInner.CapturaAdaptativa, Gerais.configuracoesBiometriaInner.FiltroDigitalLatente, Gerais.configuracoesBiometriaInner.Identificacao,
                                                             Gerais.configuracoesBiometriaInner.Verificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.Lfd) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        Else
            If (m_innerRepPlus.DefinirAjusteBiometricoLC(Gerais.configuracoesBiometriaInner.Identificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.DuplicarDedo) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same selection as ConfigurarAjusteBiometrico, but on m_innerRepPlusV5, whose
    ''' first branch calls DefinirAjusteBiometricoLFD with the same six values.
    ''' </summary>
    Private Sub ConfigurarAjusteBiometricoV5()
        If (Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen) Then
            If (m_innerRepPlusV5.DefinirAjusteBiometricoLFD(Gerais.configuracoesBiometriaInner.CapturaAdaptativa, Gerais.configuracoesBiometriaInner.FiltroDigitalLatente, Gerais.configuracoesBiometriaInner.Identificacao,
                                                             Gerais.configuracoesBiometriaInner.Verificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.Lfd) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        Else
            If (m_innerRepPlusV5.DefinirAjusteBiometricoLC(Gerais.configuracoesBiometriaInner.Identificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.DuplicarDedo) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same selection and arguments as ConfigurarAjusteBiometrico, applied to
    ''' m_innerPonto4.
    ''' </summary>
    Private Sub ConfigurarAjusteBiometricoInnerPonto4()
        If (Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen) Then
            If (m_innerPonto4.DefinirAjusteBiometricoNitgen(Gerais.configuracoesBiometriaInner.CapturaAdaptativa, Gerais.configuracoesBiometriaInner.FiltroDigitalLatente, Gerais.configuracoesBiometriaInner.Identificacao,
                                                             Gerais.configuracoesBiometriaInner.Verificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.Lfd) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        Else
            If (m_innerPonto4.DefinirAjusteBiometricoLC(Gerais.configuracoesBiometriaInner.Identificacao, Gerais.configuracoesBiometriaInner.TimeOut, Gerais.configuracoesBiometriaInner.DuplicarDedo) <> 0) Then
                Gerais.Mensagem("Erro ao enviar configurações de biometria.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any employer field on the device differs from the file value in uppercase:
    ''' local, company name, CNPJ, and CEI only when the file's CEI is not empty. For example, file
    ''' "Loja Centro" and device "LOJA CENTRO" compare equal. It is called only after
    ''' SolicitarDadosEmpregador returned 0. The final else branch serves InnerPonto4, the only
    ''' other model that calls it.
    ''' </summary>
    Private Function CompararDadosEmpregador(ByVal emp_razao_social As String, ByVal emp_cnpj As String, ByVal emp_cei As String, ByVal rep_local As String) As Boolean
        CompararDadosEmpregador = False
        If (Gerais.Modelo = Gerais.TModelo.InnerRepPlus) Then
            If (Not m_innerRepPlus.LerLocal = rep_local.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If (Not m_innerRepPlus.LerRazaoSocial = emp_razao_social.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If Not (emp_cei = String.Empty) Then
                If (Not m_innerRepPlus.LerCEI = emp_cei.ToUpper) Then
                    CompararDadosEmpregador = True
                End If
            End If
            If (Not m_innerRepPlus.LerCNPJ = emp_cnpj.ToUpper) Then
                CompararDadosEmpregador = True
            End If
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            If (Not m_innerRepPlusV5.LerLocal = rep_local.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If (Not m_innerRepPlusV5.LerRazaoSocial = emp_razao_social.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If Not (emp_cei = String.Empty) Then
                If (Not m_innerRepPlusV5.LerCEI = emp_cei.ToUpper) Then
                    CompararDadosEmpregador = True
                End If
            End If
            If (Not m_innerRepPlusV5.LerCNPJ = emp_cnpj.ToUpper) Then
                CompararDadosEmpregador = True
            End If
        Else
            If (Not m_innerPonto4.LerLocal = rep_local.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If (Not m_innerPonto4.LerRazaoSocial = emp_razao_social.ToUpper) Then
                CompararDadosEmpregador = True
            End If
            If Not (emp_cei = String.Empty) Then
                If (Not m_innerPonto4.LerCEI = emp_cei.ToUpper) Then
                    CompararDadosEmpregador = True
                End If
            End If
            If (Not m_innerPonto4.LerCNPJ = emp_cnpj.ToUpper) Then
                CompararDadosEmpregador = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets the port (when above zero), the network model and the parameters, then EnviaRelogio.
    ''' Any nonzero result shows a message and ends. It runs on the worker thread started by
    ''' EnviaDataHora's callers.
    ''' </summary>
    Private Sub EnviarDataHoraInnerRep()
        If Gerais.PortaComu > 0 Then m_innerRep.DefinePortaComunicacao(Gerais.PortaComu)
        m_innerRep.DefineModeloRede(Gerais.TipoRede)
        Dim RetornoCMD = m_innerRep.DefineParametrosComunicacao(Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        RetornoCMD = m_innerRep.EnviaRelogio
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Não foi possível conectar ao equipamento", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            Gerais.Mensagem("Data e hora enviadas com sucesso", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' The V5 check shows its own messages. The clock is sent only when it returns True. When
    ''' started from the date/time link, this check has already run once on the screen's thread.
    ''' </summary>
    Private Sub EnviarDataHoraInnerRepPlusV5()
        If Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(m_innerRepPlusV5, True) Then
            Dim RetornoCMD = m_innerRepPlusV5.EnviarRelogio
            If RetornoCMD <> 0 Then
                Gerais.Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                Gerais.Mensagem("Data e hora enviadas com sucesso", MsgBoxStyle.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty CpfResponsavel is rejected before the device is called. The invalid-CPF code is
    ''' told apart from other nonzero codes, and the clock is sent only after both tests pass.
    ''' </summary>
    Private Sub EnviarDataHoraInnerRepPlus()
        If Gerais.PortaComu > 0 Then m_innerRepPlus.DefinirPortaComunicacao(Gerais.PortaComu)
        m_innerRepPlus.DefinirModeloRede(Gerais.TipoRede)
        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim RetornoCMD = m_innerRepPlus.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao,
                                                               Gerais.ChaveComu, Gerais.DesativarICMP)
        If (RetornoCMD = Gerais.ERRO_CPF_INVALIDO) Then
            'Cpf utilizado não possui permissão
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        RetornoCMD = m_innerRepPlus.EnviarRelogio
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            Gerais.Mensagem("Data e hora enviadas com sucesso", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as EnviarDataHoraInnerRepPlus, using m_innerPonto4.
    ''' </summary>
    Private Sub EnviarDataHoraInnerPonto4()
        If Gerais.PortaComu > 0 Then m_innerPonto4.DefinirPortaComunicacao(Gerais.PortaComu)
        m_innerPonto4.DefinirModeloRede(Gerais.TipoRede)
        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim RetornoCMD = m_innerPonto4.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao,
                                                               Gerais.ChaveComu, Gerais.DesativarICMP)
        If (RetornoCMD = Gerais.ERRO_CPF_INVALIDO) Then
            'Cpf utilizado não possui permissão
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        RetornoCMD = m_innerPonto4.EnviarRelogio
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            Gerais.Mensagem("Data e hora enviadas com sucesso", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Called by the send link, on the screen's thread, before the send starts for InnerRepPlus. It
    ''' sets up the connection, waits for the device information and checks the firmware. Each
    ''' failure shows a message and returns False.
    ''' </summary>
    Private Function DefinirParametrosComunicacaoInnerRepPlus() As Boolean
        If Gerais.PortaComu > 0 Then m_innerRepPlus.DefinirPortaComunicacao(Gerais.PortaComu)
        m_innerRepPlus.DefinirModeloRede(Gerais.TipoRede)
        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim RetornoCMD = m_innerRepPlus.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao,
                                                               Gerais.ChaveComu, Gerais.DesativarICMP)
        If (RetornoCMD = Gerais.ERRO_CPF_INVALIDO) Then
            'Cpf utilizado não possui permissão
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' A result of 0 ends the loop and 1 is a connection error. Any other positive value waits
        ' 300 ms and asks again. The loop has no count limit and pumps no messages, so the screen
        ' does not respond while it runs.
        Dim result = m_innerRepPlus.SolicitarInformacoesRep()
        While result > 0
            If result = 1 Then
                Gerais.Mensagem("Erro ao ler informações do equipamento, verifique as conexões de rede", MsgBoxStyle.Critical)
                Return False
            End If
            System.Threading.Thread.Sleep(300)
            result = m_innerRepPlus.SolicitarInformacoesRep()
        End While

        Dim versaoFirmware = m_innerRepPlus.LerVersaoFirmware()
        ' The first character of the firmware is compared as text with "5". "4.10" gives "4" and
        ' passes, while "5.02" is refused with the model message. An empty version is refused too.
        If (String.IsNullOrEmpty(versaoFirmware) OrElse versaoFirmware.Substring(0, 1) >= "5") Then
            'Mensagem de modelo incorreto
            Gerais.Mensagem("Modelo incorreto: Selecione o modelo Inner Rep Plus V5", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Follows the same sequence and messages as DefinirParametrosComunicacaoInnerRepPlus, using
    ''' m_innerPonto4.
    ''' </summary>
    Private Function DefinirParametrosComunicacaoInnerPonto4() As Boolean
        If Gerais.PortaComu > 0 Then m_innerPonto4.DefinirPortaComunicacao(Gerais.PortaComu)
        m_innerPonto4.DefinirModeloRede(Gerais.TipoRede)
        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim RetornoCMD = m_innerPonto4.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao,
                                                               Gerais.ChaveComu, Gerais.DesativarICMP)
        If (RetornoCMD = Gerais.ERRO_CPF_INVALIDO) Then
            'Cpf utilizado não possui permissão
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If
        If RetornoCMD <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim result = m_innerPonto4.SolicitarInformacoesRep()
        While result > 0
            If result = 1 Then
                Gerais.Mensagem("Erro ao ler informações do equipamento, verifique as conexões de rede", MsgBoxStyle.Critical)
                Return False
            End If
            System.Threading.Thread.Sleep(300)
            result = m_innerPonto4.SolicitarInformacoesRep()
        End While

        Dim versaoFirmware = m_innerPonto4.LerVersaoFirmware()
        If (String.IsNullOrEmpty(versaoFirmware) OrElse versaoFirmware.Substring(0, 1) >= "5") Then
            'Mensagem de modelo incorreto
            Gerais.Mensagem("Modelo incorreto: Selecione o modelo Inner Rep Plus V5", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Chooses the routine by Gerais.Modelo. Any model other than the three named ones takes the
    ''' final else path. It runs as a worker thread's entry point.
    ''' </summary>
    Private Sub EnviaDataHora()
        If Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            EnviarDataHoraInnerRepPlusV5()
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
            EnviarDataHoraInnerRepPlus()
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 Then
            EnviarDataHoraInnerPonto4()
        Else
            EnviarDataHoraInnerRep()
        End If
    End Sub
#End Region

#Region "Métodos de Apoio"

    ''' <summary>
    ''' Both links are turned off together so no second send or date/time send can start while one
    ''' runs.
    ''' </summary>
    Private Sub HabilitaBotoes(ByVal Habilitar As Boolean)
        lnkDATA_HORA.Enabled = Habilitar
        lnkENVIAR.Enabled = Habilitar
    End Sub

    ''' <summary>
    ''' Returns String.Empty when the dialog is cancelled. The caller uses that to cancel the send.
    ''' </summary>
    Private Function SolicitarCaminhoArquivoDados() As String
        Dim CaminhoArquivo As String = String.Empty
        Using Selecao As New FolderBrowserDialog
            If Selecao.ShowDialog() = DialogResult.OK Then
                CaminhoArquivo = Selecao.SelectedPath
            End If
        End Using
        Return CaminhoArquivo
    End Function

    ''' <summary>
    ''' Because the loop pumps messages every 50 ms, the screen keeps repainting and the Me.Invoke
    ''' call inside EnviaDados can run on this thread. The method returns only after the worker
    ''' ends, and the visible processing panel blocks closing in the meantime.
    ''' </summary>
    Private Sub RealizarEnvio()
        pnlPROCESSANDO.BringToFront()
        pnlTIPO_ENVIO.Visible = False
        pnlPROCESSANDO.Visible = True
        Dim oThread As New Threading.Thread(AddressOf EnviaDados)
        oThread.Start()
        While oThread.IsAlive
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While
        pnlPROCESSANDO.Visible = False
    End Sub

    ''' <summary>
    ''' Gerais.EnvioTcp is what EnviaDados reads to choose network or file mode. The saved setting
    ''' preselects the option the next time the choice panel opens.
    ''' </summary>
    Private Sub SalvarUltimoEnvio(tcp As Boolean)
        Gerais.EnvioTcp = tcp
        My.Settings.UltimoTipoEnvio = Gerais.EnvioTcp
        My.Settings.Save()
    End Sub

#End Region

#Region "Eventos"

    Private Sub btnFECHAR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The processing panel is visible exactly while a worker runs under RealizarEnvio or the
    ''' date/time handler, so the form cannot close in the middle of a send.
    ''' </summary>
    Private Sub frmENVIAR_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (pnlPROCESSANDO.Visible = True) Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmENVIAR_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        pnlPROCESSANDO.Location = New Point(44, 50)
        pnlTIPO_ENVIO.Location = New Point(31, 26)
    End Sub

    ''' <summary>
    ''' The V5 connection is checked here, on the screen's thread, and a failure restores the panel
    ''' and links without starting a thread. Otherwise the date/time send runs on a worker while
    ''' messages are pumped every 50 ms, following the same waiting loop as RealizarEnvio.
    ''' </summary>
    Private Sub lnkDATA_HORA_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDATA_HORA.LinkClicked
        HabilitaBotoes(False)
        pnlPROCESSANDO.BringToFront()
        pnlPROCESSANDO.Visible = True
        If Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 AndAlso Not Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(m_innerRepPlusV5, True) Then
            pnlPROCESSANDO.Visible = False
            HabilitaBotoes(True)
            Exit Sub
        End If
        Dim oThread As New Threading.Thread(AddressOf EnviaDataHora)
        oThread.Start()
        While oThread.IsAlive
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        End While
        pnlPROCESSANDO.Visible = False
        HabilitaBotoes(True)
    End Sub

    ''' <summary>
    ''' For the three newer models, unless in file mode, the connection is checked and the device's
    ''' employer is read before anything is sent. File mode is judged by Gerais.EnvioTcp as set
    ''' before this click. A blank CNPJ on the device means the pattern is about to be fixed for
    ''' good, so the user must confirm it. A failure or a "No" leaves without sending.
    ''' </summary>
    Private Sub lnkENVIAR_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkENVIAR.LinkClicked
        If Gerais.Modelo = Gerais.TModelo.InnerRepPlus AndAlso (Not (Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp)) Then
            Cursor.Current = Cursors.WaitCursor

            If (Not DefinirParametrosComunicacaoInnerRepPlus()) Then
                Exit Sub
            End If

            Dim RetornoCMD = m_innerRepPlus.SolicitarDadosEmpregador()

            ' Reset only on this path. The earlier Exit Sub from the parameter check leaves the
            ' wait cursor as it was.
            Cursor.Current = Cursors.Default
            If RetornoCMD <> 0 Then
                MsgBox("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If (String.IsNullOrWhiteSpace(m_innerRepPlus.LerCNPJ())) Then
                ' The confirmation names the pattern taken from Gerais.PadraoBarras.
                Dim nomePadrao = Gerais.RetornarNomeFormatoPadrao(Gerais.PadraoBarras)
                Dim msg = "O padrão do leitor de proximidade não poderá ser alterado após o primeiro envio. Tem certeza que deseja enviar o padrão " + nomePadrao + "?"

                If (MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes) Then
                    Exit Sub
                End If
            End If
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5 AndAlso (Not (Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp)) Then
            Cursor.Current = Cursors.WaitCursor

            If (Not Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(m_innerRepPlusV5, True)) Then
                Exit Sub
            End If

            Dim RetornoCMD = m_innerRepPlusV5.SolicitarDadosEmpregador()

            Cursor.Current = Cursors.Default
            If RetornoCMD <> 0 Then
                MsgBox("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If (String.IsNullOrWhiteSpace(m_innerRepPlusV5.LerCNPJ())) Then
                Dim nomePadrao = Gerais.RetornarNomeFormatoPadrao(Gerais.PadraoBarras)
                Dim msg = "O padrão do leitor de proximidade não poderá ser alterado após o primeiro envio. Tem certeza que deseja enviar o padrão " + nomePadrao + "?"

                If (MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes) Then
                    Exit Sub
                End If
            End If
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerPonto4 AndAlso (Not (Gerais.HabilitarEnvioUsb And Not Gerais.EnvioTcp)) Then
            Cursor.Current = Cursors.WaitCursor

            If (Not DefinirParametrosComunicacaoInnerPonto4()) Then
                Exit Sub
            End If

            Dim RetornoCMD = m_innerPonto4.SolicitarDadosEmpregador()

            Cursor.Current = Cursors.Default
            If RetornoCMD <> 0 Then
                MsgBox("Não foi possível conectar com o equipamento", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If (String.IsNullOrWhiteSpace(m_innerPonto4.LerCNPJ())) Then
                Dim nomePadrao = Gerais.RetornarNomeFormatoPadrao(Gerais.PadraoBarras)
                Dim msg = "O padrão do leitor de proximidade não poderá ser alterado após o primeiro envio. Tem certeza que deseja enviar o padrão " + nomePadrao + "?"

                If (MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes) Then
                    Exit Sub
                End If
            End If
        End If

        ' With HabilitarEnvioUsb, the choice panel opens and this handler returns at once, leaving
        ' btnTIPO_ENVIO_OK to start the send. Otherwise network mode is forced and RealizarEnvio
        ' blocks until the send ends, so the links are re-enabled only afterwards.
        HabilitaBotoes(False)

        If Gerais.HabilitarEnvioUsb Then
            ' The last saved choice is preselected, and the two options are kept opposite.
            optTCP_IP.Checked = My.Settings.UltimoTipoEnvio
            optARQUIVO.Checked = Not optTCP_IP.Checked
            pnlTIPO_ENVIO.BringToFront()
            pnlTIPO_ENVIO.Visible = True
        Else
            Gerais.EnvioTcp = True
            RealizarEnvio()
        End If

        HabilitaBotoes(True)
    End Sub
    ''' <summary>
    ''' In silent mode, network mode is forced. The scheduled date/time send and then the scheduled
    ''' list send each run to completion before the next starts, and the application then exits.
    ''' Outside silent mode this handler does nothing.
    ''' </summary>
    Private Sub frmENVIAR_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If (Gerais.Silence) Then
            Gerais.EnvioTcp = True
            If (Gerais.AgendDataHora) Then
                Dim oThread As New Threading.Thread(AddressOf EnviaDataHora)
                oThread.Start()
                While oThread.IsAlive
                    Threading.Thread.Sleep(50)
                    Application.DoEvents()
                End While
            End If
            If (Gerais.AgendLista) Then
                Dim oThread2 As New Threading.Thread(AddressOf EnviaDados)
                oThread2.Start()
                While oThread2.IsAlive
                    Threading.Thread.Sleep(50)
                    Application.DoEvents()
                End While
            End If
            Application.Exit()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Closes the choice panel without sending anything.
    ''' </summary>
    Private Sub btnTIPO_ENVIO_FECHAR_Click(sender As Object, e As EventArgs) Handles btnTIPO_ENVIO_FECHAR.Click
        pnlTIPO_ENVIO.Visible = False
    End Sub

    ''' <summary>
    ''' The network choice is saved and sent at once. For the file choice, a folder is asked for
    ''' first.
    ''' </summary>
    Private Sub btnTIPO_ENVIO_OK_Click(sender As Object, e As EventArgs) Handles btnTIPO_ENVIO_OK.Click
        If optTCP_IP.Checked Then
            SalvarUltimoEnvio(True)
            RealizarEnvio()
        Else
            ' The folder is asked for before the send. Cancelling leaves the path as String.Empty,
            ' and then nothing is sent.
            m_caminhoDadosUsb = SolicitarCaminhoArquivoDados()
            If m_caminhoDadosUsb = String.Empty Then Exit Sub
            SalvarUltimoEnvio(False)
            RealizarEnvio()
        End If
    End Sub


End Class
