''' <summary>
''' What the send and collection tests share: a simulated clock of their own at 127.0.0.1 and the
''' files the attendance system leaves in the data folder.
''' </summary>
Module RelogioDeTeste

    ''' <summary>A fresh data folder, a fresh memory for the simulated clock, and Gerais pointed at it.</summary>
    Function NovoRelogio(modelo As Gerais.TModelo) As String
        ' NovaPasta must come first: LigarRelogio builds the clock's memory folder under the
        ' Gerais.AppPath it sets.
        Dim pasta = NovaPasta()
        LigarRelogio()
        Gerais.Modelo = modelo
        ' Free barcode pattern and TCP rather than USB, so every send goes to the simulated clock
        ' over the network path.
        Gerais.PadraoBarras = Gerais.TPadraoBarras.PadraoLivre
        Gerais.HabilitarEnvioUsb = False
        Gerais.EnvioTcp = True
        Return pasta
    End Function

    ''' <summary>
    ''' A fresh memory for the simulated clock, in the data folder, and Gerais pointed at it: 127.0.0.1
    ''' with a valid responsible CPF.
    ''' </summary>
    Sub LigarRelogio()
        ' The environment variable names the folder the simulated clock uses as its memory.
        ' Memoria and GravarMemoria read it, and the child process started in the silent-mode test
        ' inherits it.
        Environment.SetEnvironmentVariable("RELOGIO_SIMULADO", Directory.CreateDirectory(Gerais.AppPath & "relogio").FullName)
        Gerais.IP = "127.0.0.1"
        Gerais.CpfResponsavel = "52998224725"
    End Sub

    ''' <summary>The lines of one file in the clock's memory.</summary>
    Function Memoria(nome As String) As String()
        Dim arquivo = Path.Combine(Environment.GetEnvironmentVariable("RELOGIO_SIMULADO"), nome)
        ' A missing file reads as no lines, so Assert.Empty can stand for "nothing was sent".
        Return If(File.Exists(arquivo), File.ReadAllLines(arquivo), New String() {})
    End Function

    Sub GravarMemoria(nome As String, ParamArray linhas() As String)
        ' With no lines given, this still creates the file, empty.
        File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("RELOGIO_SIMULADO"), nome), linhas)
    End Sub

    ''' <summary>
    ''' emp_sai.txt, equip_sai001.txt and fun_sai.txt in the fixed-width layouts frmENVIAR reads;
    ''' each employee is {cartão, nome, PIS ou CPF, senha}.
    ''' </summary>
    Sub ArquivosDeEnvio(pasta As String, ParamArray funcionarios()() As String)
        ' Zero-based offsets: "0" at 0, CNPJ at 1 (18 chars), address at 71 (100 chars), and the
        ' name at 286 (150 chars), 436 characters in all. Encoding.Default keeps "ã" as the reader
        ' expects.
        File.WriteAllText(pasta & "emp_sai.txt", "0" & "12.345.678/0001-95".PadRight(18) & Space(52) & "Rua das Flores, 100".PadRight(100) &
                          Space(100) & Space(12) & Space(3) & "Padaria Pão & Mel Ltda".PadRight(150), Text.Encoding.Default)
        File.WriteAllText(pasta & "equip_sai001.txt", "RELOGIO RECEPCAO".PadRight(51), Text.Encoding.Default)
        ' Each employee line is 102 characters: card 20, "   S" 4, name 50, PIS or CPF 11, 13
        ' spaces, password 4.
        File.WriteAllLines(pasta & "fun_sai.txt", funcionarios.Select(Function(f) f(0).PadRight(20) & "   S" & f(1).PadRight(50) & f(2).PadRight(11) &
                                                                      Space(13) & f(3).PadRight(4)), Text.Encoding.Default)
    End Sub

    ''' <summary>The rows of the rejected employees' window: identificador, nome, documento, motivo.</summary>
    Function Rejeitados(tela As frmENVIAR) As String()()
        ' Reaches frmENVIAR's rejection window and then that window's table, both by their field
        ' names.
        Dim tabela = Campo(Of DataTable)(Campo(Of frmREJEITADAS)(tela, "janela_rejeitados"), "dtREJEITADOS")
        Return tabela.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray.Select(Function(c) c.ToString).ToArray()).ToArray()
    End Function

End Module

''' <summary>
''' ENVIAR: employer, employees and settings to the clock (network or USB files), date and time, and
''' the messages that stop a send.
''' </summary>
Public Class EnvioTestes

    ''' <summary>
    ''' Runs once for each of the four models.
    ''' </summary>
    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub EnviarDeixaNoRelogioEmpregadorEmpregadosAceitosEConfiguracoes(modelo As Gerais.TModelo)
        Dim pasta = NovoRelogio(modelo)
        ' Sorted by card, the refused ones come last: the send still ends well.
        ArquivosDeEnvio(pasta, {"1", "MARIA APARECIDA DA SILVA", "12345678901", "1234"}, {"02", "JOSE SANTOS", "10987654321", "0000"},
                        {"2", "ANA CARTAO REPETIDO", "11122233344", "0000"}, {"3", "JOAO", "123", "0000"})

        Using tela As New frmENVIAR
            Chamar(tela, "EnviaDados")
            Dim recusados = Rejeitados(tela)
            ' Card "2" is refused as a repeat of "02", so cards are equal once leading zeros are
            ' ignored. "3" is refused for its three-digit document.
            Assert.Equal({"2", "3"}, recusados.Select(Function(r) r(0)))
            ' The label follows EquipamentoUsaCPF, so the same rejection reads CPF or PIS
            ' depending on the model.
            Assert.Equal({"Cartão repetido na lista", "Erro no cadastro do " & If(Gerais.EquipamentoUsaCPF, "CPF", "PIS")}, recusados.Select(Function(r) r(3)))
            Assert.Equal("123", recusados(1)(2))
        End Using

        Assert.EndsWith("Dados enviados com sucesso" & Environment.NewLine, Mensagens())
        ' "0000" is no password for the Plus and the Ponto 4.
        Dim semSenha = If(modelo = Gerais.TModelo.InnerRepPlus OrElse modelo = Gerais.TModelo.InnerPonto4, "", "0000")
        ' Each line is document;name;card;name;password;S. The fourth field keeps "MARIA
        ' APARECIDA" of the longer name, while "JOSE SANTOS" stays whole.
        Assert.Equal({"10987654321;JOSE SANTOS;02;JOSE SANTOS;" & semSenha & ";S", "12345678901;MARIA APARECIDA DA SILVA;1;MARIA APARECIDA;1234;S"},
                     Memoria("empregados.txt"))
        ' The company name arrives in capitals and with "&" turned into "E".
        Assert.Contains("razao_social=PADARIA PÃO E MEL LTDA", Memoria("empregador.txt"))
        Assert.Contains("local=RUA DAS FLORES, 100", Memoria("empregador.txt"))
        Assert.Contains("senha_relogio=000000", Memoria("configuracoes.txt"))
        ' No summer time is set up here, and its start still goes to the clock as 01/01/01 00:00.
        Assert.Contains(Memoria("configuracoes.txt"), Function(l) l.StartsWith("horario_verao=01/01/01 00:00"))
        If modelo <> Gerais.TModelo.InnerRep Then Assert.Contains(Memoria("configuracoes.txt"), Function(l) l.StartsWith("ajuste_biometrico="))
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub PrimeiroEnvioAUmRelogioVazioPedeConfirmacaoDoPadraoDoLeitor(modelo As Gerais.TModelo)
        Dim pasta = NovoRelogio(modelo)
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"})
        Dim pergunta = "O padrão do leitor de proximidade não poderá ser alterado após o primeiro envio. Tem certeza que deseja enviar o padrão Padrão Livre?"

        Using tela As New frmENVIAR
            ' Through the link's handler, which asks the question, rather than EnviaDados
            ' directly.
            Dim enviar = Sub() Chamar(tela, "lnkENVIAR_LinkClicked", Nothing, Nothing)
            ' Answering No sends nothing, not even the employer.
            Assert.Equal({pergunta}, ResponderCaixas(enviar, DialogResult.No))
            Assert.Empty(Memoria("empregador.txt"))

            Assert.Equal({pergunta}, ResponderCaixas(enviar, DialogResult.Yes))
            Assert.Contains("cnpj=12.345.678/0001-95", Memoria("empregador.txt"))

            ' The clock now holds the employer: no question.
            Assert.Empty(ResponderCaixas(enviar))
        End Using
        ' Two successes: the Yes run and the one with no question. The No run logged none.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Mensagens(), "Dados enviados com sucesso").Count)
    End Sub

    <Fact>
    Sub CadaCodigoDeRecusaChegaAJanelaDeRejeitadosComSeuMotivo()
        Dim pasta = NovoRelogio(Gerais.TModelo.InnerRep)
        ' One fault per employee: empty name, 17-digit card, card with a letter, a PIS used twice
        ' (the first one, card 4, is kept), and a password with a letter.
        ArquivosDeEnvio(pasta, {"1", "", "12345678901", "0000"}, {"12345678901234567", "CARTAO GRANDE", "12345678902", "0000"},
                        {"00000A1", "CARTAO COM LETRA", "12345678903", "0000"}, {"4", "ACEITO", "12345678904", "0000"},
                        {"5", "PIS REPETIDO", "12345678904", "0000"}, {"6", "SENHA COM LETRA", "12345678906", "12a4"})

        Using tela As New frmENVIAR
            Chamar(tela, "EnviaDados")
            ' Card "00000A1" shows as "A1" with its zeros stripped. The rows come in the order
            ' listed here, which is not the input order.
            Assert.Equal({"A1|CARTAO COM LETRA|12345678903|Erro no cadastro do Cartão",
                          "1||12345678901|Erro no cadastro do nome",
                          "12345678901234567|CARTAO GRANDE|12345678902|Nº Identificador inválido. Tamanho de 1 a 16 dígitos",
                          "5|PIS REPETIDO|12345678904|PIS repetido na lista",
                          "6|SENHA COM LETRA|12345678906|Erro no cadastro da senha"}, Rejeitados(tela).Select(Function(r) String.Join("|", r)))
        End Using
        Assert.Equal({"12345678904;ACEITO;4;ACEITO;0000;S"}, Memoria("empregados.txt"))
    End Sub

    <Fact>
    Sub JanelaDeRejeitadosAbreNaLinhaDaTelaDeEnvio()
        Dim pasta = NovoRelogio(Gerais.TModelo.InnerRep)
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"}, {"2", "RECUSADO", "123", "0000"})
        ' Not silent, so the rejection window really opens and the success message comes as a box.
        Gerais.Silence = False
        Dim linha As Threading.Thread = Nothing

        Using tela As New frmENVIAR
            Dim janela = Campo(Of frmREJEITADAS)(tela, "janela_rejeitados")
            ' Records the thread the window opens on, and closes it so the send is not held
            ' waiting.
            AddHandler janela.Shown, Sub()
                                         linha = Threading.Thread.CurrentThread
                                         janela.Close()
                                     End Sub
            tela.Show()
            Campo(Of RadioButton)(tela, "optTCP_IP").Checked = True
            ' The send runs on a worker thread, as the screen's OK starts it.
            Assert.Equal({"Dados enviados com sucesso"}, ResponderCaixas(Sub() Chamar(tela, "btnTIPO_ENVIO_OK_Click", Nothing, EventArgs.Empty)))
        End Using
        ' Restored before the last check, so a failure there does not leave later tests showing
        ' boxes.
        Gerais.Silence = True
        ' Although the send runs on a worker, the window must open on the test's own thread, the
        ' one that created the screen.
        Assert.Same(Threading.Thread.CurrentThread, linha)
    End Sub

    <Fact>
    Sub CpfComDigitoErradoOuRelogioForaDeAlcanceParamOEnvio()
        ' The first CPF differs from the valid 52998224725 only in its last digit. The others
        ' point at an address where no clock answers.
        Dim casos = {(Gerais.TModelo.InnerRepPlus, "127.0.0.1", "52998224724", "CPF Utilizado para Comunicação Inválido"),
                     (Gerais.TModelo.InnerRep, "192.0.2.1", "", "Ocorreu uma falha na comunicação com o REP"),
                     (Gerais.TModelo.InnerRepPlus, "192.0.2.1", "52998224725", "Erro ao enviar funcionários"),
                     (Gerais.TModelo.InnerRepPlusV5, "192.0.2.1", "52998224725", "Erro ao ler informações do equipamento, verifique as conexões de rede")}
        For Each caso In casos
            Dim pasta = NovoRelogio(caso.Item1)
            Gerais.IP = caso.Item2
            Gerais.CpfResponsavel = caso.Item3
            ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"})
            Using tela As New frmENVIAR
                Chamar(tela, "EnviaDados")
            End Using
            Assert.EndsWith(caso.Item4 & Environment.NewLine, Mensagens())
            ' A failed send leaves neither employees nor settings in the clock.
            Assert.Empty(Memoria("empregados.txt"))
            Assert.Empty(Memoria("configuracoes.txt"))
        Next
    End Sub

    <Fact>
    Sub EmpregadorSoVaiAoRelogioQuandoDifereDoQueEleGuarda()
        ' The Plus, with tipo_identificador and cei in its employer file.
        Dim pasta = NovoRelogio(Gerais.TModelo.InnerRepPlus)
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"})
        Using tela As New frmENVIAR
            Chamar(tela, "EnviaDados")
            Assert.Contains("tipo_identificador=1", Memoria("empregador.txt"))

            ' Neither the identifier type nor a CEI the file leaves empty is compared: no send.
            GravarMemoria("empregador.txt", Memoria("empregador.txt").Select(Function(l) l.Replace("tipo_identificador=1", "tipo_identificador=9").Replace("cei=", "cei=123")).ToArray())
            Chamar(tela, "EnviaDados")
            Assert.Contains("tipo_identificador=9", Memoria("empregador.txt"))

            ' A different local is.
            GravarMemoria("empregador.txt", Memoria("empregador.txt").Select(Function(l) If(l.StartsWith("local="), "local=OUTRO", l)).ToArray())
            Chamar(tela, "EnviaDados")
            ' The whole employer is written again: the identifier type goes back to 1 and cei to
            ' empty.
            Assert.Equal({"tipo_identificador=1", "cnpj=12.345.678/0001-95", "cei=", "razao_social=PADARIA PÃO E MEL LTDA", "local=RUA DAS FLORES, 100"}, Memoria("empregador.txt"))
        End Using
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub EnvioUsbGravaOsTresArquivosNaPastaEscolhida(modelo As Gerais.TModelo)
        Dim pasta = NovoRelogio(modelo)
        Gerais.HabilitarEnvioUsb = True
        Gerais.EnvioTcp = False
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"})
        Dim usb = Directory.CreateDirectory(pasta & "usb").FullName
        ' The field is set by reflection so the folder dialog never opens. An empty value stands
        ' for the dialog being cancelled.
        Dim caminho = GetType(frmENVIAR).GetField("m_caminhoDadosUsb", BindingFlags.Instance Or BindingFlags.NonPublic)

        Using tela As New frmENVIAR
            caminho.SetValue(tela, usb)
            Chamar(tela, "EnviaDados")
            Assert.EndsWith("Dados enviados com sucesso" & Environment.NewLine, Mensagens())
            ' Sorted by name because GetFiles gives no fixed order.
            Assert.Equal({"configuracoes.txt", "empregador.txt", "empregados.txt"}, Directory.GetFiles(usb).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
            Assert.StartsWith("12345678901;MARIA;1;", File.ReadAllText(Path.Combine(usb, "empregados.txt")))
            ' A USB send writes nothing to the simulated clock.
            Assert.Empty(Memoria("empregados.txt"))

            ' The folder dialog cancelled.
            caminho.SetValue(tela, String.Empty)
            Chamar(tela, "EnviaDados")
            Assert.EndsWith("Não foi possível gerar arquivo de Configurações" & Environment.NewLine, Mensagens())
        End Using
    End Sub

    <Fact>
    Sub ArquivoTlmVaiAoRelogioOuOEnvioParaComOMotivo()
        Dim pasta = NovoRelogio(Gerais.TModelo.InnerRep)
        Gerais.PadraoCracha = Gerais.TPadraoCracha.TLM
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"})
        ' The TLM file sits in the data folder, named after equipment 1.
        Dim tlm = pasta & "rep00001.CFG"
        File.WriteAllLines(tlm, {"TLM 1", "TLM 2"})

        Using tela As New frmENVIAR
            ' Three failing cases, each with its reason: a path that does not exist, an empty
            ' path, and the real file while it is locked.
            For Each caso In {(pasta & "nao_existe.CFG", "arquivo não encontrado."), ("", "arquivo de configuração não informado"), (tlm, "erro ao ler arquivo de configuração")}
                Gerais.CaminhoArquivoTLM = caso.Item1
                ' Held open by another, the file cannot be read.
                Using New FileStream(tlm, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    Chamar(tela, "EnviaDados")
                End Using
                Assert.EndsWith("Erro ao definir o arquivo TLM para o equipamento. Motivo: " & caso.Item2 & Environment.NewLine, Mensagens())
            Next
            ' No failing case wrote the TLM to the clock.
            Assert.Empty(Memoria("tlm.txt"))

            Gerais.CaminhoArquivoTLM = tlm
            Chamar(tela, "EnviaDados")
        End Using
        Assert.EndsWith("Dados enviados com sucesso" & Environment.NewLine, Mensagens())
        Assert.Equal({"TLM 1", "TLM 2"}, Memoria("tlm.txt"))
        ' The card format line that goes with the TLM pattern.
        Assert.Contains("formato_cartao=01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 02", Memoria("configuracoes.txt"))
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    <InlineData(Gerais.TModelo.InnerPonto4)>
    Sub DataEHoraDoComputadorFicamNoRelogio(modelo As Gerais.TModelo)
        NovoRelogio(modelo)
        Using tela As New frmENVIAR
            Chamar(tela, "EnviaDataHora")
        End Using
        Assert.EndsWith("Data e hora enviadas com sucesso" & Environment.NewLine, Mensagens())
        Dim relogio = Date.ParseExact(Memoria("data_hora.txt").Single(), "dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        ' Date.Now is read after the send, so the clock's time must fall within the minute before;
        ' seconds are enough precision.
        Assert.InRange(relogio, Date.Now.AddMinutes(-1), Date.Now)
    End Sub

    <Fact>
    Sub FirmwareDoRelogioDeOutraLinhaRecusaOModelo()
        NovoRelogio(Gerais.TModelo.InnerRepPlus)
        ' Firmware 5.1.0 makes the Plus refuse. Further on, 4.2.3 makes the v5 refuse.
        GravarMemoria("informacoes.txt", "firmware=5.1.0")
        Using tela As New frmENVIAR
            ' Returns False, so the caller stops before sending anything.
            Assert.False(CBool(Chamar(tela, "DefinirParametrosComunicacaoInnerRepPlus")))
            Assert.EndsWith("Modelo incorreto: Selecione o modelo Inner Rep Plus V5" & Environment.NewLine, Mensagens())

            Gerais.Modelo = Gerais.TModelo.InnerRepPlusV5
            GravarMemoria("informacoes.txt", "firmware=4.2.3")
            Chamar(tela, "EnviaDataHora")
            Assert.EndsWith("Modelo incorreto: Selecione o modelo Inner Rep Plus" & Environment.NewLine, Mensagens())
        End Using
        ' Neither refused model reached the point of writing the date and time.
        Assert.Empty(Memoria("data_hora.txt"))
    End Sub

    <Fact>
    Sub ModoSilenciosoEnviaEColetaSemJanelaEsperandoETerminaSozinho()
        Dim pasta = NovoRelogio(Gerais.TModelo.InnerRep)
        ' Writes the .ini, so the separate process can load the clock settings from the folder.
        Gerais.SalvaDados()
        ArquivosDeEnvio(pasta, {"1", "MARIA", "12345678901", "0000"}, {"2", "RECUSADO", "123", "0000"})
        GravarMemoria("afd.txt", "0000000013150120260800012345678901")

        ' {0} is replaced by the data folder. The first line sends with the date and time, the
        ' second collects.
        For Each opcoes In {"ENVIAR 1 ""{0}"" SILENCIOSO DATAHORA LISTA", "RECEBER 1 ""{0}"" SILENCIOSO"}
            Dim argumentos = """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "InnerRep.exe") & """ " & String.Format(opcoes, pasta)
            ' Run under mono with the test's environment, so it finds the same simulated clock.
            Using programa = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", argumentos) With {.UseShellExecute = False})
                ' Waits at most a minute and kills a process that hangs, so no stray run is left
                ' behind.
                Dim terminou = programa.WaitForExit(60000)
                If Not terminou Then programa.Kill()
                Assert.True(terminou, opcoes)
            End Using
        Next
        ' Each line of log.txt starts with "dd/MM/yyyy HH:mm:ss - ".
        Assert.Equal({"Data e hora enviadas com sucesso", "Dados enviados com sucesso"}, File.ReadAllLines(pasta & "log.txt").Select(Function(l) l.Substring(22)))
        Assert.Equal({"12345678901;MARIA;1;MARIA;0000;S"}, Memoria("empregados.txt"))
        ' The single type-3 record in afd.txt is what the collection wrote.
        Assert.Equal({"0000000013150120260800012345678901"}, File.ReadAllLines(pasta & "registros.txt"))
    End Sub

End Class
