Imports Secullum.DBA

''' <summary>
''' The attendance system's database.
''' </summary>
Public Class BancoDeDados

    Public Function RetornaConexao() As IDBConnection
        Throw New NotImplementedException()
    End Function

    Public Function RetornaTabela(sql As String) As DataTable
        Return RetornaConexao().RetornaTabela(sql, 0)
    End Function

End Class
