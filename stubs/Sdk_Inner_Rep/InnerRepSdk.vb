' Stand-in for the clock maker's SDK: the Inner Rep class, on the simulated clock (see
' RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepSdk

        ''' <summary>Set by DefineParametrosComunicacao: the address given is this simulated clock's.</summary>
        Friend Conectado As Boolean

        ''' <summary>What the Configura*/Inclui* calls hold until EnviaConfiguracoes stores it.</summary>
        Private m_empregador As New Dictionary(Of String, String)
        Private m_configuracoes As New Dictionary(Of String, String)
        Private m_empregados As New List(Of String())
        Private m_tlm As String()

        Private m_registro As String = ""
        Private m_status As Integer

        Public Function DefinePortaComunicacao(porta As Integer) As Integer
            Return 0
        End Function

        Public Function DefineModeloRede(modelo As Integer) As Integer
            Return 0
        End Function

        Public Function DefineParametrosComunicacao(ip As String, chave As String, Optional desativarIcmp As Integer = 0) As Integer
            Conectado = RelogioSimulado.Alcancavel(ip)
            Return 0
        End Function

        Public Function DefinirArquivoTLM(caminho As String) As Integer
            Return RelogioSimulado.LerArquivoTLM(caminho, m_tlm)
        End Function

        Public Function EnviarArquivoTLM() As Integer
            Return RelogioSimulado.EnviarTLM(Conectado, m_tlm)
        End Function

        Public Function ConfiguraEmpregador(razaoSocial As String, cnpj As String, cei As String, tipoIdentificador As Integer) As Integer
            RelogioSimulado.DefinirEmpregador(m_empregador, razaoSocial, cnpj, cei, tipoIdentificador)
            Return 0
        End Function

        Public Sub LimpaListaEmpregados()
            m_empregados.Clear()
        End Sub

        ''' <summary>The keyboard flag is not stored.</summary>
        Public Function IncluiEmpregadoLista(nome As String, pis As String, cartao As String, nomeExibicao As String, usaTeclado As Boolean,
                                             senha As String, usaBiometria As Boolean) As Integer
            Return RelogioSimulado.IncluirEmpregado(m_empregados, nome, pis, cartao, nomeExibicao, senha, usaBiometria)
        End Function

        Public Function ConfiguraInnerRep(local As String, senhaComunicacao As String, senhaRelogio As String, senhaBiometria As String, formatoCartao As String) As Integer
            m_empregador("local") = local
            m_configuracoes("senha_comunicacao") = senhaComunicacao
            m_configuracoes("senha_relogio") = senhaRelogio
            m_configuracoes("senha_biometria") = senhaBiometria
            m_configuracoes("formato_cartao") = formatoCartao
            Return 0
        End Function

        Public Function ConfiguraHorarioVerao(diaIni As Integer, mesIni As Integer, anoIni As Integer, horaIni As Integer, minutoIni As Integer,
                                              diaFim As Integer, mesFim As Integer, anoFim As Integer, horaFim As Integer, minutoFim As Integer) As Integer
            m_configuracoes("horario_verao") = RelogioSimulado.HorarioVerao(diaIni, mesIni, anoIni, horaIni, minutoIni, diaFim, mesFim, anoFim, horaFim, minutoFim)
            Return 0
        End Function

        ''' <summary>Stores the employer, the complete list of employees (replacing the clock's) and the settings.</summary>
        Public Function EnviaConfiguracoes() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GuardarValores("empregador.txt", RelogioSimulado.EmpregadorMaiusculo(m_empregador))
            RelogioSimulado.Gravar("empregados.txt", RelogioSimulado.LinhasEmpregados(m_empregados))
            RelogioSimulado.GuardarValores("configuracoes.txt", m_configuracoes)
            Return 0
        End Function

        Public Function EnviaRelogio() As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GravarDataHora()
            Return 0
        End Function

        ''' <summary>Looks up record nsr; refused (1) out of reach. Status 2 with the record, 4 when there is none.</summary>
        Public Function SolicitaRegistroDoNsr(nsr As Integer) As Integer
            If Not Conectado Then Return 1
            m_status = RelogioSimulado.RegistroAfd(nsr, m_registro)
            Return 0
        End Function

        Public Function RecebeStatusLeitura() As Integer
            Return m_status
        End Function

        Public Function LeLinhaDoRegistro() As String
            Return If(m_registro, "")
        End Function

        Public Sub FinalizaLeitura()
            m_status = 0
        End Sub

    End Class

End Namespace
