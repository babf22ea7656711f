' Stand-in for the clock maker's SDK: what the Inner Rep Plus (and Inner Ponto 4) and the Inner Rep
' Plus v5 classes share, on the simulated clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public MustInherit Class InnerRepPlusBase

        ''' <summary>Set by DefinirParametrosComunicacao: the address given is this simulated clock's.</summary>
        Protected Friend Conectado As Boolean

        ''' <summary>What the Definir* calls hold until an Enviar* call stores it.</summary>
        Protected m_empregador As New Dictionary(Of String, String)
        Protected m_configuracoes As New Dictionary(Of String, String)
        Protected m_empregados As New List(Of String())
        Private m_tlm As String()

        ''' <summary>What the Solicitar* calls read from the clock.</summary>
        Private m_lido As New Dictionary(Of String, String)
        Private m_registro As String = ""
        Private m_status As Integer

        ''' <summary>The firmware the clock reports when its memory names none.</summary>
        Protected MustOverride ReadOnly Property FirmwarePadrao As String

        Public Function DefinirPortaComunicacao(porta As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirModeloRede(modelo As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirParametrosComunicacao(cpf As String, ip As String, chave As String, desativarIcmp As Integer) As Integer
            If Not RelogioSimulado.CpfValido(cpf) Then Return 6
            Conectado = RelogioSimulado.Alcancavel(ip)
            Return 0
        End Function

        ''' <summary>Reads informacoes.txt: firmware=..., leitor=LC or NITGEN.</summary>
        Public Function SolicitarInformacoesRep() As Integer
            If Not Conectado Then Return 1
            m_lido = RelogioSimulado.LerValores("informacoes.txt")
            Return 0
        End Function

        Public Function LerVersaoFirmware() As String
            Dim versao As String = RelogioSimulado.Valor(m_lido, "firmware")
            Return If(versao = "", FirmwarePadrao, versao)
        End Function

        Public Function LerModeloBiometrico() As String
            Dim leitor As String = RelogioSimulado.Valor(m_lido, "leitor").ToUpper
            Return If(leitor = "", "NITGEN", leitor)
        End Function

        Public Function DefinirArquivoTLM(caminho As String) As Integer
            Return RelogioSimulado.LerArquivoTLM(caminho, m_tlm)
        End Function

        Public Function EnviarArquivoTLM() As Integer
            Return RelogioSimulado.EnviarTLM(Conectado, m_tlm)
        End Function

        Public Function SolicitarDadosEmpregador() As Integer
            If Not Conectado Then Return 1
            m_lido = RelogioSimulado.LerValores("empregador.txt")
            Return 0
        End Function

        Public Function LerRazaoSocial() As String
            Return RelogioSimulado.Valor(m_lido, "razao_social")
        End Function

        Public Function LerCNPJ() As String
            Return RelogioSimulado.Valor(m_lido, "cnpj")
        End Function

        Public Function LerCEI() As String
            Return RelogioSimulado.Valor(m_lido, "cei")
        End Function

        Public Function LerLocal() As String
            Return RelogioSimulado.Valor(m_lido, "local")
        End Function

        Public Function DefinirEmpregador(razaoSocial As String, cnpj As String, cei As String, tipoIdentificador As Integer) As Integer
            RelogioSimulado.DefinirEmpregador(m_empregador, razaoSocial, cnpj, cei, tipoIdentificador)
            Return 0
        End Function

        Public Function DefinirLocal(local As String) As Integer
            m_empregador("local") = local
            Return 0
        End Function

        Public Function EnviarEmpregador() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GuardarValores("empregador.txt", RelogioSimulado.EmpregadorMaiusculo(m_empregador))
            Return 0
        End Function

        Public Function DefinirSenhas(senhaComunicacao As String, senhaRelogio As String, senhaBiometria As String) As Integer
            m_configuracoes("senha_comunicacao") = senhaComunicacao
            m_configuracoes("senha_relogio") = senhaRelogio
            m_configuracoes("senha_biometria") = senhaBiometria
            Return 0
        End Function

        Public Function DefinirFormatoCartao(formatoBarras As String, digitos As Integer, formatoProximidade As String) As Integer
            m_configuracoes("formato_barras") = formatoBarras
            m_configuracoes("digitos") = digitos.ToString
            m_configuracoes("formato_proximidade") = formatoProximidade
            Return 0
        End Function

        Public Function DefinirHorarioVerao(diaIni As Integer, mesIni As Integer, anoIni As Integer, horaIni As Integer, minutoIni As Integer,
                                            diaFim As Integer, mesFim As Integer, anoFim As Integer, horaFim As Integer, minutoFim As Integer) As Integer
            m_configuracoes("horario_verao") = RelogioSimulado.HorarioVerao(diaIni, mesIni, anoIni, horaIni, minutoIni, diaFim, mesFim, anoFim, horaFim, minutoFim)
            Return 0
        End Function

        Public Function DefinirAjusteBiometricoLC(identificacao As Integer, timeOut As Integer, duplicarDedo As Boolean) As Integer
            m_configuracoes("ajuste_biometrico") = String.Format("LC identificacao={0} timeout={1} duplicar_dedo={2}", identificacao, timeOut, duplicarDedo)
            Return 0
        End Function

        ''' <summary>The Nitgen (Plus) and LFD (v5) adjustments take the same values.</summary>
        Protected Function AjusteBiometrico(leitor As String, capturaAdaptativa As Integer, filtroDigitalLatente As Integer, identificacao As Integer,
                                            verificacao As Integer, timeOut As Integer, lfd As Integer) As Integer
            m_configuracoes("ajuste_biometrico") = String.Format("{0} captura_adaptativa={1} filtro_digital_latente={2} identificacao={3} verificacao={4} timeout={5} lfd={6}",
                                                                 leitor, capturaAdaptativa, filtroDigitalLatente, identificacao, verificacao, timeOut, lfd)
            Return 0
        End Function

        ''' <summary>Stores every setting held, the biometric adjustment too.</summary>
        Public Function EnviarConfiguracoesGerais() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GuardarValores("configuracoes.txt", m_configuracoes)
            Return 0
        End Function

        Public Function EnviarAjusteBiometrico() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GuardarValores("configuracoes.txt", m_configuracoes.Where(Function(p) p.Key = "ajuste_biometrico").ToDictionary(Function(p) p.Key, Function(p) p.Value))
            Return 0
        End Function

        Public Function EnviarRelogio() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GravarDataHora()
            Return 0
        End Function

        ''' <summary>Stores the complete list held: it replaces the clock's employees.</summary>
        Protected Function EnviarListaCompleta() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.Gravar("empregados.txt", RelogioSimulado.LinhasEmpregados(m_empregados))
            Return 0
        End Function

        ''' <summary>A USB file of one kind (configuracoes, empregador or empregados) of what is held.</summary>
        Protected Function GerarArquivo(caminho As String, tipo As String) As Integer
            Select Case tipo
                Case "configuracoes"
                    Return RelogioSimulado.GerarArquivo(caminho, "configuracoes.txt", RelogioSimulado.Linhas(m_configuracoes))
                Case "empregador"
                    Return RelogioSimulado.GerarArquivo(caminho, "empregador.txt", RelogioSimulado.Linhas(RelogioSimulado.EmpregadorMaiusculo(m_empregador)))
                Case Else
                    Return RelogioSimulado.GerarArquivo(caminho, "empregados.txt", RelogioSimulado.LinhasEmpregados(m_empregados))
            End Select
        End Function

        ''' <summary>Looks up record nsr: status 2 with the record, 4 when there is none, 5 out of reach.</summary>
        Public Function SolicitarRegistroNsr(nsr As Integer) As Integer
            m_registro = ""
            If Not Conectado Then
                m_status = 5
                Return 0
            End If
            m_status = RelogioSimulado.RegistroAfd(nsr, m_registro)
            Return 0
        End Function

        Public Function LerStatusColeta() As Integer
            Return m_status
        End Function

        Public Function LerRegistroLinha() As String
            Return If(m_registro, "")
        End Function

        Public Sub FinalizarLeitura()
            m_status = 0
        End Sub

    End Class

End Namespace
