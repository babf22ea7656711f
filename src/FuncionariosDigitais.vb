' Stores, lists and deletes employees' fingerprint templates in the funcionarios_digitais table,
' and looks up employees in funcionarios by identifier, PIS or CPF. Every method opens its own
' connection through BancoDeDados and works through the IDBConnection builder calls: start a
' delete or insert, add fields or where clauses, then run it with Atualiza. SalvarDigital and
' Cancelar share the m_cancelado flag, so a running save can be stopped between rows. Templates
' are written as binary and read back by ListarDigitais as UTF-16 text.
Imports Secullum.DBA

Public Class FuncionariosDigitais

    ''' <summary>
    ''' Read after each row in SalvarDigital; cleared when a save starts and again when it ends, so
    ''' a Cancelar made before a save has no effect on it.
    ''' </summary>
    Private m_cancelado As Boolean

    ''' <summary>
    ''' Returned by ExcluirDigital to tell a real deletion apart from a code that matched nothing.
    ''' </summary>
    Public Enum ResultadoExclusaoDigital As Byte
        OK = 0
        RegistroNaoEncontrado = 1
    End Enum

    ''' <summary>
    ''' With no explicit values the members are numbered 0 to 9 in declaration order, from the right
    ''' little finger to the left little finger.
    ''' </summary>
    Enum TiposDeDedos
        MinimoDireito
        AnelarDireito
        MedioDireito
        IndicadorDireito
        PolegarDireito
        PolegarEsquerdo
        IndicacorEsquerdo
        MedioEsquerdo
        AnelarEsquerdo
        MinimoEsquerdo
    End Enum

    ''' <summary>
    ''' Plain holder for one fingerprint record; its fields carry no logic of their own.
    ''' </summary>
    Class DadosDigital
        Public Id As Integer
        Public FuncionarioId As Integer
        Public Pis As String
        Public Template As Byte()
        Public TemplateCodigo As String
        Public Dedo As FuncionariosDigitais.TiposDeDedos
        Public Master As Boolean
    End Class

    ''' <summary>
    ''' Only sets the flag. SalvarDigital notices it after finishing the current row, so that row is
    ''' still deleted and reinserted in full.
    ''' </summary>
    Public Sub Cancelar()
        m_cancelado = True
    End Sub

    ''' <summary>
    ''' Deletes every row that matches both the template code and the biometric type, so the same
    ''' code under another type is kept.
    ''' </summary>
    Public Function ExcluirDigital(ByVal TemplateCodigo As String, ByVal tipoBiometria As String) As ResultadoExclusaoDigital
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection

        dba = bd.RetornaConexao

        dba.Inicia_Delete("funcionarios_digitais")
        dba.Insere_Where("template_codigo", TemplateCodigo, TiposCampos.Text, "=")
        dba.Insere_Where("tipo_biometria", tipoBiometria, TiposCampos.Inteiro, "=")

        ' Zero from Atualiza is taken to mean no row matched, so the code was not stored for that
        ' type.
        If dba.Atualiza() = 0 Then
            Return ResultadoExclusaoDigital.RegistroNaoEncontrado
        Else
            Return ResultadoExclusaoDigital.OK
        End If

    End Function

    ''' <summary>
    ''' Each row of Lista needs a column named after the key field below, plus "dedo" and "template"
    ''' (a byte array). Rows whose key matches no employee are skipped. For each of the others, the
    ''' employee's record with the same code is removed and then inserted again, which replaces it.
    ''' </summary>
    Public Sub SalvarDigital(ByRef Lista As DataTable, ByVal tipoBiometria As String)
        Dim dba As IDBConnection = (New BancoDeDados).RetornaConexao()
        Dim id As Integer = 0
        Dim codigoCompleto As String
        Dim campoChave As String

        ' The device model decides which employee column identifies the person: InnerRep uses
        ' n_identificador, InnerRepPlus uses n_pis, and any other model uses cpf. The same name is
        ' used for both the funcionarios column and the Lista column.
        If Gerais.Modelo = Gerais.TModelo.InnerRep Then
            campoChave = "n_identificador"
        ElseIf Gerais.Modelo = Gerais.TModelo.InnerRepPlus Then
            campoChave = "n_pis"
        Else
            campoChave = "cpf"
        End If

        ' Clears any earlier cancel so that this save starts fresh.
        m_cancelado = False

        For Each row As DataRow In Lista.Rows
            ' Single quotes are doubled so the key fits inside the SQL string literal. If several
            ' employees share the key, the first row returned is used.
            Using tabela As DataTable = dba.RetornaTabela("select id from funcionarios where " & campoChave & " = '" & Replace(row(campoChave).ToString, "'", "''") & "'", 0)
                If tabela.Rows.Count > 0 Then
                    id = CInt(tabela.Rows(0)("id"))
                Else
                    ' No matching employee means there is no id to link the template to, so the
                    ' row is skipped rather than saved with a stale id.
                    Continue For
                End If
            End Using

            ' The stored code joins key and finger, for example key "123" with dedo 2 gives "123 -
            ' 2". ExcluirDigital later deletes by this same text.
            codigoCompleto = CStr(row(campoChave)) & " - " & CStr(row("dedo"))

            ' The delete matches on employee and code but not on tipo_biometria, so a record with
            ' the same code under any biometric type is replaced.
            dba.Inicia_Delete("funcionarios_digitais")
            dba.Insere_Where("funcionario_id", id, TiposCampos.Inteiro, "=")
            dba.Insere_Where("template_codigo", codigoCompleto, TiposCampos.Text, "=")
            dba.Atualiza()

            dba.Inicia_Insert("funcionarios_digitais")

            dba.Insere_Campo("funcionario_id", id, TiposCampos.Inteiro)
            Dim template As Byte() = CType(row("template"), Byte())
            dba.Insere_Campo("template", template, TiposCampos.BLOB)
            dba.Insere_Campo("dedo", row("dedo"), TiposCampos.Inteiro)
            dba.Insere_Campo("template_codigo", codigoCompleto, TiposCampos.Text)
            dba.Insere_Campo("tipo_biometria", tipoBiometria, TiposCampos.Inteiro)

            dba.Atualiza()

            ' Checked only after the insert, so a cancel never leaves a row deleted without being
            ' reinserted.
            If m_cancelado = True Then
                Exit For
            End If
        Next

        ' Reset so that the next save does not start already cancelled.
        m_cancelado = False
    End Sub

    ''' <summary>
    ''' Returns each visible employee's templates for one biometric type, ordered by name and then
    ''' finger. The "template" column holds the bytes decoded as UTF-16 text, and "dedoLetra" holds
    ''' a letter derived from the finger number.
    ''' </summary>
    Public Function ListarDigitais(ByVal tipoBiometria As String) As DataTable
        Dim dba As IDBConnection = (New BancoDeDados).RetornaConexao()

        ' Val turns the type into a number and invariant formatting keeps the decimal point, so
        ' "2" gives 2 and non-numeric text gives 0.
        Dim dt As DataTable = dba.RetornaTabela("select fd.funcionario_id, f.n_pis, f.n_identificador, f.cpf, fd.template_codigo, fd.template as temp, f.nome, fd.dedo " &
                                                "from funcionarios_digitais fd inner join funcionarios f on f.id = fd.funcionario_id " &
                                                "where fd.tipo_biometria = " & Val(tipoBiometria).ToString(System.Globalization.CultureInfo.InvariantCulture) & " and f.invisivel = " & dba.BooleanSQL(False) & " order by f.nome, fd.dedo", 0)
        Dim template As Byte()
        Dim dedo As Integer

        ' The raw bytes come back aliased as "temp" so that this string column can take the name
        ' "template".
        dt.Columns.Add("template", GetType(String))
        dt.Columns.Add("dedoLetra", GetType(Char))

        For Each row As DataRow In dt.Rows
            template = CType(row("temp"), Byte())
            ' Each pair of bytes becomes one UTF-16 character, so the text is half the byte
            ' length.
            row("template") = System.Text.Encoding.Unicode.GetString(template)

            dedo = CInt(row("dedo"))
            ' Letters start just after "@" (code 64), so finger 1 gives "A" and 3 gives "C";
            ' finger 0 gives "@".
            row("dedoLetra") = Chr(64 + dedo)
        Next

        ' Removed so that callers see only the text form of the template.
        dt.Columns.Remove("temp")

        Return dt
    End Function

    ''' <summary>
    ''' True when at least one employee has this identifier. VerificarPis and VerificarCpf do the
    ''' same check on n_pis and cpf.
    ''' </summary>
    Public Function VerificarNIdentificador(ByVal nIdentificador As String) As Boolean
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT id FROM funcionarios WHERE n_identificador = '" & Replace(nIdentificador, "'", "''") & "'", 0)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                dt.Dispose()
                Return True
            End If
        End Using
    End Function

    Public Function VerificarPis(ByVal pis As String) As Boolean
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT id FROM funcionarios WHERE n_pis = '" & Replace(pis, "'", "''") & "'", 0)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function

    Public Function VerificarCpf(ByVal cpf As String) As Boolean
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT id FROM funcionarios WHERE cpf = '" & Replace(cpf, "'", "''") & "'", 0)
            If dt.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns the name of the first employee with this identifier, or an empty string if none
    ''' matches. The PIS and CPF variants below work the same way.
    ''' </summary>
    Public Function RetornarNomeFuncionario(ByVal nIdentificador As String) As String
        Dim ret As String = String.Empty
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT nome FROM funcionarios WHERE n_identificador = '" & Replace(nIdentificador, "'", "''") & "'", 0)
            If dt.Rows.Count <> 0 Then
                If dt.Rows.Count <> 0 Then
                    ret = CStr(dt.Rows(0)(0))
                End If
            End If
        End Using

        Return ret
    End Function

    Public Function RetornarNomeFuncionarioPorPis(ByVal nPis As String) As String
        Dim ret As String = String.Empty
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT nome FROM funcionarios WHERE n_pis = '" & Replace(nPis, "'", "''") & "'", 0)
            If dt.Rows.Count <> 0 Then
                If dt.Rows.Count <> 0 Then
                    ret = CStr(dt.Rows(0)(0))
                    dt.Dispose()
                End If
            End If
        End Using

        Return ret
    End Function

    Public Function RetornarNomeFuncionarioPorCpf(ByVal cpf As String) As String
        Dim ret As String = String.Empty
        Dim bd As New BancoDeDados
        Dim dba As IDBConnection = bd.RetornaConexao

        Using dt As DataTable = dba.RetornaTabela("SELECT nome FROM funcionarios WHERE cpf = '" & Replace(cpf, "'", "''") & "'", 0)
            If dt.Rows.Count <> 0 Then
                If dt.Rows.Count <> 0 Then
                    ret = CStr(dt.Rows(0)(0))
                    dt.Dispose()
                End If
            End If
        End Using

        Return ret
    End Function
End Class
