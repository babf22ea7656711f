''' <summary>
''' One employee's fingers (frmFUNCIONARIO_DIGITAIS) through the screen's own handlers: open,
''' enrol with the scanner, change, delete, and send to or delete from the clock.
''' </summary>
Public Class FuncionarioDigitaisTelaTestes
    Implements IDisposable

    Private Const PIS As String = "12345678901"
    Private Const CPF As String = "529.982.247-25"

    ''' <summary>
    ''' The screen's Load ends the application when SPL_ASO15.dll is not beside the program, and in a
    ''' test the program is the test host: the library is put beside it for the test's length.
    ''' </summary>
    Private ReadOnly m_biblioteca As String = Path.Combine(Application.StartupPath, "SPL_ASO15.dll")
    Private ReadOnly m_copiada As Boolean

    Sub New()
        If Not File.Exists(m_biblioteca) Then
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SPL_ASO15.dll"), m_biblioteca)
            m_copiada = True
        End If
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If m_copiada Then File.Delete(m_biblioteca)
    End Sub

    ''' <summary>A new data folder and database with Ana, for the model and scanner given; returns her id.</summary>
    Private Shared Function Ana(Optional modelo As Gerais.TModelo = Gerais.TModelo.InnerRepPlus, Optional leitor As Gerais.TipoBiometria = Gerais.TipoBiometria.LC) As Integer
        NovaPasta()
        NovoBanco()
        Gerais.Modelo = modelo
        Gerais.configuracoesBiometriaInner.BiometriaSelecionada = leitor
        Return IncluirFuncionario("Ana Souza", PIS, "101", CPF)
    End Function

    ''' <summary>The screen for an employee, shown (its Load run) as the program starts it.</summary>
    Private Shared Function Tela(id As Integer) As frmFUNCIONARIO_DIGITAIS
        Dim form As New frmFUNCIONARIO_DIGITAIS With {.FuncionarioId = id}
        form.Show()
        Return form
    End Function

    ''' <summary>Presses a button of the screen through its Click handler.</summary>
    Private Shared Sub Clicar(tela As frmFUNCIONARIO_DIGITAIS, botao As String)
        Chamar(tela, botao & "_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>The finger letters the grid shows.</summary>
    Private Shared Function Dedos(tela As frmFUNCIONARIO_DIGITAIS) As String
        Dim grade = Campo(Of DataGridView)(tela, "dgvGRADE")
        Return String.Concat(grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(6).Value))
    End Function

    ''' <summary>funcionarios_digitais: dedo, template_codigo, tipo_biometria and the template as text, by finger.</summary>
    Private Shared Function Digitais() As List(Of String())
        Dim linhas As New List(Of String())
        For Each linha As DataRow In New BancoDeDados().RetornaTabela("SELECT dedo, template_codigo, tipo_biometria, template FROM funcionarios_digitais ORDER BY dedo").Rows
            linhas.Add({CStr(linha(0)), CStr(linha(1)), CStr(linha(2)), System.Text.Encoding.Unicode.GetString(CType(linha(3), Byte()))})
        Next
        Return linhas
    End Function

    ''' <summary>The templates of the captures the screen holds, in order.</summary>
    Private Shared Function Capturas(tela As frmFUNCIONARIO_DIGITAIS) As List(Of Byte())
        Dim lista = CType(Campo(Of Object)(tela, "_listaDigitaisCapturadas"), IEnumerable)
        Return lista.Cast(Of Object).Select(Function(d) CType(d.GetType().GetProperty("Template").GetValue(d), Byte())).ToList()
    End Function

    ''' <summary>
    ''' A fresh simulated clock at loopback with an LC reader that holds Ana as an employee, under the
    ''' model's document (PIS for Plus, CPF digits for v5 and Ponto 4).
    ''' </summary>
    Private Shared Sub Relogio()
        LigarRelogio()
        GravarMemoria("empregados.txt", If(Gerais.Modelo = Gerais.TModelo.InnerRepPlus, PIS, Gerais.Somente_Numeros(CPF)) & ";ANA SOUZA;101;ANA;;S")
        GravarMemoria("informacoes.txt", "leitor=LC")
    End Sub

    ''' <summary>
    ''' "Comunicar", the choice, OK, and a wait (the screen's messages pumped) until the clock's thread
    ''' has given the screen back.
    ''' </summary>
    Private Shared Sub Comunicar(tela As frmFUNCIONARIO_DIGITAIS, excluir As Boolean)
        Clicar(tela, "btnCOMUNICAR")
        Campo(Of RadioButton)(tela, If(excluir, "optCOM_EXCLUIR", "optCOM_ATUALIZAR")).Checked = True
        Clicar(tela, "btnCOMU_OK")
        Dim fio = Campo(Of Threading.Thread)(tela, "_threadComunicacao")
        Dim limite = Date.Now.AddSeconds(30)
        Do While fio IsNot Nothing AndAlso fio.IsAlive AndAlso Date.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.False(Campo(Of Panel)(tela, "pnlENVIA_DIGITAIS").Visible)
    End Sub

    <Fact>
    Sub AbreComONomeEOsDedosDoFuncionarioNoModelo()
        Dim id = Ana()
        IncluirDigital(PIS, 1, "ana1")
        IncluirDigital(PIS, 2, "ana2")
        ' An Inner Rep template (type 16) is not this model's.
        IncluirDigital(PIS, 3, "ana3", "16")
        ' Another program's file in the temp folder.
        Dim alheio = Path.Combine(Path.GetTempPath(), "tmp" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".tmp")
        File.WriteAllText(alheio, "")

        Using form = Tela(id)
            Assert.True(File.Exists(alheio))
            File.Delete(alheio)
            Assert.Equal("Ana Souza", Campo(Of Label)(form, "lblNOME").Text)
            Assert.Equal("AB", Dedos(form))
            Dim grade = Campo(Of DataGridView)(form, "dgvGRADE")
            Assert.Equal({"Dedo"}, grade.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray())
        End Using
    End Sub

    <Fact>
    Sub IncluirCapturaTresVezesESalvaOProximoDedoComoTextoHexadecimal()
        Dim id = Ana()
        IncluirDigital(PIS, 1, "ana1")

        Using form = Tela(id)
            Clicar(form, "btnINCLUIR")
            Assert.True(Campo(Of Panel)(form, "pnlCAPTURA").Visible)
            For i = 1 To 3
                Clicar(form, "btnCAPTURAR")
            Next
            Assert.Equal(3, Campo(Of Panel)(form, "pnlDIG_CAPS").Controls.OfType(Of PictureBox).Count())

            ' Each capture keeps its own 498-byte slot of the shared buffer, the third one too.
            Dim buffer = Campo(Of Byte())(form, "_template")
            Dim lidas = Capturas(form)
            For i = 0 To 2
                Assert.Equal(498, lidas(i).Length)
                Assert.Equal(buffer.Skip(i * 498).Take(498).ToArray(), lidas(i))
            Next

            Clicar(form, "btnCAP_OK")
            Assert.False(Campo(Of Panel)(form, "pnlCAPTURA").Visible)
            Assert.Equal("AB", Dedos(form))
        End Using

        Dim dedo2 = Digitais()(1)
        Assert.Equal({"2", PIS & " - 2", "17"}, dedo2.Take(3).ToArray())
        ' The template to register (498 bytes) is kept as 996 hex digits, in UTF-16.
        Assert.Matches("^[0-9A-F]{996}$", dedo2(3))
    End Sub

    <Fact>
    Sub NoInnerRepODedoIncluidoFicaNaGradePeloIdentificador()
        Dim id = Ana(Gerais.TModelo.InnerRep)
        Using form = Tela(id)
            Clicar(form, "btnINCLUIR")
            For i = 1 To 3
                Clicar(form, "btnCAPTURAR")
            Next
            Clicar(form, "btnCAP_OK")
            Assert.Equal("A", Dedos(form))
        End Using
        Assert.Equal({"1", "101 - 1", "16"}, Digitais()(0).Take(3).ToArray())
    End Sub

    <Fact>
    Sub IncluirRecusaOLeitorNitgenEUmTerceiroDedo()
        Dim id = Ana(leitor:=Gerais.TipoBiometria.Nitgen)
        Using form = Tela(id)
            Clicar(form, "btnINCLUIR")
            Assert.False(Campo(Of Panel)(form, "pnlCAPTURA").Visible)
            Assert.Contains("Biometria Nitgen não suportada para cadastro", Mensagens())
        End Using

        Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.LC
        IncluirDigital(PIS, 1, "ana1")
        IncluirDigital(PIS, 2, "ana2")
        Using form = Tela(id)
            Dim caixas = ResponderCaixas(Sub() Clicar(form, "btnINCLUIR"))
            Assert.Equal({"O limite máximo de digitais para este equipamento foi atingido"}, caixas)
            Assert.False(Campo(Of Panel)(form, "pnlCAPTURA").Visible)
        End Using
    End Sub

    <Fact>
    Sub CapturasPedemTresAntesDoOkEApagamAUltimaOuTodas()
        Dim id = Ana()
        Using form = Tela(id)
            Clicar(form, "btnINCLUIR")
            Clicar(form, "btnCAPTURAR")
            Clicar(form, "btnCAPTURAR")
            Dim caixas = ResponderCaixas(Sub() Clicar(form, "btnCAP_OK"))
            Assert.Equal({"É necessário capturar 3 imagens para o cadastro"}, caixas)
            Assert.True(Campo(Of Panel)(form, "pnlCAPTURA").Visible)
            Assert.Empty(Digitais())

            ' The capture taken after "Apagar última" goes to the slot of the one removed.
            Dim primeira = Capturas(form)(0)
            Clicar(form, "btnAPAGAR_ULTIMA")
            Assert.Equal(1, Capturas(form).Count)
            Clicar(form, "btnCAPTURAR")
            Assert.Equal(Campo(Of Byte())(form, "_template").Skip(498).Take(498).ToArray(), Capturas(form)(1))
            Assert.Equal(primeira, Capturas(form)(0))

            Clicar(form, "btnAPAGAR_TODAS")
            Assert.Empty(Capturas(form))
            Assert.Empty(Campo(Of Panel)(form, "pnlDIG_CAPS").Controls)

            ' Three captures again save the finger; a fourth is refused.
            For i = 1 To 3
                Clicar(form, "btnCAPTURAR")
            Next
            caixas = ResponderCaixas(Sub() Clicar(form, "btnCAPTURAR"))
            Assert.Equal({"O limite máximo de capturas foi atingido. Clique em OK para concluir o cadastro."}, caixas)
            Assert.Equal(3, Capturas(form).Count)
            Assert.Equal({"1"}, Digitais().Select(Function(d) d(0)).ToArray())
        End Using
    End Sub

    <Fact>
    Sub AlterarRecapturaODedoSelecionadoESubstituiOTemplate()
        Dim id = Ana()
        IncluirDigital(PIS, 1, "ana1")
        IncluirDigital(PIS, 2, "ana2")

        Using form = Tela(id)
            Dim grade = Campo(Of DataGridView)(form, "dgvGRADE")
            grade.CurrentCell = grade.Rows(1).Cells(6)
            Clicar(form, "btnALTERAR")
            For i = 1 To 3
                Clicar(form, "btnCAPTURAR")
            Next
            Clicar(form, "btnCAP_OK")
            Assert.Equal("AB", Dedos(form))
        End Using

        Dim linhas = Digitais()
        Assert.Equal(2, linhas.Count)
        Assert.Equal("ana1", linhas(0)(3))
        Assert.Equal({"2", PIS & " - 2"}, linhas(1).Take(2).ToArray())
        Assert.Matches("^[0-9A-F]{996}$", linhas(1)(3))
    End Sub

    <Fact>
    Sub ExcluirApagaOUltimoDedoOuTodosPerguntandoPeloRelogio()
        Dim id = Ana()
        IncluirDigital(PIS, 1, "ana1")
        IncluirDigital(PIS, 2, "ana2")
        Relogio()
        GravarMemoria("biometrias.txt", PIS & ";ana1;ana2")

        Using form = Tela(id)
            Clicar(form, "btnEXCLUIR")
            Assert.True(Campo(Of Panel)(form, "pnlEXCLUIR").Visible)
            Assert.True(Campo(Of RadioButton)(form, "optEXC_ULTIMO").Checked)
            Clicar(form, "btnEXC_OK")
            Assert.False(Campo(Of Panel)(form, "pnlEXCLUIR").Visible)
            Assert.Equal("A", Dedos(form))
            Assert.Equal({"ana1"}, Digitais().Select(Function(d) d(3)).ToArray())

            IncluirDigital(PIS, 2, "ana2")
            Chamar(form, "AtualizarGridViewDigitais")
            Clicar(form, "btnEXCLUIR")
            Campo(Of RadioButton)(form, "optEXC_TODAS").Checked = True
            Dim caixas = ResponderCaixas(Sub() Clicar(form, "btnEXC_OK"), DialogResult.Yes)
            Assert.Equal({"Deseja enviar a exclusão para o equipamento?"}, caixas)
            Assert.Equal("", Dedos(form))
            Assert.Empty(Digitais())
            Assert.Empty(Memoria("biometrias.txt"))
        End Using
    End Sub

    <Fact>
    Sub CancelarInterrompeAComunicacaoEDevolveATela()
        Dim id = Ana()
        IncluirDigital(PIS, 1, "ana1")
        Relogio()

        Using form = Tela(id)
            Clicar(form, "btnCOMUNICAR")
            Clicar(form, "btnCOMU_OK")
            ' Until the screen pumps its messages again, the clock's thread cannot hand the screen back.
            Dim fio = Campo(Of Threading.Thread)(form, "_threadComunicacao")
            Assert.True(fio.IsAlive)
            Assert.True(Campo(Of Panel)(form, "pnlENVIA_DIGITAIS").Visible)
            Assert.False(Campo(Of Button)(form, "btnCOMUNICAR").Enabled)

            Clicar(form, "btnCANCELAR_COMU")
            Assert.True(fio.Join(5000))
            Assert.False(Campo(Of Panel)(form, "pnlENVIA_DIGITAIS").Visible)
            Assert.True(Campo(Of Button)(form, "btnCOMUNICAR").Enabled)
            Assert.Contains("Processo cancelado", Mensagens())
        End Using
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRepPlus, PIS)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5, "52998224725")>
    <InlineData(Gerais.TModelo.InnerPonto4, "52998224725")>
    Sub ComunicarEnviaOsDedosAoRelogioPelaChaveDoModeloEDepoisExclui(modelo As Gerais.TModelo, chave As String)
        Dim id = Ana(modelo)
        IncluirDigital(If(modelo = Gerais.TModelo.InnerRepPlus, PIS, CPF), 1, "ana1")
        IncluirDigital(If(modelo = Gerais.TModelo.InnerRepPlus, PIS, CPF), 2, "ana2")
        Relogio()

        Using form = Tela(id)
            Comunicar(form, excluir:=False)
            Assert.Equal({chave & ";ana1;ana2"}, Memoria("biometrias.txt"))
            Assert.Contains("Digitais atualizadas com êxito", Mensagens())

            Comunicar(form, excluir:=True)
            Assert.Empty(Memoria("biometrias.txt"))
            Assert.Contains("Digitais excluídas com êxito", Mensagens())
        End Using
    End Sub

    <Fact>
    Sub ComunicarSemDedosNaoEnviaEUmErroDoRelogioEAvisado()
        Dim id = Ana()
        Relogio()
        ' This clock reads Nitgen templates only.
        GravarMemoria("informacoes.txt", "leitor=NITGEN")

        Using form = Tela(id)
            Clicar(form, "btnCOMUNICAR")
            Clicar(form, "btnCOMU_OK")
            Assert.Contains("Não há digitais cadastradas para este funcionário", Mensagens())
            Assert.Null(Campo(Of Threading.Thread)(form, "_threadComunicacao"))

            IncluirDigital(PIS, 1, "ana1")
            Chamar(form, "AtualizarGridViewDigitais")
            Comunicar(form, excluir:=False)
            Assert.Contains("Houve um erro ao atualizar as digitais do equipamento", Mensagens())
            Assert.Empty(Memoria("biometrias.txt"))
            Assert.True(Campo(Of Button)(form, "btnCOMUNICAR").Enabled)
        End Using
    End Sub

End Class
