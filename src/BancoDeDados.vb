Imports Secullum.DBA

''' <summary>
''' The attendance system's database.
''' </summary>
Public Class BancoDeDados

    ''' <summary>A connection to banco.db in the data folder (made from banco.sql).</summary>
    Public Function RetornaConexao() As IDBConnection
        Return New ConexaoSQLite(Gerais.AppPath & "banco.db")
    End Function

    Public Function RetornaTabela(sql As String) As DataTable
        Return RetornaConexao().RetornaTabela(sql, 0)
    End Function

End Class
