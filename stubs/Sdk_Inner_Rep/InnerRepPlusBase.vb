' Stand-in for the clock maker's SDK: what the Inner Rep Plus (and Inner Ponto 4) and the Inner Rep
' Plus v5 classes share, on the simulated clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public MustInherit Class InnerRepPlusBase

        ''' <summary>Set by DefinirParametrosComunicacao: the address given is this simulated clock's.</summary>
        Protected Friend Conectado As Boolean

        Public Function DefinirPortaComunicacao(porta As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirModeloRede(modelo As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirParametrosComunicacao(cpf As String, ip As String, chave As String, desativarIcmp As Integer) As Integer
            Return 0
        End Function

        Public Function SolicitarInformacoesRep() As Integer
            Return 0
        End Function

        Public Function LerVersaoFirmware() As String
            Return ""
        End Function

        Public Function LerModeloBiometrico() As String
            Return ""
        End Function

        Public Function DefinirArquivoTLM(caminho As String) As Integer
            Return 0
        End Function

        Public Function EnviarArquivoTLM() As Integer
            Return 0
        End Function

        Public Function SolicitarDadosEmpregador() As Integer
            Return 0
        End Function

        Public Function LerRazaoSocial() As String
            Return ""
        End Function

        Public Function LerCNPJ() As String
            Return ""
        End Function

        Public Function LerCEI() As String
            Return ""
        End Function

        Public Function LerLocal() As String
            Return ""
        End Function

        Public Function DefinirEmpregador(razaoSocial As String, cnpj As String, cei As String, tipoIdentificador As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirLocal(local As String) As Integer
            Return 0
        End Function

        Public Function EnviarEmpregador() As Integer
            Return 0
        End Function

        Public Function DefinirSenhas(senhaComunicacao As String, senhaRelogio As String, senhaBiometria As String) As Integer
            Return 0
        End Function

        Public Function DefinirFormatoCartao(formatoBarras As String, digitos As Integer, formatoProximidade As String) As Integer
            Return 0
        End Function

        Public Function DefinirHorarioVerao(diaIni As Integer, mesIni As Integer, anoIni As Integer, horaIni As Integer, minutoIni As Integer,
                                            diaFim As Integer, mesFim As Integer, anoFim As Integer, horaFim As Integer, minutoFim As Integer) As Integer
            Return 0
        End Function

        Public Function DefinirAjusteBiometricoLC(identificacao As Integer, timeOut As Integer, duplicarDedo As Boolean) As Integer
            Return 0
        End Function

        Public Function EnviarConfiguracoesGerais() As Integer
            Return 0
        End Function

        Public Function EnviarAjusteBiometrico() As Integer
            Return 0
        End Function

        Public Function EnviarRelogio() As Integer
            Return 0
        End Function

        Public Function SolicitarRegistroNsr(nsr As Integer) As Integer
            Return 0
        End Function

        Public Function LerStatusColeta() As Integer
            Return 4
        End Function

        Public Function LerRegistroLinha() As String
            Return ""
        End Function

        Public Sub FinalizarLeitura()
        End Sub

    End Class

End Namespace
