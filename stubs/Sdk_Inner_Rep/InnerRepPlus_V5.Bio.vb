' Stand-in for the clock maker's SDK: the Inner Rep Plus v5 biometric calls, keyed by CPF, on the
' simulated clock (see RelogioSimulado.Bio.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepPlus_V5

        Public Function SolicitarListaBioFuncionarios() As Integer
            Return ListaBio.Listar(Conectado)
        End Function

        Public Function IncluirCpfFuncionarioListaBio(cpf As String) As Integer
            Return ListaBio.Incluir(cpf, "", "", Nothing)
        End Function

        Public Function IncluirFuncionarioListaBio(cpf As String, template As String) As Integer
            Return ListaBio.Incluir(cpf, template, Nothing, False)
        End Function

        Public Function IncluirFuncionarioListaBioDuasDigitais(cpf As String, template1 As String, template2 As String) As Integer
            Return ListaBio.Incluir(cpf, template1, template2, False)
        End Function

        Public Function IncluirFuncionarioListaBioLC(cpf As String, template As String) As Integer
            Return ListaBio.Incluir(cpf, template, Nothing, True)
        End Function

        Public Function IncluirFuncionarioListaBioLCDuasDigitais(cpf As String, template1 As String, template2 As String) As Integer
            Return ListaBio.Incluir(cpf, template1, template2, True)
        End Function

        Public Function EnviarListaBioFuncionarios() As Integer
            Return ListaBio.Enviar(Conectado)
        End Function

        Public Function LerCPF() As String
            Return ListaBio.Atual.Chave
        End Function

    End Class

End Namespace
