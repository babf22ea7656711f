' Stand-in for the maker's data-access library Secullum.DBA: its connection, handing on to an
' SQLite database file through Mono.Data.Sqlite.
Namespace Secullum.DBA

    ''' <summary>
    ''' A connection to one SQLite file. Each call opens and closes its own connection, since the
    ''' callers never close one. Inicia_Delete/Inicia_Insert start a statement, Insere_Where and
    ''' Insere_Campo add to it with parameters, and Atualiza runs it.
    ''' </summary>
    Public Class ConexaoSQLite
        Implements IDBConnection

        Private ReadOnly m_arquivo As String
        Private m_inserir As Boolean
        Private m_tabela As String
        Private ReadOnly m_condicoes As New List(Of String)
        Private ReadOnly m_campos As New List(Of String)
        Private ReadOnly m_valores As New List(Of Object)

        ''' <summary>arquivo must exist: a missing file is an error, not a new empty database.</summary>
        Public Sub New(arquivo As String)
            m_arquivo = arquivo
        End Sub

        Private Function Abrir() As SqliteConnection
            Dim conexao As New SqliteConnection("Data Source=" & m_arquivo & ";FailIfMissing=True")
            conexao.Open()
            Return conexao
        End Function

        ''' <summary>
        ''' Runs sql as it is and returns at most registros rows; 0 returns every row.
        ''' </summary>
        Public Function RetornaTabela(sql As String, registros As Integer) As DataTable Implements IDBConnection.RetornaTabela
            Dim tabela As New DataTable()
            Using conexao = Abrir(), adaptador As New SqliteDataAdapter(sql, conexao)
                adaptador.Fill(0, registros, tabela)
            End Using
            Return tabela
        End Function

        Public Sub Inicia_Delete(tabela As String) Implements IDBConnection.Inicia_Delete
            Iniciar(tabela, False)
        End Sub

        Public Sub Inicia_Insert(tabela As String) Implements IDBConnection.Inicia_Insert
            Iniciar(tabela, True)
        End Sub

        Private Sub Iniciar(tabela As String, inserir As Boolean)
            m_tabela = tabela
            m_inserir = inserir
            m_condicoes.Clear()
            m_campos.Clear()
            m_valores.Clear()
        End Sub

        ''' <summary>Adds "campo operador valor" to the WHERE clause, joined with AND.</summary>
        Public Sub Insere_Where(campo As String, valor As Object, tipo As TiposCampos, operador As String) Implements IDBConnection.Insere_Where
            m_condicoes.Add(campo & " " & operador & " @p" & m_valores.Count)
            m_valores.Add(Converter(valor, tipo))
        End Sub

        Public Sub Insere_Campo(campo As String, valor As Object, tipo As TiposCampos) Implements IDBConnection.Insere_Campo
            m_campos.Add(campo)
            m_valores.Add(Converter(valor, tipo))
        End Sub

        Private Shared Function Converter(valor As Object, tipo As TiposCampos) As Object
            Select Case tipo
                Case TiposCampos.Inteiro
                    Return CLng(valor)
                Case TiposCampos.Text
                    Return CStr(valor)
                Case Else
                    Return CType(valor, Byte())
            End Select
        End Function

        ''' <summary>Runs the statement begun by Inicia_Delete or Inicia_Insert; returns the rows affected.</summary>
        Public Function Atualiza() As Integer Implements IDBConnection.Atualiza
            Dim sql As String
            If m_inserir Then
                Dim nomes As New List(Of String)
                For i As Integer = 0 To m_campos.Count - 1
                    nomes.Add("@p" & i)
                Next
                sql = "INSERT INTO " & m_tabela & " (" & String.Join(", ", m_campos) & ") VALUES (" & String.Join(", ", nomes) & ")"
            Else
                sql = "DELETE FROM " & m_tabela & " WHERE " & String.Join(" AND ", m_condicoes)
            End If

            Using conexao = Abrir(), comando As New SqliteCommand(sql, conexao)
                For i As Integer = 0 To m_valores.Count - 1
                    comando.Parameters.AddWithValue("@p" & i, m_valores(i))
                Next
                Return comando.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>SQLite has no boolean type: True is 1 and False is 0.</summary>
        Public Function BooleanSQL(valor As Boolean) As String Implements IDBConnection.BooleanSQL
            Return If(valor, "1", "0")
        End Function

    End Class

End Namespace
