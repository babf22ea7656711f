' Turns the negative status codes of a fingerprint device library into Portuguese messages carried
' by an exception, or wraps a given message text. Codes -1 to -21 and -30 have their own text; any
' other value gives the generic unknown-error message.
Option Strict Off
Option Explicit On
Public Class HamsterException
    Inherits System.Exception

    ''' <summary>
    ''' The code is mapped to text before the base constructor runs, so Message always holds
    ''' readable text and the number itself is not kept.
    ''' </summary>
    Public Sub New(ByVal erro As Int32)
        MyBase.New(MensagemErro(erro))
    End Sub

    Public Sub New(ByVal mensagem As String)
        MyBase.New(mensagem)
    End Sub

    ''' <summary>
    ''' Codes -14 and -15 share one message, as do -12 and -17. Zero, positive values and unlisted
    ''' negatives such as -25 all fall to "Erro desconhecido", the same text as -30.
    ''' </summary>
    Private Shared Function MensagemErro(ByVal erro As Int32) As String
        Select Case erro
            Case -1
                Return "Erro de memória"
            Case -2
                Return "Número identificador da template inválido"
            Case -3
                Return "Os dados da digital são inválidos"
            Case -4
                Return "Digital duplicada ou banco de dados cheio"
            Case -5
                Return "Espaço em disco insuficiente"
            Case -6
                Return "Não foi possível obter a imagem do dispositivo USB"
            Case -7
                Return "Parâmetro inválido"
            Case -8
                Return "Falha ao iniciar captura"
            Case -9
                Return "Erro inesperado nessa versão do protocolo"
            Case -10
                Return "Tempo de leitura excedido"
            Case -11
                Return "Baixa qualidade na leitura da digital"
            Case -12
                Return "Falha ao combinar digitais"
            Case -13
                Return "Falha ao criar pasta de armazenamento de digitais"
            Case -14
                Return "Digital já existe no banco de digitais"
            Case -15
                Return "Digital já existe no banco de digitais"
            Case -16
                Return "Número da digital inválido"
            Case -17
                Return "Falha ao combinar digitais"
            Case -18
                Return "Digital não existe"
            Case -19
                Return "Erro ao aplicar configuração"
            Case -20
                Return "Digital duplicada"
            Case -21
                Return "Processo cancelado"
            Case -30
                Return "Erro desconhecido"
            Case Else
                Return "Erro desconhecido"
        End Select
    End Function
End Class
