''' <summary>
''' The configuration job: what frmCONFIG saves comes back through Gerais.CarregaDados and shows
''' again on the screen.
''' </summary>
Public Class ConfiguracaoTestes

    ''' <summary>
    ''' Round trip: the screen saves, CarregaDados reads back into Gerais, and a new screen shows it
    ''' again.
    ''' </summary>
    <Fact>
    Sub ConcluirGravaOIniQueCarregaDadosEATelaLeemDeVolta()
        Dim pasta = NovaPasta()
        Gerais.AdicionarModelosEquipamentosComboBox = True

        Using tela As New frmCONFIG
            tela.Show()
            ' Set as a Byte, the type the check on the second screen compares against.
            Campo(Of ComboBox)(tela, "cboModelo").SelectedValue = CByte(Gerais.TModelo.InnerRepPlus)
            Campo(Of TextBox)(tela, "txtIP").Text = "127.0.0.1"
            ' The default-port and default-password boxes are unchecked so that the typed 3570 and
            ' 4321 are the values saved.
            Campo(Of CheckBox)(tela, "chkPADRAO_PORTA").Checked = False
            Campo(Of TextBox)(tela, "txtPORTA").Text = "3570"
            Campo(Of NumericUpDown)(tela, "nudDIGITOS").Value = 12
            Campo(Of MaskedTextBox)(tela, "mskCPF").Text = "52998224725"
            Campo(Of CheckBox)(tela, "chkPADRAO_SENHA_COMU").Checked = False
            Campo(Of TextBox)(tela, "txtSENHA_COMU").Text = "4321"
            Campo(Of CheckBox)(tela, "chkHABILITAR_VERAO").Checked = True
            Campo(Of MaskedTextBox)(tela, "mskVERAO_DATA_INI").Text = "01/11/2026"
            Campo(Of MaskedTextBox)(tela, "mskVERAO_HORA_INI").Text = "00:00"
            Campo(Of MaskedTextBox)(tela, "mskVERAO_DATA_FIM").Text = "20/02/2027"
            Campo(Of MaskedTextBox)(tela, "mskVERAO_HORA_FIM").Text = "23:59"
            Assert.True(CBool(Chamar(tela, "SalvaDados")))
        End Using

        ' The passwords are kept encrypted in the .ini.
        Dim ini As String = File.ReadAllText(pasta & "rep00001.ini")
        ' The plain password must not appear, yet its encrypted form must. This needs EncryptData
        ' to give the same text for the same input each time.
        Assert.DoesNotContain("4321", ini)
        Assert.Contains(Gerais.EncryptData("4321"), ini)

        ' Modelo is reset to another model before loading, so reading InnerRepPlus proves it came
        ' from the .ini.
        Gerais.Modelo = Gerais.TModelo.InnerRep
        Gerais.CarregaDados()
        Assert.Equal("127.0.0.1", Gerais.IP)
        Assert.Equal(3570, Gerais.PortaComu)
        Assert.Equal(Gerais.TModelo.InnerRepPlus, Gerais.Modelo)
        Assert.Equal("52998224725", Gerais.CpfResponsavel)
        Assert.False(Gerais.SenhaComuPadrao)
        Assert.Equal("4321", Gerais.SenhaComu)
        ' The clock password was never touched on the screen and loads as "123456".
        Assert.Equal("123456", Gerais.SenhaRelogio)
        Assert.True(Gerais.UsaHorarioVerao)
        ' The masks take day first: 01/11/2026 is 1 November 2026 and 20/02/2027 is 20 February
        ' 2027.
        Assert.Equal(New Date(2026, 11, 1), Gerais.VeraoDataIni)
        Assert.Equal("23:59", Gerais.VeraoHoraFim)
        Assert.Equal(New Date(2027, 2, 20), Gerais.VeraoDataFim)
        Assert.Equal(12, Gerais.DigitosCracha)

        Using tela As New frmCONFIG
            tela.Show()
            Assert.Equal("127.0.0.1", Campo(Of TextBox)(tela, "txtIP").Text)
            Assert.Equal(CByte(Gerais.TModelo.InnerRepPlus), Campo(Of ComboBox)(tela, "cboModelo").SelectedValue)
            Assert.Equal("4321", Campo(Of TextBox)(tela, "txtSENHA_COMU").Text)
            Assert.Equal("20/02/2027", Campo(Of MaskedTextBox)(tela, "mskVERAO_DATA_FIM").Text)
            Assert.Equal(12D, Campo(Of NumericUpDown)(tela, "nudDIGITOS").Value)

            ' Concluir with no change writes the same .ini.
            Assert.True(CBool(Chamar(tela, "SalvaDados")))
        End Using
        ' Saving again unchanged must give the very same text, so both the encryption and the
        ' order of keys must be stable.
        Assert.Equal(ini, File.ReadAllText(pasta & "rep00001.ini"))
    End Sub

    <Fact>
    Sub SemHorarioDeVeraoAsDatasGuardadasNaoVoltam()
        Dim pasta = NovaPasta()
        Gerais.UsaHorarioVerao = False
        ' A start date set while summer time is off, to show it does not survive.
        Gerais.VeraoDataIni = New Date(2026, 11, 1)
        Gerais.SalvaDados()

        Gerais.CarregaDados()
        Assert.False(Gerais.UsaHorarioVerao)
        ' The file holds "01/01/2001", but with summer time off the start loads as Date.MinValue.
        Assert.Equal(Date.MinValue, Gerais.VeraoDataIni)
        Assert.Contains("01/01/2001", File.ReadAllText(pasta & "rep00001.ini"))
    End Sub

    <Fact>
    Sub ConcluirRecusaIpVazioECpfCurtoSemGravar()
        Dim pasta = NovaPasta()
        Gerais.AdicionarModelosEquipamentosComboBox = True

        Using tela As New frmCONFIG
            tela.Show()
            ' Starts True, so the later False can only come from SalvaDados' result.
            Dim salvou As Boolean = True
            Campo(Of TextBox)(tela, "txtIP").Text = ""
            ' Exactly one box with this text. The lambda captures salvou because ResponderCaixas
            ' takes an Action.
            Assert.Equal({"Preencha o IP corretamente"}, ResponderCaixas(Sub() salvou = CBool(Chamar(tela, "SalvaDados"))))
            Assert.False(salvou)

            ' The Plus, v5 and Ponto 4 models need the responsible's 11-digit CPF.
            Campo(Of TextBox)(tela, "txtIP").Text = "127.0.0.1"
            Campo(Of ComboBox)(tela, "cboModelo").SelectedValue = CByte(Gerais.TModelo.InnerPonto4)
            ' Seven digits: short of the eleven these models require.
            Campo(Of MaskedTextBox)(tela, "mskCPF").Text = "5299822"
            Assert.Equal({"Preencha o cpf do responsável corretamente"}, ResponderCaixas(Sub() salvou = CBool(Chamar(tela, "SalvaDados"))))
            Assert.False(salvou)
        End Using

        ' Neither refusal created rep00001.ini.
        Assert.False(File.Exists(pasta & "rep00001.ini"))
    End Sub

End Class
