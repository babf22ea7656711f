''' <summary>
''' Fingerprint templates on the clock: the maintenance screen's list, send, receive,
''' delete and cancel for the four models, and the TopData rules they rest on, against the
''' simulated clock at loopback and a test database.
''' </summary>
Public Class BiometriaTestes

    ''' <summary>A test employee: name, PIS, identifier (card) and masked CPF.</summary>
    Private Class Pessoa
        Public Nome, Pis, Id, Cpf As String
    End Class

    Private Shared ReadOnly Ana As New Pessoa With {.Nome = "ANA", .Pis = "12345678901", .Id = "1001", .Cpf = "012.345.678-90"}
    Private Shared ReadOnly Bruno As New Pessoa With {.Nome = "BRUNO", .Pis = "23456789012", .Id = "1002", .Cpf = "123.456.789-09"}
    Private Shared ReadOnly Carla As New Pessoa With {.Nome = "CARLA", .Pis = "34567890123", .Id = "1003", .Cpf = "234.567.890-92"}

    ''' <summary>
    ''' A data folder with an empty database, set for the model and a fresh simulated clock at
    ''' loopback that holds these people as employees.
    ''' </summary>
    Private Sub NovoRelogio(modelo As Gerais.TModelo, ParamArray empregados() As Pessoa)
        ' The keys built below come from ChaveRelogio, which reads Gerais.Modelo, so the employee
        ' lines are written only after the clock is set up for the model. NovoBanco writes
        ' banco.db under Gerais.AppPath, so it too runs after that setup.
        RelogioDeTeste.NovoRelogio(modelo)
        NovoBanco()
        ' One employees.txt line per person: clock key, name, card from Id, the name again as
        ' display name, empty password and biometrics S. For Ana on InnerRepPlus this is
        ' "12345678901;ANA;1001;ANA;;S".
        GravarMemoria("empregados.txt", empregados.Select(Function(p) ChaveRelogio(p) & ";" & p.Nome & ";" & p.Id & ";" & p.Nome & ";;S").ToArray())
    End Sub

    ''' <summary>The clock also holds these templates (as a send would have left them).</summary>
    Private Sub DigitaisNoRelogio(ParamArray pessoas() As Pessoa)
        ' Each line is key;Name1;Name2, so Ana on InnerRepPlus holds "12345678901;ANA1;ANA2". The
        ' receive test expects these ANA1 and ANA2 values in the database.
        GravarMemoria("biometrias.txt", pessoas.Select(Function(p) ChaveRelogio(p) & ";" & p.Nome & "1;" & p.Nome & "2").ToArray())
    End Sub

    ''' <summary>The key the clock holds: identifier, PIS, or CPF digits.</summary>
    Private Shared Function ChaveRelogio(p As Pessoa) As String
        ' The CPF models keep only the digits through Gerais.Somente_Numeros, so Carla's clock key
        ' is built from "234.567.890-92" without its dots and dash.
        Select Case Gerais.Modelo
            Case Gerais.TModelo.InnerRep : Return p.Id
            Case Gerais.TModelo.InnerRepPlus : Return p.Pis
            Case Else : Return Gerais.Somente_Numeros(p.Cpf)
        End Select
    End Function

    ''' <summary>The key in the database and the screen: identifier, PIS, or masked CPF.</summary>
    Private Shared Function ChaveBanco(p As Pessoa) As String
        ' This differs from ChaveRelogio only in the CPF case, where the database and the grids
        ' keep the masked form.
        Select Case Gerais.Modelo
            Case Gerais.TModelo.InnerRep : Return p.Id
            Case Gerais.TModelo.InnerRepPlus : Return p.Pis
            Case Else : Return p.Cpf
        End Select
    End Function

    ''' <summary>
    ''' The column holding the key for the current model. It matches the column
    ''' BancoDeTeste.IncluirDigital fills, so grid cells and listed rows are read by the same name.
    ''' </summary>
    Private Shared Function Coluna() As String
        Select Case Gerais.Modelo
            Case Gerais.TModelo.InnerRep : Return "n_identificador"
            Case Gerais.TModelo.InnerRepPlus : Return "n_pis"
            Case Else : Return "cpf"
        End Select
    End Function

    ''' <summary>
    ''' Templates are numbered by position: NoBanco(Ana, "A1", "A2") saves A1 as finger 1 and A2 as
    ''' finger 2. With no templates, only the employee row is added.
    ''' </summary>
    Private Shared Sub NoBanco(p As Pessoa, ParamArray templates() As String)
        IncluirFuncionario(p.Nome, p.Pis, p.Id, p.Cpf)
        For dedo As Integer = 1 To templates.Length
            IncluirDigital(ChaveBanco(p), dedo, templates(dedo - 1))
        Next
    End Sub

    ''' <summary>"name key template" of every template in the database, in the screen's order.</summary>
    Private Shared Function DigitaisNoBanco() As List(Of String)
        ' Type "16" for Inner Rep and "17" for the others, the same defaults IncluirDigital uses
        ' when saving.
        Dim tabela = New FuncionariosDigitais().ListarDigitais(If(Gerais.Modelo = Gerais.TModelo.InnerRep, "16", "17"))
        Return tabela.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("nome") & " " & r(Coluna()) & " " & r("template"))).ToList()
    End Function

    ''' <summary>"name key" of each row of a grid.</summary>
    Private Shared Function Linhas(grade As DataGridView) As List(Of String)
        Return grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("nome").Value & " " & r.Cells(Coluna()).Value)).ToList()
    End Function

    ''' <summary>
    ''' The handler is found by name, button plus "_Click", and is called with the screen as sender
    ''' and EventArgs.Empty.
    ''' </summary>
    Private Shared Sub Clicar(tela As frmMANUTENCAO_DIGITAL, botao As String)
        Chamar(tela, botao & "_Click", tela, EventArgs.Empty)
    End Sub

    Private Shared Function Equipamento(tela As frmMANUTENCAO_DIGITAL) As DataGridView
        Return Campo(Of DataGridView)(tela, "dgvDIGITAIS_EQUIPAMENTO")
    End Function

    ' ---- The jobs of the screen, for the four models ----

    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub ListarMostraAsChavesDoRelogioComNomesDoBancoPorNome(modelo As Gerais.TModelo)
        ' Bruno goes in first, both on the clock and in the database, so the expected
        ' ANA-then-BRUNO order shows the list is sorted by name rather than by insertion.
        NovoRelogio(modelo, Bruno, Ana)
        DigitaisNoRelogio(Bruno, Ana)
        NoBanco(Bruno)
        NoBanco(Ana)

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Clicar(tela, "btnLISTAR")
            Assert.Equal({"ANA " & ChaveBanco(Ana), "BRUNO " & ChaveBanco(Bruno)}, Linhas(Equipamento(tela)))
            Assert.Equal("2", Campo(Of Label)(tela, "lblT_EQUIP").Text)
        End Using
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub EnviarPoeAsDigitaisNoRelogioEAvisaDeQuemORelogioNaoTem(modelo As Gerais.TModelo)
        ' Only Ana is an employee on the clock, while the database holds templates for both Ana
        ' and Bruno. The send can therefore place only Ana's templates, and a single message box
        ' should name Bruno.
        NovoRelogio(modelo, Ana)
        NoBanco(Ana, "A1", "A2")
        NoBanco(Bruno, "B1", "B2")

        Dim caixas As List(Of String) = Nothing
        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Clicar(tela, "btnMARCAR_LOCAL")
            ' The click runs inside ResponderCaixas, and what it returns is kept in caixas for the
            ' checks after the screen is closed.
            caixas = ResponderCaixas(Sub() Clicar(tela, "btnENVIAR"))
            Assert.Equal({"ANA " & ChaveBanco(Ana)}, Linhas(Equipamento(tela)))
        End Using
        ' Finger 1 in the first slot, however the grid hands the selected rows.
        Assert.Equal({ChaveRelogio(Ana) & ";A1;A2"}, Memoria("biometrias.txt"))
        Dim aviso As String = Assert.Single(caixas)
        ' The digits are taken from the database key, so in the CPF models the masked CPF is
        ' compared as plain digits.
        Assert.Contains(Gerais.Somente_Numeros(ChaveBanco(Bruno)), aviso)
        Assert.Contains("é necessário enviar os funcionários", aviso)
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub ReceberGravaNoBancoEAvisaDasChavesQueOBancoNaoTem(modelo As Gerais.TModelo)
        ' Carla has templates on the clock but no row in the database. Receiving should store
        ' Ana's two templates and warn once about Carla's key.
        NovoRelogio(modelo, Ana, Carla)
        DigitaisNoRelogio(Ana, Carla)
        NoBanco(Ana)

        Dim caixas As List(Of String) = Nothing
        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Clicar(tela, "btnLISTAR")
            Clicar(tela, "btnMARCAR_EQUIP")
            caixas = ResponderCaixas(Sub() Clicar(tela, "btnRECEBER"))
            ' The count is 2 because both of Ana's clock templates, ANA1 and ANA2, are now held
            ' locally.
            Assert.Equal("2", Campo(Of Label)(tela, "lblT_LOCAL").Text)
        End Using
        Assert.Equal({"ANA " & ChaveBanco(Ana) & " ANA1", "ANA " & ChaveBanco(Ana) & " ANA2"}, DigitaisNoBanco())
        Dim aviso As String = Assert.Single(caixas)
        Assert.Contains("Não foi possível encontrar no banco de dados", aviso)
        Assert.Contains(ChaveBanco(Carla), aviso)
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub ApagarTiraDoRelogioAsLinhasMarcadas(modelo As Gerais.TModelo)
        ' After unmarking every row, only row 0 is selected. With rows sorted by name, that row is
        ' Ana, so the delete should leave Bruno alone.
        NovoRelogio(modelo, Ana, Bruno)
        DigitaisNoRelogio(Ana, Bruno)
        NoBanco(Ana)
        NoBanco(Bruno)

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Clicar(tela, "btnLISTAR")
            Clicar(tela, "btnDESMARCAR_EQUIP")
            Equipamento(tela).Rows(0).Selected = True
            Clicar(tela, "btnAPAGAR")
            Assert.Equal({"BRUNO " & ChaveBanco(Bruno)}, Linhas(Equipamento(tela)))
        End Using
    End Sub

    ''' <summary>
    ''' Twenty employees F10 to F29 get PIS values such as "10000000010", and each of them holds
    ''' templates on the clock. Ana is an employee with no clock templates and one template, A1, in
    ''' the database.
    ''' </summary>
    <Fact>
    Sub CancelarEncerraAEsperaDevolveOsBotoesEAProximaOperacaoCorre()
        ' Twenty employees' templates take the clock two seconds to delete.
        Dim outros = Enumerable.Range(10, 20).Select(Function(i) New Pessoa With {.Nome = "F" & i, .Pis = "100000000" & i, .Id = CStr(i), .Cpf = ""}).ToArray()
        NovoRelogio(Gerais.TModelo.InnerRepPlus, outros.Concat({Ana}).ToArray())
        DigitaisNoRelogio(outros)
        NoBanco(Ana, "A1")

        Using tela As New frmMANUTENCAO_DIGITAL
            tela.Show()
            Clicar(tela, "btnLISTAR")
            Clicar(tela, "btnMARCAR_EQUIP")
            Dim cancelar = Campo(Of Button)(tela, "btnCANCELAR_COMU")
            ' After 200 ms the timer stops itself and presses cancel once, while the delete begun
            ' by btnAPAGAR is still running.
            Dim relogio As New Timer With {.Interval = 200}
            AddHandler relogio.Tick, Sub()
                                         relogio.Stop()
                                         cancelar.PerformClick()
                                     End Sub
            relogio.Start()
            Dim inicio = Date.UtcNow
            Clicar(tela, "btnAPAGAR")
            Dim espera = Date.UtcNow - inicio

            ' The 1500 ms bound sits well under the two seconds the delete takes, so passing shows
            ' the wait ended at the cancel. The later checks require the buttons back, the panel
            ' hidden and TopData's Cancelou flag cleared.
            Assert.True(espera.TotalMilliseconds < 1500, espera.ToString())
            Assert.True(Campo(Of Button)(tela, "btnLISTAR").Enabled)
            Assert.False(Campo(Of Panel)(tela, "pnlCOMUNICANDO").Visible)
            Assert.False(Campo(Of TopData)(tela, "m_topdata").Cancelou)
            ' The clock grid still counts all twenty employees after the cancelled delete.
            Assert.Equal("20", Campo(Of Label)(tela, "lblT_EQUIP").Text)

            ' A send straight after the cancel must still work, and it shows up as Ana in the
            ' clock grid.
            Clicar(tela, "btnMARCAR_LOCAL")
            Clicar(tela, "btnENVIAR")
            Assert.Contains("ANA " & Ana.Pis, Linhas(Equipamento(tela)))
            ' The cancelled delete goes on by itself on the clock: let it end inside this test.
            Threading.Thread.Sleep(Math.Max(0, 3000 - CInt((Date.UtcNow - inicio).TotalMilliseconds)))
        End Using
    End Sub

    ' ---- The rules the jobs rest on (TopData as the screen calls it) ----

    <Fact>
    Sub UmaDigitalVaiSozinhaDuasVaoJuntasEODedo2IgualAoDedo1NaoVolta()
        ' Ana sends only finger 1, Bruno an empty finger 1 with B2, and Carla both fingers. The
        ' expected rows are one for Ana, one for Bruno with B2 and two for Carla.
        NovoRelogio(Gerais.TModelo.InnerRepPlus, Ana, Bruno, Carla)
        NoBanco(Ana)
        NoBanco(Bruno)
        NoBanco(Carla)
        Dim topdata As New TopData
        Dim envio As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus) From {
            {Ana.Pis, New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "A1"}},
            {Bruno.Pis, New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "", .Template2 = "B2"}},
            {Carla.Pis, New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "C1", .Template2 = "C2"}}}

        Assert.True(topdata.EnviarDigitaisInnerRepPlus(envio))
        Assert.True(topdata.ReceberDigitaisInnerRepPlus(New List(Of String) From {Ana.Pis, Bruno.Pis, Carla.Pis}))

        Assert.Equal({"ANA " & Ana.Pis & " A1", "BRUNO " & Bruno.Pis & " B2", "CARLA " & Carla.Pis & " C1", "CARLA " & Carla.Pis & " C2"}, DigitaisNoBanco())
    End Sub

    <Fact>
    Sub OEnvioUsaAsChamadasLCSoComLeitorLC()
        NovoRelogio(Gerais.TModelo.InnerRepPlusV5, Ana)
        ' The simulated clock reports an LC reader. A send under the Nitgen selection must fail
        ' with a message, and the same send under LC must succeed.
        GravarMemoria("informacoes.txt", "leitor=LC")
        Dim topdata As New TopData
        Dim envio As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus) From {
            {Gerais.Somente_Numeros(Ana.Cpf), New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "A1", .Template2 = "A2"}}}
        Dim lista As New DataTable

        Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen
        Assert.False(topdata.EnviarDigitaisInnerRepPlusV5(envio))
        Assert.Contains("Erro ao enviar biometrias", Mensagens())

        Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.LC
        Assert.True(topdata.EnviarDigitaisInnerRepPlusV5(envio))
        Assert.True(topdata.ListarDigitaisInnerRepPlusV5(lista))
        ' The clock is keyed by CPF digits, yet the listing's cpf column must return Ana's masked
        ' CPF.
        Assert.Equal(Ana.Cpf, Assert.Single(lista.Rows.Cast(Of DataRow)())("cpf"))
    End Sub

    <Fact>
    Sub ChaveQueJaTemDigitaisEhApagadaEReenviada()
        ' Ana already holds ANA1 and ANA2 on the clock, and the new N1 and N2 must replace them.
        ' Receiving afterwards brings back only the new pair.
        NovoRelogio(Gerais.TModelo.InnerRepPlus, Ana)
        DigitaisNoRelogio(Ana)
        NoBanco(Ana)
        Dim topdata As New TopData
        Dim envio As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus) From {
            {Ana.Pis, New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "N1", .Template2 = "N2"}}}

        Assert.True(topdata.EnviarDigitaisInnerRepPlus(envio))
        Assert.True(topdata.ReceberDigitaisInnerRepPlus(New List(Of String) From {Ana.Pis}))
        Assert.Equal({"ANA " & Ana.Pis & " N1", "ANA " & Ana.Pis & " N2"}, DigitaisNoBanco())
    End Sub

    <Fact>
    Sub NoInnerRepOReenvioLevaSoODedo1EOReceberGuardaOsDoisDedos()
        ' Both rows carry Ana's Id, with N1 then N2. On Inner Rep, N1 comes back for both fingers.
        NovoRelogio(Gerais.TModelo.InnerRep, Ana)
        DigitaisNoRelogio(Ana)
        NoBanco(Ana)
        Dim topdata As New TopData
        Dim envio As New DataTable
        envio.Columns.Add("n_identificador", GetType(String))
        envio.Columns.Add("template", GetType(String))
        envio.Rows.Add(Ana.Id, "N1")
        envio.Rows.Add(Ana.Id, "N2")

        Assert.True(topdata.EnviarDigitaisInnerRep(envio))
        Assert.True(topdata.ReceberDigitaisInnerRep(New List(Of String) From {Ana.Id}))
        Assert.Equal({"ANA " & Ana.Id & " N1", "ANA " & Ana.Id & " N1"}, DigitaisNoBanco())
    End Sub

    <Fact>
    Sub OAvisoDeFuncionariosQueORelogioNaoTemListaDezChaves()
        NovoRelogio(Gerais.TModelo.InnerRepPlusV5)
        ' The clock has no employees, and the keys run from "00000000010" to "00000000020", eleven
        ' in all. Every key should fail, yet the call still returns True.
        Dim envio = Enumerable.Range(10, 11).ToDictionary(Function(i) "000000000" & i, Function(i) New TopData.DadosDigitaisInnerRepPlus With {.Template1 = "T" & i})
        Dim resultado As Boolean

        Dim aviso As String = Assert.Single(ResponderCaixas(Sub() resultado = New TopData().EnviarDigitaisInnerRepPlusV5(envio)))

        Assert.True(resultado)
        Assert.StartsWith("Não foi possível enviar digitais dos funcionários com os seguintes CPF:", aviso)
        ' Only the first ten keys, up to 19, are listed. The eleventh, 20, is left out, and "Entre
        ' outros..." marks that more were omitted.
        Assert.Contains("00000000019", aviso)
        Assert.DoesNotContain("00000000020", aviso)
        Assert.Contains("Entre outros...", aviso)
    End Sub

End Class
