' Stand-in for the clock maker's SDK: the Inner Rep Plus and Inner Ponto 4 biometric calls, keyed by
' PIS (CPF on the Ponto 4), on the simulated clock (see RelogioSimulado.Bio.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlusSDK

        Public Function SolicitarListaBioEmpregados() As Integer
            Return ListaBio.Listar(Conectado)
        End Function

        Public Function IncluirPisEmpregadoListaBio(pis As String) As Integer
            Return ListaBio.Incluir(pis, "", "", Nothing)
        End Function

        Public Function IncluirEmpregadoListaBio(pis As String, template As String) As Integer
            Return ListaBio.Incluir(pis, template, Nothing, False)
        End Function

        Public Function IncluirEmpregadoListaBioDuasDigitais(pis As String, template1 As String, template2 As String) As Integer
            Return ListaBio.Incluir(pis, template1, template2, False)
        End Function

        Public Function IncluirEmpregadoListaBioLC(pis As String, template As String) As Integer
            Return ListaBio.Incluir(pis, template, Nothing, True)
        End Function

        Public Function IncluirEmpregadoListaBioLCDuasDigitais(pis As String, template1 As String, template2 As String) As Integer
            Return ListaBio.Incluir(pis, template1, template2, True)
        End Function

        Public Function EnviarListaBioEmpregados() As Integer
            Return ListaBio.Enviar(Conectado)
        End Function

        Public Function LerPis() As String
            Return ListaBio.Atual.Chave
        End Function

    End Class

End Namespace
