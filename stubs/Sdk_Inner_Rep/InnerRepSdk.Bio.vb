' Stand-in for the clock maker's SDK: the Inner Rep biometric calls, keyed by the identifier, on the
' simulated clock (see RelogioSimulado.Bio.vb).
Namespace Sdk_Inner_Rep

    Partial Public Class InnerRepSdk

        ''' <summary>The templates of the Inner Rep are keyed by the employee's identifier (card).</summary>
        Friend ReadOnly ListaBio As New ListaBiometrica(2)

        Public Function DefineModeloBio(modelo As Integer) As Integer
            Return 0
        End Function

        Public Sub LimpaListaBio()
            ListaBio.Limpar()
        End Sub

        Public Function IncluiUsuarioListaBio(id As String, template1 As String, template2 As String) As Integer
            Return ListaBio.Incluir(id, template1, template2, Nothing)
        End Function

        Public Function IncluiIdUsuarioNaListaBio(id As String) As Integer
            Return ListaBio.Incluir(id, "", "", Nothing)
        End Function

        ''' <summary>(1) sends the list, (2) receives its keys' templates, (3) deletes them, (4) lists
        ''' every key with templates.</summary>
        Public Function GerenciamentoBio(operacao As Integer) As Integer
            Select Case operacao
                Case 1
                    Return ListaBio.Enviar(Conectado)
                Case 2
                    Return ListaBio.Receber(Conectado)
                Case 3
                    Return ListaBio.Excluir(Conectado)
                Case 4
                    Return ListaBio.Listar(Conectado)
                Case Else
                    Return 1
            End Select
        End Function

        Public Function LeituraTamanhoListaBio() As Integer
            Return ListaBio.Quantidade
        End Function

        Public Function DefinePosicaoLeituraListaBio(posicao As Integer) As Integer
            Return ListaBio.DefinirPosicao(posicao)
        End Function

        Public Function LeIdBiometria() As String
            Return ListaBio.Atual.Chave
        End Function

        Public Function LeResultadoId() As Integer
            Return ListaBio.Atual.Resultado
        End Function

        Public Function LeTemplate1() As String
            Return ListaBio.Atual.Template1
        End Function

        Public Function LeTemplate2() As String
            Return ListaBio.Atual.Template2
        End Function

    End Class

End Namespace
