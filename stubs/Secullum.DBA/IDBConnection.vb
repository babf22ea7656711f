' Stand-in for the maker's data-access library Secullum.DBA, which is not served.
Namespace Secullum.DBA

    Public Enum TiposCampos
        Text
        Inteiro
        BLOB
    End Enum

    ''' <summary>A connection that reads tables and builds delete and insert statements.</summary>
    Public Interface IDBConnection
        Function RetornaTabela(sql As String, registros As Integer) As System.Data.DataTable
        Sub Inicia_Delete(tabela As String)
        Sub Inicia_Insert(tabela As String)
        Sub Insere_Where(campo As String, valor As Object, tipo As TiposCampos, operador As String)
        Sub Insere_Campo(campo As String, valor As Object, tipo As TiposCampos)
        Function Atualiza() As Integer
        Function BooleanSQL(valor As Boolean) As String
    End Interface

End Namespace
