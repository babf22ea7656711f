' Stand-in for the clock maker's SDK: the biometric list that the Plus, Ponto 4 and v5 classes
' share, on the simulated clock (see RelogioSimulado.Bio.vb).
Namespace Sdk_Inner_Rep

    Partial Public MustInherit Class InnerRepPlusBase

        ''' <summary>The templates of the Plus, Ponto 4 and v5 are keyed by the employee's document.</summary>
        Friend ReadOnly ListaBio As New ListaBiometrica(0)

        Public Sub InicializarListaBio()
            ListaBio.Limpar()
        End Sub

        Public Function SolicitarTemplatesListaBio() As Integer
            Return ListaBio.Receber(Conectado)
        End Function

        Public Function EnviarListaBioExclusao() As Integer
            Return ListaBio.Excluir(Conectado)
        End Function

        Public Function LerQtdeListaBio() As Integer
            Return ListaBio.Quantidade
        End Function

        Public Function LerPosicaoListaBio(posicao As Integer) As Integer
            Return ListaBio.DefinirPosicao(posicao)
        End Function

        Public Function LerResultadoBiometria() As Integer
            Return ListaBio.Atual.Resultado
        End Function

        Public Function LerTemplate() As String
            Return ListaBio.Atual.Template1
        End Function

        Public Function LerTemplate2() As String
            Return ListaBio.Atual.Template2
        End Function

    End Class

End Namespace
