Imports Mono.Data.Sqlite

''' <summary>
''' A test database: banco.db made from src/banco.sql (copied beside the tests) in the data folder,
''' employees added by SQL and templates saved through the program's FuncionariosDigitais.
''' </summary>
Module BancoDeTeste

    ''' <summary>Creates banco.db from the schema in Gerais.AppPath (call NovaPasta first) and returns its path.</summary>
    Function NovoBanco() As String
        Dim arquivo As String = Gerais.AppPath & "banco.db"
        Dim esquema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "banco.sql"))
        Using conexao As New SqliteConnection("Data Source=" & arquivo), comando As New SqliteCommand(esquema, conexao)
            conexao.Open()
            comando.ExecuteNonQuery()
        End Using
        Return arquivo
    End Function

    ''' <summary>Adds an employee to funcionarios and returns its id.</summary>
    Function IncluirFuncionario(nome As String, n_pis As String, n_identificador As String, cpf As String, Optional invisivel As Boolean = False) As Integer
        Using conexao As New SqliteConnection("Data Source=" & Gerais.AppPath & "banco.db"),
              comando As New SqliteCommand("INSERT INTO funcionarios (nome, n_pis, n_identificador, cpf, invisivel) VALUES (@nome, @pis, @id, @cpf, @invisivel); SELECT last_insert_rowid()", conexao)
            comando.Parameters.AddWithValue("@nome", nome)
            comando.Parameters.AddWithValue("@pis", n_pis)
            comando.Parameters.AddWithValue("@id", n_identificador)
            comando.Parameters.AddWithValue("@cpf", cpf)
            comando.Parameters.AddWithValue("@invisivel", If(invisivel, 1, 0))
            conexao.Open()
            Return CInt(comando.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Saves a template string (as the clock gives it) for the employee whose key for Gerais.Modelo
    ''' (n_identificador, n_pis or cpf) is chave, through FuncionariosDigitais.SalvarDigital, with
    ''' type 16 for Inner Rep and 17 for the others unless given.
    ''' </summary>
    Sub IncluirDigital(chave As String, dedo As Integer, template As String, Optional tipoBiometria As String = Nothing)
        Dim lista As New DataTable()
        Dim coluna As String = If(Gerais.Modelo = Gerais.TModelo.InnerRep, "n_identificador", If(Gerais.Modelo = Gerais.TModelo.InnerRepPlus, "n_pis", "cpf"))
        lista.Columns.Add(coluna, GetType(String))
        lista.Columns.Add("template", GetType(Byte()))
        lista.Columns.Add("dedo", GetType(Integer))
        lista.Rows.Add(chave, System.Text.Encoding.Unicode.GetBytes(template), dedo)
        If tipoBiometria Is Nothing Then tipoBiometria = If(Gerais.Modelo = Gerais.TModelo.InnerRep, "16", "17")
        Call New FuncionariosDigitais().SalvarDigital(lista, tipoBiometria)
    End Sub

End Module
