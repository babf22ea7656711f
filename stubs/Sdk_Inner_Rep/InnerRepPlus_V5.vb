' Stand-in for the clock maker's SDK: the Inner Rep Plus v5 class, on the simulated clock (see
' RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlus_V5
        Inherits InnerRepPlusBase

        Public Function DefinirAjusteBiometricoLFD(capturaAdaptativa As Integer, filtroDigitalLatente As Integer, identificacao As Integer,
                                                   verificacao As Integer, timeOut As Integer, lfd As Integer) As Integer
            Return 0
        End Function

        Public Function EnviarFusoHorario(fuso As Integer) As Integer
            Return 0
        End Function

        Public Sub InicializarListaFuncionarios()
        End Sub

        Public Function IncluirFuncionariosLista(nome As String, cpf As String, cartaoBarras As String, cartaoProximidade As String, cartaoTeclado As String,
                                                 nomeExibicao As String, senha As String, usaBiometria As Boolean) As Integer
            Return 0
        End Function

        Public Function EnviarListaCompletaFuncionarios() As Integer
            Return 0
        End Function

        Public Function GerarArquivoRB2(identificacao As String, caminho As String, tipo As Integer) As Integer
            Return 0
        End Function

    End Class

End Namespace
