' Stand-in for the clock maker's SDK: the Inner Rep biometric calls, keyed by the identifier, on the
' simulated clock (see RelogioSimulado.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepSdk

        Public Function DefineModeloBio(modelo As Integer) As Integer
            Return 0
        End Function

        Public Sub LimpaListaBio()
        End Sub

        Public Function IncluiUsuarioListaBio(id As String, template1 As String, template2 As String) As Integer
            Return 0
        End Function

        Public Function IncluiIdUsuarioNaListaBio(id As String) As Integer
            Return 0
        End Function

        Public Function GerenciamentoBio(operacao As Integer) As Integer
            Return 0
        End Function

        Public Function LeituraTamanhoListaBio() As Integer
            Return 0
        End Function

        Public Function DefinePosicaoLeituraListaBio(posicao As Integer) As Integer
            Return 0
        End Function

        Public Function LeIdBiometria() As String
            Return ""
        End Function

        Public Function LeResultadoId() As Integer
            Return 0
        End Function

        Public Function LeTemplate1() As String
            Return ""
        End Function

        Public Function LeTemplate2() As String
            Return ""
        End Function

    End Class

End Namespace
