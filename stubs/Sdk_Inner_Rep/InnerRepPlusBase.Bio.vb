' Stand-in for the clock maker's SDK: the biometric list that the Plus, Ponto 4 and v5 classes
' share, on the simulated clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public MustInherit Class InnerRepPlusBase

        Public Sub InicializarListaBio()
        End Sub

        Public Function SolicitarTemplatesListaBio() As Integer
            Return 0
        End Function

        Public Function EnviarListaBioExclusao() As Integer
            Return 0
        End Function

        Public Function LerQtdeListaBio() As Integer
            Return 0
        End Function

        Public Function LerPosicaoListaBio(posicao As Integer) As Integer
            Return 0
        End Function

        Public Function LerResultadoBiometria() As Integer
            Return 0
        End Function

        Public Function LerTemplate() As String
            Return ""
        End Function

        Public Function LerTemplate2() As String
            Return ""
        End Function

    End Class

End Namespace
