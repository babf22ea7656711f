' Stand-in for the clock maker's SDK: the Inner Rep Plus and Inner Ponto 4 class, on the simulated
' clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlusSDK
        Inherits InnerRepPlusBase

        Public Function DefinirAjusteBiometricoNitgen(capturaAdaptativa As Integer, filtroDigitalLatente As Integer, identificacao As Integer,
                                                      verificacao As Integer, timeOut As Integer, lfd As Integer) As Integer
            Return 0
        End Function

        Public Sub InicializarListaEmpregados()
        End Sub

        Public Function IncluirEmpregadosLista(nome As String, pis As String, cartaoBarras As String, cartaoProximidade As String, cartaoTeclado As String,
                                               nomeExibicao As String, senha As String, usaBiometria As Boolean) As Integer
            Return 0
        End Function

        Public Function EnviarListaCompletaEmpregados() As Integer
            Return 0
        End Function

        Public Function GerarArquivoRB1(identificacao As String, caminho As String, tipo As Integer) As Integer
            Return 0
        End Function

    End Class

End Namespace
