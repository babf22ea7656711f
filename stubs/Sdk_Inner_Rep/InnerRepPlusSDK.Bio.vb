' Stand-in for the clock maker's SDK: the Inner Rep Plus and Inner Ponto 4 biometric calls, keyed by
' PIS (CPF on the Ponto 4), on the simulated clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlusSDK

        Public Function SolicitarListaBioEmpregados() As Integer
            Return 0
        End Function

        Public Function IncluirPisEmpregadoListaBio(pis As String) As Integer
            Return 0
        End Function

        Public Function IncluirEmpregadoListaBio(pis As String, template As String) As Integer
            Return 0
        End Function

        Public Function IncluirEmpregadoListaBioDuasDigitais(pis As String, template1 As String, template2 As String) As Integer
            Return 0
        End Function

        Public Function IncluirEmpregadoListaBioLC(pis As String, template As String) As Integer
            Return 0
        End Function

        Public Function IncluirEmpregadoListaBioLCDuasDigitais(pis As String, template1 As String, template2 As String) As Integer
            Return 0
        End Function

        Public Function EnviarListaBioEmpregados() As Integer
            Return 0
        End Function

        Public Function LerPis() As String
            Return ""
        End Function

    End Class

End Namespace
