' Stand-in for the clock maker's SDK: the biometric list that every class of the SDK fills, sends
' and reads back, on the simulated clock (see RelogioSimulado.vb). The clock keeps its templates in
' the memory file biometrias.txt, one employee a line: key;template1;template2 (templates are hex
' text). The key is the employee's in empregados.txt: the 11-digit document (PIS or CPF) as held,
' or the identifier's number (Inner Rep); keys given to the clock are compared as numbers. A send
' or delete takes the clock MS_POR_DIGITAL per entry, and its polls answer 2 until then.
Namespace Sdk_Inner_Rep

    ''' <summary>
    ''' The list of one SDK object: filled by the Include calls, replaced by the clock's answer to a
    ''' send, delete, list or receive, and read one position at a time.
    ''' </summary>
    Friend Class ListaBiometrica

        Class Item
            Public Chave As String
            Public Template1 As String
            Public Template2 As String
            ''' <summary>The template format sent: LC, Nitgen (False), or Nothing when the call has
            ''' no choice of format (Inner Rep).</summary>
            Public LC As Boolean?
            Public Resultado As Integer
        End Class

        ''' <summary>The time the clock takes per entry of a send or delete, as a device does.</summary>
        Const MS_POR_DIGITAL As Integer = 100
        Const ARQUIVO As String = "biometrias.txt"

        ''' <summary>One memory for every SDK object: the jobs write it one at a time.</summary>
        Private Shared ReadOnly Trava As New Object

        Private ReadOnly m_campoChave As Integer
        Private m_itens As New List(Of Item)
        Private m_posicao As Integer = -1
        Private m_ocupadoAte As Date?

        ''' <param name="campoChave">The field of empregados.txt that keys the templates: 0 the
        ''' document (PIS or CPF), 2 the identifier (card).</param>
        Sub New(campoChave As Integer)
            m_campoChave = campoChave
        End Sub

        Sub Limpar()
            m_itens = New List(Of Item)
            m_posicao = -1
            m_ocupadoAte = Nothing
        End Sub

        ''' <summary>Adds one entry; one template alone is kept for both fingers.</summary>
        Function Incluir(chave As String, template1 As String, template2 As String, lc As Boolean?) As Integer
            m_itens.Add(New Item With {.Chave = chave, .Template1 = template1, .Template2 = If(template2, template1), .LC = lc})
            Return 0
        End Function

        ''' <summary>
        ''' One poll of a send: 2 while the clock still works, then 0 with a result per entry: 1
        ''' stored, 3 a template in the format the clock's reader (leitor= in informacoes.txt) cannot
        ''' use, 4 the key already holds templates, 5 the key is no employee of the clock. 1 when the
        ''' clock is out of reach.
        ''' </summary>
        Function Enviar(conectado As Boolean) As Integer
            Return Processar(conectado,
                Sub(guardadas)
                    Dim leitorLC As Boolean = RelogioSimulado.Valor(RelogioSimulado.LerValores("informacoes.txt"), "leitor").ToUpper = "LC"
                    For Each item In m_itens
                        Dim chave As String = ChaveDoEmpregado(item.Chave)
                        If chave Is Nothing Then
                            item.Resultado = 5
                        ElseIf item.LC.HasValue AndAlso item.LC.Value <> leitorLC Then
                            item.Resultado = 3
                        ElseIf guardadas.Any(Function(g) Numero(g.Chave) = Numero(chave)) Then
                            item.Resultado = 4
                        Else
                            guardadas.Add(New Item With {.Chave = chave, .Template1 = item.Template1, .Template2 = item.Template2})
                            item.Resultado = 1
                        End If
                    Next
                End Sub)
        End Function

        ''' <summary>One poll of a delete, as Enviar: every key listed holds no templates after it
        ''' (result 1).</summary>
        Function Excluir(conectado As Boolean) As Integer
            Return Processar(conectado,
                Sub(guardadas)
                    For Each item In m_itens
                        guardadas.RemoveAll(Function(g) Numero(g.Chave) = Numero(item.Chave))
                        item.Resultado = 1
                    Next
                End Sub)
        End Function

        ''' <summary>Every key that holds templates on the clock.</summary>
        Function Listar(conectado As Boolean) As Integer
            If Not conectado Then Return 1
            m_itens = LerGuardadas()
            m_posicao = -1
            Return 0
        End Function

        ''' <summary>The two templates of the listed keys that hold templates on the clock.</summary>
        Function Receber(conectado As Boolean) As Integer
            If Not conectado Then Return 1
            Dim pedidas = m_itens.Select(Function(i) Numero(i.Chave)).ToList()
            m_itens = LerGuardadas().Where(Function(g) pedidas.Contains(Numero(g.Chave))).ToList()
            m_posicao = -1
            Return 0
        End Function

        ReadOnly Property Quantidade As Integer
            Get
                Return m_itens.Count
            End Get
        End Property

        ''' <summary>0, or 1 for a position outside the list.</summary>
        Function DefinirPosicao(posicao As Integer) As Integer
            If posicao < 0 OrElse posicao >= m_itens.Count Then Return 1
            m_posicao = posicao
            Return 0
        End Function

        ''' <summary>The entry at the position read, an empty one before any.</summary>
        ReadOnly Property Atual As Item
            Get
                If m_posicao < 0 OrElse m_posicao >= m_itens.Count Then Return New Item With {.Chave = "", .Template1 = "", .Template2 = ""}
                Return m_itens(m_posicao)
            End Get
        End Property

        Private Function Processar(conectado As Boolean, trabalho As Action(Of List(Of Item))) As Integer
            If Not conectado Then Return 1
            If m_ocupadoAte Is Nothing Then m_ocupadoAte = Date.UtcNow.AddMilliseconds(MS_POR_DIGITAL * m_itens.Count)
            If Date.UtcNow < m_ocupadoAte.Value Then Return 2
            m_ocupadoAte = Nothing
            SyncLock Trava
                Dim guardadas = LerGuardadas()
                trabalho(guardadas)
                RelogioSimulado.Gravar(ARQUIVO, guardadas.Select(Function(g) g.Chave & ";" & g.Template1 & ";" & g.Template2))
            End SyncLock
            m_posicao = -1
            Return 0
        End Function

        Private Function LerGuardadas() As List(Of Item)
            Return RelogioSimulado.Ler(ARQUIVO).Where(Function(l) l.Contains(";")).Select(
                Function(l)
                    Dim campos = l.Split(";"c)
                    Return New Item With {.Chave = campos(0), .Template1 = campos(1), .Template2 = campos(2), .Resultado = 1}
                End Function).ToList()
        End Function

        ''' <summary>The key of the clock's employee with this key, compared as a number (masks and
        ''' leading zeros aside): the 11-digit document as held, or the identifier's number;
        ''' Nothing when the clock holds no such employee.</summary>
        Private Function ChaveDoEmpregado(chave As String) As String
            Dim procurado As String = Numero(chave)
            If procurado = "" Then Return Nothing
            For Each linha In RelogioSimulado.Ler("empregados.txt")
                Dim campos = linha.Split(";"c)
                If campos.Length > m_campoChave AndAlso Numero(campos(m_campoChave)) = procurado Then Return If(m_campoChave = 0, campos(0), procurado)
            Next
            Return Nothing
        End Function

        Private Shared Function Numero(chave As String) As String
            Return New String((If(chave, "")).Where(Function(c) Char.IsDigit(c)).ToArray()).TrimStart("0"c)
        End Function

    End Class

End Namespace
