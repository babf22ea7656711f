''' <summary>
''' What comes back from the clock: RECEBER's punch records with the NSR bookkeeping, and CONFIG's
''' "Receber" of the reader type.
''' </summary>
Public Class ColetaTestes

    ''' <summary>The clock's AFD: header, then NSR 1 type 2, NSR 2 type 3, NSR 3 type 4, NSR 4 type 3.</summary>
    Private ReadOnly afd As String() = {"0000000001000123456780001950000000000000PADARIA",
                                        "0000000012150120260800012345678901",
                                        "0000000023150120260801012345678901",
                                        "0000000034150120260900000000000000",
                                        "0000000043150120261200010987654321"}

    ''' <summary>
    ''' Runs once for each model. In the AFD above, the first nine digits hold the NSR and the tenth
    ''' the record type, so the same file tells each model which records are new and which type
    ''' counts.
    ''' </summary>
    <Theory>
    <InlineData(Gerais.TModelo.InnerRep)>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    Sub ReceberAcrescentaOsRegistrosTipo3DepoisDoUltimoNsrEGuardaONsr(modelo As Gerais.TModelo)
        Dim pasta = NovoRelogio(modelo)
        GravarMemoria("afd.txt", afd)
        ' With NSR 1 and 2 taken as already read, only NSR 3 (type 4) and NSR 4 (type 3) are left.
        ' Just afd(4) is expected, so type 4 is dropped.
        Gerais.UltimoNSRLido = 2

        Using tela As New frmRECEBER
            Chamar(tela, "ColetarRegistros")
            Assert.Equal({afd(4)}, File.ReadAllLines(pasta & "registros.txt"))
        End Using

        ' A run refused before any request (no CPF on Plus and v5) or cancelled (Inner Rep) keeps the NSR.
        Dim cpf = Gerais.CpfResponsavel
        ' An empty CPF makes the Plus and the v5 refuse before asking the clock. On the Inner Rep
        ' the close click below cancels the run instead.
        Gerais.CpfResponsavel = ""
        Using tela As New frmRECEBER
            ' Clicking Fechar before collecting is the cancellation. Either way nothing may be
            ' written, which the next collection proves by adding nothing.
            Chamar(tela, "btnFECHAR_Click", Nothing, EventArgs.Empty)
            Chamar(tela, "ColetarRegistros")
        End Using
        Assert.NotEqual("", Mensagens())
        ' The failure's message is removed here so that the empty-log check further on covers only
        ' the later, successful runs.
        File.Delete(pasta & "log.txt")
        Gerais.CpfResponsavel = cpf

        Using tela As New frmRECEBER
            ' Nothing new: nothing added.
            Chamar(tela, "ColetarRegistros")
            ' Still only afd(4): the refused run left the NSR at 4, so no record repeats.
            Assert.Equal({afd(4)}, File.ReadAllLines(pasta & "registros.txt"))

            ' Adds NSR 5 of type 3, which the next run must append after the line already kept,
            ' not write in its place.
            GravarMemoria("afd.txt", afd.Concat({"0000000053150120261801012345678901"}).ToArray())
            Chamar(tela, "ColetarRegistros")
        End Using
        Assert.Equal({afd(4), "0000000053150120261801012345678901"}, File.ReadAllLines(pasta & "registros.txt"))
        Assert.Equal("", Mensagens())
        ' Zeroing the value and reloading proves that NSR 5 was written to the data folder, not
        ' only held in memory.
        Gerais.UltimoNSRLido = 0
        Gerais.CarregaDados()
        Assert.Equal(5, Gerais.UltimoNSRLido)
    End Sub

    <Fact>
    Sub RelogioForaDeAlcanceDaSuaMensagemEONsrNaoMuda()
        ' A loop rather than a Theory, so that each model's message rides along with it; each pass
        ' gets a fresh folder from NovoRelogio.
        For Each caso In {(Gerais.TModelo.InnerRep, "Falha ao coletar dados do REP"),
                          (Gerais.TModelo.InnerRepPlus, "Não foi possível realizar a conexão com o equipamento"),
                          (Gerais.TModelo.InnerRepPlusV5, "Não foi possível realizar a conexão com o equipamento")}
            Dim pasta = NovoRelogio(caso.Item1)
            GravarMemoria("afd.txt", afd)
            ' An address reserved for documentation, where no clock answers.
            Gerais.IP = "192.0.2.1"
            Gerais.UltimoNSRLido = 2
            Using tela As New frmRECEBER
                Chamar(tela, "ColetarRegistros")
            End Using
            ' EndsWith because each log line starts with a timestamp.
            Assert.EndsWith(caso.Item2 & Environment.NewLine, Mensagens())
            ' ReadAllText would throw on a missing file, so the test also requires registros.txt
            ' to exist, only empty.
            Assert.Equal("", File.ReadAllText(pasta & "registros.txt"))
            Gerais.CarregaDados()
            Assert.Equal(2, Gerais.UltimoNSRLido)
        Next
    End Sub

    <Theory>
    <InlineData(Gerais.TModelo.InnerRepPlus)>
    <InlineData(Gerais.TModelo.InnerRepPlusV5)>
    Sub ReceberDoConfigLeOTipoDeLeitorDoRelogioEMostraSeusPadroes(modelo As Gerais.TModelo)
        NovoRelogio(modelo)
        Gerais.AdicionarModelosEquipamentosComboBox = True
        ' Nitgen and 7 are set beforehand, so the later checks show that the received reader type
        ' decides the values: LC gives 3, and a memory without a reader brings Nitgen's 8 back
        ' over the 7.
        Gerais.configuracoesBiometriaInner.BiometriaSelecionada = Gerais.TipoBiometria.Nitgen
        Gerais.configuracoesBiometriaInner.Identificacao = 7
        GravarMemoria("informacoes.txt", "leitor=LC")

        Using tela As New frmCONFIG
            tela.Show()
            ' One lambda, so the three receives below go through the same click handler on the
            ' same screen.
            Dim receber = Sub() Chamar(tela, "btnRECEBER_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"Configurações recebidas com êxito"}, ResponderCaixas(receber))
            Assert.Equal("LC", Campo(Of TextBox)(tela, "txtTIPO_BIOMETRIA").Text)
            Assert.Equal(3D, Campo(Of NumericUpDown)(tela, "txtIDENTIFICACAO").Value)

            ' A clock whose memory names no reader: Nitgen, with its defaults back.
            GravarMemoria("informacoes.txt")
            ResponderCaixas(receber)
            Assert.Equal("Nitgen", Campo(Of TextBox)(tela, "txtTIPO_BIOMETRIA").Text)
            Assert.Equal(8D, Campo(Of NumericUpDown)(tela, "txtIDENTIFICACAO").Value)

            ' The address on the screen, not the one saved before, is the one tried (the v5 checks it first).
            Campo(Of TextBox)(tela, "txtIP").Text = "192.0.2.1"
            ' No box here: the success box comes from a direct MsgBox, while the failure goes
            ' through the silent log.
            Assert.Empty(ResponderCaixas(receber))
            Assert.EndsWith(If(modelo = Gerais.TModelo.InnerRepPlusV5, "Erro ao ler informações do equipamento, verifique as conexões de rede",
                               "Erro ao ler tipo de biometria") & Environment.NewLine, Mensagens())
        End Using
    End Sub

End Class
