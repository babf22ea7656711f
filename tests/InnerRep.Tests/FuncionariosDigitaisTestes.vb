''' <summary>
''' Templates in banco.db: FuncionariosDigitais, and the local list of the maintenance screen
''' (frmMANUTENCAO_DIGITAL) through its own handlers.
''' </summary>
Public Class FuncionariosDigitaisTestes

    ''' <summary>Ana (101) with fingers 1 and 2, Bruno (102) with finger 1, and Carla (103) invisible with finger 1.</summary>
    Private Shared Sub TresFuncionarios(Optional modelo As Gerais.TModelo = Gerais.TModelo.InnerRep)
        NovaPasta()
        NovoBanco()
        Gerais.Modelo = modelo
        IncluirFuncionario("Ana Souza", "12345678901", "101", "111.222.333-44")
        IncluirFuncionario("Bruno Lima", "10987654321", "102", "555.666.777-88")
        ' Carla's finger is saved even though she is invisible, so the maintenance list can be
        ' checked to leave her out while the database still holds all four rows.
        IncluirFuncionario("Carla Dias", "11122233344", "103", "999.888.777-66", invisivel:=True)
        ' The key IncluirDigital takes depends on Gerais.Modelo, so the model must be set first:
        ' the identifier for Inner Rep (template_codigo becomes "101 - 1"), the CPF for the models
        ' that list by CPF.
        Dim chaves() As String = If(Gerais.Modelo = Gerais.TModelo.InnerRep, {"101", "102", "103"}, {"111.222.333-44", "555.666.777-88", "999.888.777-66"})
        ' Ana two fingers, Bruno one, Carla one: four rows, the count later asserts compare
        ' against to show nothing was deleted.
        IncluirDigital(chaves(0), 1, "ana1")
        IncluirDigital(chaves(0), 2, "ana2")
        IncluirDigital(chaves(1), 1, "bruno1")
        IncluirDigital(chaves(2), 1, "carla1")
    End Sub

    ''' <summary>
    ''' Ordered by id, so rows come back in insertion order; the deletion test relies on Bruno's row
    ''' preceding Carla's.
    ''' </summary>
    Private Shared Function Digitais() As DataTable
        Return New BancoDeDados().RetornaTabela("SELECT funcionario_id, template, dedo, template_codigo, tipo_biometria FROM funcionarios_digitais ORDER BY id")
    End Function

    ''' <summary>
    ''' Name and finger letter of each selected row, in grid order, joined by commas; an empty
    ''' string when nothing is selected.
    ''' </summary>
    Private Shared Function Selecionados(grade As DataGridView) As String
        Return String.Join(",", grade.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Selected).Select(Function(r) r.Cells("nome").Value & " " & r.Cells("dedoLetra").Value))
    End Function

    ''' <summary>A mouse click on the name cell of a row, as the grid gets it (press, then release).</summary>
    Private Shared Sub Clicar(grade As DataGridView, linha As Integer)
        ' The point is 5 pixels inside the corner of the name cell as displayed; the form must be
        ' shown and the row on screen, or the rectangle is empty and the point falls outside the
        ' cell.
        Dim celula As System.Drawing.Rectangle = grade.GetCellDisplayRectangle(grade.Columns("nome").Index, linha, False)
        Dim mouse As New MouseEventArgs(MouseButtons.Left, 1, celula.X + 5, celula.Y + 5, 0)
        ' The protected handlers are reached through Chamar, press then release, since the grid
        ' treats only the pair as a click.
        Chamar(grade, "OnMouseDown", mouse)
        Chamar(grade, "OnMouseUp", mouse)
    End Sub

    <Fact>
    Sub Manutencao_ListaAsDigitaisDosVisiveisComALetraDoDedoEAContagem()
        TresFuncionarios()

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Dim grade = Campo(Of DataGridView)(tela, "dgvDIGITAIS_SISTEMA")

            ' Carla is invisible and absent, so three rows; the local count label matches that row
            ' count, not the four stored rows.
            Assert.Equal({"101 Ana Souza A", "101 Ana Souza B", "102 Bruno Lima A"},
                         grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("n_identificador").Value & " " & r.Cells("nome").Value & " " & r.Cells("dedoLetra").Value).ToArray())
            Assert.Equal("3", Campo(Of Label)(tela, "lblT_LOCAL").Text)
            Assert.Equal("Nº Identificador", grade.Columns("n_identificador").HeaderText)
            Assert.False(grade.Columns("cpf").Visible)
            Assert.False(grade.Columns("template").Visible)
            ' The first employee's rows start selected.
            Assert.Equal("Ana Souza A,Ana Souza B", Selecionados(grade))
        End Using
    End Sub

    <Fact>
    Sub Manutencao_ModelosComCpfListamSoOTipo17NaColunaCpf()
        ' With Inner Ponto 4 the fingers are saved under the CPFs, and the grid shows the CPF
        ' column instead of the identifier.
        TresFuncionarios(Gerais.TModelo.InnerPonto4)
        ' A type-16 template of Bruno's (an Inner Rep one) is not listed for this model.
        IncluirDigital("555.666.777-88", 2, "bruno2", "16")

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Dim grade = Campo(Of DataGridView)(tela, "dgvDIGITAIS_SISTEMA")

            ' Bruno's type-16 finger is left out, so he still shows only A.
            Assert.Equal({"111.222.333-44 A", "111.222.333-44 B", "555.666.777-88 A"},
                         grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("cpf").Value & " " & r.Cells("dedoLetra").Value).ToArray())
            Assert.Equal("CPF", grade.Columns("cpf").HeaderText)
            Assert.False(grade.Columns("n_identificador").Visible)
            ' The hidden template column holds the stored template as text, the same string that
            ' was saved.
            Assert.Equal("ana1", grade.Rows(0).Cells("template").Value)
        End Using
    End Sub

    <Fact>
    Sub Manutencao_CliqueSelecionaTodasAsLinhasDoFuncionario_MarcarEDesmarcarTodos()
        TresFuncionarios()

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Dim grade = Campo(Of DataGridView)(tela, "dgvDIGITAIS_SISTEMA")

            ' Row 2 is Bruno's only finger; row 1 is Ana's B, and clicking it selects both of
            ' Ana's rows, not just the one clicked.
            Clicar(grade, 2)
            Assert.Equal("Bruno Lima A", Selecionados(grade))
            Clicar(grade, 1)
            Assert.Equal("Ana Souza A,Ana Souza B", Selecionados(grade))
            ' A click on the header (row -1) keeps the selection.
            Chamar(tela, "dgvDIGITAIS_SISTEMA_CellClick", grade, New DataGridViewCellMouseEventArgs(1, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal("Ana Souza A,Ana Souza B", Selecionados(grade))

            Chamar(tela, "btnMARCAR_LOCAL_Click", Nothing, EventArgs.Empty)
            Assert.Equal(3, grade.SelectedRows.Count)
            Chamar(tela, "btnDESMARCAR_LOCAL_Click", Nothing, EventArgs.Empty)
            Assert.Equal(0, grade.SelectedRows.Count)

            ' Apagar with nothing selected deletes nothing and asks nothing.
            Chamar(tela, "btnAPAGAR_LOCAL_Click", Nothing, EventArgs.Empty)
            ' Still four rows, Carla's included: an empty selection skips the question and the
            ' delete.
            Assert.Equal(4, Digitais().Rows.Count)
        End Using
    End Sub

    <Fact>
    Sub Manutencao_ApagarPerguntaEApagaSoAsDigitaisDoFuncionarioSelecionado()
        TresFuncionarios()

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Dim grade = Campo(Of DataGridView)(tela, "dgvDIGITAIS_SISTEMA")
            ' Row 0 selects both of Ana's fingers, the set the delete below acts on.
            Clicar(grade, 0)

            ' No keeps everything.
            Dim caixas = ResponderCaixas(Sub() Chamar(tela, "btnAPAGAR_LOCAL_Click", Nothing, EventArgs.Empty), DialogResult.No)
            Assert.Equal({"Deseja apagar as digitais selecionadas?"}, caixas)
            Assert.Equal(4, Digitais().Rows.Count)

            ResponderCaixas(Sub() Chamar(tela, "btnAPAGAR_LOCAL_Click", Nothing, EventArgs.Empty), DialogResult.Yes)
            ' Yes removes only Ana's two rows; Carla's stays because she was never listed, and the
            ' selection moves to Bruno, leaving a count of one.
            Assert.Equal({"102 - 1", "103 - 1"}, Digitais().Rows.Cast(Of DataRow).Select(Function(r) CStr(r("template_codigo"))).ToArray())
            Assert.Equal("Bruno Lima A", Selecionados(grade))
            Assert.Equal("1", Campo(Of Label)(tela, "lblT_LOCAL").Text)
        End Using
    End Sub

    <Fact>
    Sub SalvarDigital_SubstituiOMesmoDedoEPulaChaveSemFuncionario()
        NovaPasta()
        NovoBanco()
        IncluirFuncionario("Ana Souza", "12345678901", "101", "111.222.333-44")
        IncluirDigital("101", 1, "velho")

        ' Same key and finger replace the earlier template instead of adding a row; "999" belongs
        ' to no employee, so nothing is saved for it.
        IncluirDigital("101", 1, "novo")
        IncluirDigital("999", 1, "ninguem")

        Dim dt = Digitais()
        Assert.Equal(1, dt.Rows.Count)
        ' The template is stored as the UTF-16 bytes of the text given.
        Assert.Equal("novo", System.Text.Encoding.Unicode.GetString(CType(dt.Rows(0)("template"), Byte())))
    End Sub

    <Fact>
    Sub ExcluirDigital_ApagaPeloCodigoETipo()
        NovaPasta()
        NovoBanco()
        IncluirFuncionario("Ana Souza", "12345678901", "101", "111.222.333-44")
        IncluirDigital("101", 1, "ana1")
        IncluirDigital("101", 2, "ana2")
        Dim fd As New FuncionariosDigitais

        ' The rows here were saved as type 16, so a delete naming 17 matches none; both code and
        ' type must match.
        fd.ExcluirDigital("101 - 1", "17")
        Assert.Equal(2, Digitais().Rows.Count)
        fd.ExcluirDigital("101 - 1", "16")
        Assert.Equal({"101 - 2"}, Digitais().Rows.Cast(Of DataRow).Select(Function(r) CStr(r("template_codigo"))).ToArray())
    End Sub

    <Fact>
    Sub BuscaComAspaNaoSaiDoLiteral()
        NovaPasta()
        NovoBanco()
        IncluirFuncionario("Ana Souza", "12345678901", "101", "111.222.333-44")
        Dim fd As New FuncionariosDigitais

        ' The text carries quotes and an always-true condition; an empty name and False show it
        ' matched no row, not every row.
        Assert.Equal("", fd.RetornarNomeFuncionarioPorPis("x' OR '1'='1"))
        Assert.False(fd.VerificarPis("x' OR '1'='1"))
    End Sub

End Class
