' Stand-in for the clock maker's SDK: the Inner Rep class, on the simulated clock (see
' RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepSdk

        ''' <summary>Set by DefineParametrosComunicacao: the address given is this simulated clock's.</summary>
        Friend Conectado As Boolean

        Public Function DefinePortaComunicacao(porta As Integer) As Integer
            Return 0
        End Function

        Public Function DefineModeloRede(modelo As Integer) As Integer
            Return 0
        End Function

        Public Function DefineParametrosComunicacao(ip As String, chave As String, Optional desativarIcmp As Integer = 0) As Integer
            Return 0
        End Function

        Public Function DefinirArquivoTLM(caminho As String) As Integer
            Return 0
        End Function

        Public Function EnviarArquivoTLM() As Integer
            Return 0
        End Function

        Public Function ConfiguraEmpregador(razaoSocial As String, cnpj As String, cei As String, tipoIdentificador As Integer) As Integer
            Return 0
        End Function

        Public Sub LimpaListaEmpregados()
        End Sub

        Public Function IncluiEmpregadoLista(nome As String, pis As String, cartao As String, nomeExibicao As String, usaTeclado As Boolean,
                                             senha As String, usaBiometria As Boolean) As Integer
            Return 0
        End Function

        Public Function ConfiguraInnerRep(local As String, senhaComunicacao As String, senhaRelogio As String, senhaBiometria As String, formatoCartao As String) As Integer
            Return 0
        End Function

        Public Function ConfiguraHorarioVerao(diaIni As Integer, mesIni As Integer, anoIni As Integer, horaIni As Integer, minutoIni As Integer,
                                              diaFim As Integer, mesFim As Integer, anoFim As Integer, horaFim As Integer, minutoFim As Integer) As Integer
            Return 0
        End Function

        Public Function EnviaConfiguracoes() As Integer
            Return 0
        End Function

        Public Function EnviaRelogio() As Integer
            Return 0
        End Function

        Public Function SolicitaRegistroDoNsr(nsr As Integer) As Integer
            Return 0
        End Function

        Public Function RecebeStatusLeitura() As Integer
            Return 4
        End Function

        Public Function LeLinhaDoRegistro() As String
            Return ""
        End Function

        Public Sub FinalizaLeitura()
        End Sub

    End Class

End Namespace
