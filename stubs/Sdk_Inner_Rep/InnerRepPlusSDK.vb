' Stand-in for the clock maker's SDK: the Inner Rep Plus and Inner Ponto 4 class, on the simulated
' clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlusSDK
        Inherits InnerRepPlusBase

        Protected Overrides ReadOnly Property FirmwarePadrao As String
            Get
                Return "4.0.0"
            End Get
        End Property

        Public Function DefinirAjusteBiometricoNitgen(capturaAdaptativa As Integer, filtroDigitalLatente As Integer, identificacao As Integer,
                                                      verificacao As Integer, timeOut As Integer, lfd As Integer) As Integer
            Return AjusteBiometrico("NITGEN", capturaAdaptativa, filtroDigitalLatente, identificacao, verificacao, timeOut, lfd)
        End Function

        Public Sub InicializarListaEmpregados()
            m_empregados.Clear()
        End Sub

        ''' <summary>The three cards are the same one in the program's calls: the bar code one is kept.</summary>
        Public Function IncluirEmpregadosLista(nome As String, pis As String, cartaoBarras As String, cartaoProximidade As String, cartaoTeclado As String,
                                               nomeExibicao As String, senha As String, usaBiometria As Boolean) As Integer
            Return RelogioSimulado.IncluirEmpregado(m_empregados, nome, pis, cartaoBarras, nomeExibicao, senha, usaBiometria)
        End Function

        Public Function EnviarListaCompletaEmpregados() As Integer
            Return EnviarListaCompleta()
        End Function

        ''' <summary>Type 15 settings, 1 employer, 2 employees.</summary>
        Public Function GerarArquivoRB1(identificacao As String, caminho As String, tipo As Integer) As Integer
            Return GerarArquivo(caminho, If(tipo = 15, "configuracoes", If(tipo = 1, "empregador", "empregados")))
        End Function

    End Class

End Namespace
