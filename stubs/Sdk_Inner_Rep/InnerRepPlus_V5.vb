' Stand-in for the clock maker's SDK: the Inner Rep Plus v5 class, on the simulated clock (see
' RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlus_V5
        Inherits InnerRepPlusBase

        Protected Overrides ReadOnly Property FirmwarePadrao As String
            Get
                Return "5.0.0"
            End Get
        End Property

        Public Function DefinirAjusteBiometricoLFD(capturaAdaptativa As Integer, filtroDigitalLatente As Integer, identificacao As Integer,
                                                   verificacao As Integer, timeOut As Integer, lfd As Integer) As Integer
            Return AjusteBiometrico("LFD", capturaAdaptativa, filtroDigitalLatente, identificacao, verificacao, timeOut, lfd)
        End Function

        Public Function EnviarFusoHorario(fuso As Integer) As Integer
            If Not Conectado Then Return 1
            RelogioSimulado.GuardarValores("configuracoes.txt", New Dictionary(Of String, String) From {{"fuso_horario", fuso.ToString}})
            Return 0
        End Function

        Public Sub InicializarListaFuncionarios()
            m_empregados.Clear()
        End Sub

        ''' <summary>The three cards are the same one in the program's calls: the bar code one is kept.</summary>
        Public Function IncluirFuncionariosLista(nome As String, cpf As String, cartaoBarras As String, cartaoProximidade As String, cartaoTeclado As String,
                                                 nomeExibicao As String, senha As String, usaBiometria As Boolean) As Integer
            Return RelogioSimulado.IncluirEmpregado(m_empregados, nome, cpf, cartaoBarras, nomeExibicao, senha, usaBiometria)
        End Function

        Public Function EnviarListaCompletaFuncionarios() As Integer
            Return EnviarListaCompleta()
        End Function

        ''' <summary>Type 38 settings, 40 employer, 42 employees.</summary>
        Public Function GerarArquivoRB2(identificacao As String, caminho As String, tipo As Integer) As Integer
            Return GerarArquivo(caminho, If(tipo = 38, "configuracoes", If(tipo = 40, "empregador", "empregados")))
        End Function

    End Class

End Namespace
