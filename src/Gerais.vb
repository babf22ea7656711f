Public Class Gerais

#Region "Propriedades"

    ''' <summary>
    ''' Número do equipamento (o NNNNN de repNNNNN.ini)
    ''' </summary>
    Public Shared EquipamentoNumero As Int32


    ''' <summary>
    ''' Pasta de dados (PASTA da linha de comando)
    ''' </summary>
    Public Shared AppPath As String

    ''' <summary>
    ''' IP do equipamento
    ''' </summary>
    Public Shared IP As String

    ''' <summary>
    ''' Porda de comunicação do equipamento
    ''' </summary>
    Public Shared PortaComu As Int32

    ''' <summary>
    ''' Chave de Comunicação Padrão
    ''' </summary>
    Public Shared ChaveComuPadrao As Boolean

    ''' <summary>
    ''' Chave de Comunicação
    ''' </summary>
    Public Shared ChaveComu As String

    ''' <summary>
    ''' Tipo de Rede para Comunicação
    ''' </summary>
    Public Shared TipoRede As TTipoRede

    ''' <summary>
    ''' Senha do Comunicador
    '''
    ''' </summary>
    Public Shared SenhaComuPadrao As Boolean

    ''' <summary>
    ''' Senha do Comunicador
    ''' </summary>
    Public Shared SenhaComu As String

    ''' <summary>
    ''' Senha de Operador de Relógio
    ''' </summary>
    Public Shared SenhaRelogioPadrao As Boolean

    ''' <summary>
    ''' Senha de Operador de Relógio
    ''' </summary>
    Public Shared SenhaRelogio As String


    ''' <summary>
    ''' Senha de Administrador de Biometria
    ''' </summary>
    Public Shared SenhaBioPadrao As Boolean

    ''' <summary>
    ''' Senha de Administrador de Biometria
    ''' </summary>
    Public Shared SenhaBio As String

    ''' <summary>
    ''' Padrao de Formato de Cartão
    ''' </summary>
    Public Shared PadraoCracha As TPadraoCracha

    ''' <summary>
    ''' Padrao de Formato de Código de Barras
    ''' </summary>
    Public Shared PadraoBarras As TPadraoBarras

    ''' <summary>
    ''' Padrão de Leitor de Proximidade
    ''' </summary>
    Public Shared PadraoProximidade As TPadraoProximidade

    ''' <summary>
    ''' Número de Dígutos para usar no cartão de ponto
    ''' </summary>
    Public Shared DigitosCracha As Int32

    ''' <summary>
    ''' Habilita ou desabilita a leitura do teclado
    ''' </summary>
    Public Shared HabilitarTeclado As Boolean

    ''' <summary>
    ''' Último NSR encontrado no equipamento
    ''' </summary>
    Public Shared UltimoNSRLido As Integer

    ''' <summary>
    ''' Utiliza Horário de Verão
    ''' </summary>
    Public Shared UsaHorarioVerao As Boolean

    ''' <summary>
    ''' Período Inicial do Horário de Verão
    ''' </summary>
    Public Shared VeraoDataIni As DateTime

    ''' <summary>
    ''' Período Inicial do Horário de Verão
    ''' </summary>
    Public Shared VeraoHoraIni As String

    ''' <summary>
    ''' Período Final do Horário de Verão
    ''' </summary>
    Public Shared VeraoDataFim As DateTime

    ''' <summary>
    ''' Período Final do Horário de Verão
    ''' </summary>
    Public Shared VeraoHoraFim As String

    ''' <summary>
    ''' Habilitar Módulo Biométrico
    ''' </summary>
    Public Shared HabilitarBiometria As Boolean

    Public Shared CpfResponsavel As String 'CPF está presente no arquivo INI.


    ''' <summary>
    ''' Configurações Biometricas Inner
    ''' </summary>
    Public Shared configuracoesBiometriaInner As New ConfiguracoesBiometria

    Public Class ConfiguracoesBiometria

        Property BiometriaSelecionada As TipoBiometria

        Property CapturaAdaptativa As Int32

        Property FiltroDigitalLatente As Int32

        Property Identificacao As Int32

        Property Verificacao As Int32

        Property TimeOut As Int32

        Property Lfd As Int32

        Property DuplicarDedo As Boolean

    End Class

    Private Const minhaChave As String = "InnerRep"

    Public Shared HabilitarEnvioUsb As Boolean

    Public Shared EnvioTcp As Boolean

    Public Const ERRO_CPF_INVALIDO As Int32 = 6

    Public Enum TFusoHorario As Byte

        FernandoNoronha = 2

        Brasilia = 3

        Amazonas = 4

        Acre = 5

    End Enum

    ''' <summary>
    ''' Caminho do arquivo TLM
    ''' </summary>
    Public Shared CaminhoArquivoTLM As String

#End Region

#Region " Construtor "

    ''' <summary>
    ''' Modelo que está sendo utilizado
    ''' </summary>
    Public Shared Modelo As TModelo = TModelo.InnerRep

#End Region

#Region " Métodos "

    Shared ReadOnly Property IpComunicacao As String
        Get
            Dim enderecoIp As Net.IPAddress = Nothing
            Return If(Not Net.IPAddress.TryParse(Gerais.IP, enderecoIp), Net.Dns.GetHostEntry(Gerais.IP).AddressList(0).ToString(), Gerais.IP)
        End Get
    End Property

    Public Enum TTipoRede As Byte

        Local = 0

        Remota = 1

    End Enum

    Public Enum TipoBiometria As Byte

        Nitgen = 0

        LC = 1

    End Enum

    ''' <summary>
    ''' Verifica Arquivo de configuração TLM
    ''' </summary>
    Public Shared Function RetornaCaminhoArquivoConfigTLM() As String

        Return String.Format("{0}rep{1}.CFG", Gerais.AppPath, EquipamentoNumero.ToString("00000"))

    End Function

    ''' <summary>
    ''' Retorna o caminho do arquivo de configurações
    ''' </summary>
    Public Shared Function RetornaCaminhoArquivoConfig() As String

        Return Gerais.AppPath & "rep" & EquipamentoNumero.ToString("00000") & ".ini"

    End Function

    ''' <summary>
    ''' Retorna o caminho do arquivo de configurações de equipamentos de saída
    ''' </summary>
    Public Shared Function RetornaCaminhoArquivoConfigEquipSai() As String

        Return Gerais.AppPath & "equip_sai" & EquipamentoNumero.ToString("000") & ".txt"

    End Function

    ''' <summary>
    ''' Método de encriptação
    ''' </summary>
    Public Shared Function EncryptData(ByVal xDATA As String) As String

        If xDATA = "" Then Return ""

        Dim DES As New Security.Cryptography.TripleDESCryptoServiceProvider
        Dim hashMD5 As New Security.Cryptography.MD5CryptoServiceProvider

        ' define a chave a ser utilizada para criptografia,
        ' pode ser uma string qualquer
        ' utilizando o algoritmo MD5
        DES.Key = hashMD5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(minhaChave))

        ' tipo de "cifra" a ser utilizada
        DES.Mode = Security.Cryptography.CipherMode.ECB

        ' cria o encriptador
        Dim DESEncrypter As Security.Cryptography.ICryptoTransform = DES.CreateEncryptor

        ' para fazer a transformação, deve ser utilizado em Bytes
        ' por isso é feita a conversão e posteriormente os dados
        ' criptografados são atribuídos à variável Buffer
        Dim Buffer As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(xDATA)

        ' Converte para Base64 ao gravar na string criptografada
        Return Convert.ToBase64String(DESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))

    End Function

    ''' <summary>
    ''' Método de decriptação
    ''' </summary>
    Public Shared Function DecryptData(ByVal xDATA As String) As String

        If xDATA = "" Then Return ""

        Dim DES As New Security.Cryptography.TripleDESCryptoServiceProvider
        Dim hashMD5 As New Security.Cryptography.MD5CryptoServiceProvider

        ' define a chave para a descriptografia
        ' esta chave DEVE ser a mesma utilizada na criptografia
        ' senão os dados não serão descriptografados corretamente
        ' utilizando o algoritmo MD5
        DES.Key = hashMD5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(minhaChave))

        ' tipo de "cifra" a ser utilizada
        DES.Mode = Security.Cryptography.CipherMode.ECB

        Dim DESDecrypter As Security.Cryptography.ICryptoTransform = DES.CreateDecryptor

        ' foi codificado em Base64, portando converte-se os dados
        Dim Buffer As Byte() = Convert.FromBase64String(xDATA)

        ' retorna a STRING desencriptada
        Return System.Text.ASCIIEncoding.ASCII.GetString(DESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))

    End Function

    ''' <summary>
    ''' Retorna o Formato Padrão de Cartão
    ''' </summary>
    Public Shared Function RetornaFormatoCartao(ByVal Padrao As TPadraoCracha, ByVal Digitos As Integer) As String

        Dim Formato As String = ""

        Select Case Padrao

            Case TPadraoCracha.PadraoLivre

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16"

            Case TPadraoCracha.Topdata

                Formato = "00 00 00 00 00 00 00 00 00 00 00 16 07 08 09 10"

            Case TPadraoCracha.T1000

                Formato = "00 00 00 00 00 00 00 00 00 00 00 00 00 13 14 15"

            Case TPadraoCracha.Wiegand

                Formato = "00 00 00 00 00 00 00 00 00 00 00 12 13 14 15 16"

            Case TPadraoCracha.WiegandComFC

                Formato = "00 00 00 00 00 00 00 00 09 10 11 12 13 14 15 16"

            Case TPadraoCracha.TLM

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 02"

        End Select

        Return Formato

    End Function

    ''' <summary>
    ''' Retorna o padrão de formato de código de Barras
    ''' </summary>
    Public Shared Function RetornaFormatoBarra(ByVal Padrao As TPadraoBarras) As String

        Dim Formato As String = ""

        Select Case Padrao

            Case TPadraoBarras.PadraoLivre

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16"

            Case TPadraoBarras.Topdata

                Formato = "00 00 00 00 00 00 00 00 00 00 00 16 07 08 09 10"

            Case TPadraoBarras.T1000

                Formato = "00 00 00 00 00 00 00 00 00 00 00 00 00 13 14 15"

            Case TPadraoBarras.DMP

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 01"

            Case TPadraoBarras.DMP2de5

                Formato = "00 01 02 03 04 05 06 07 08 09 10 11 12 13 14 15"

            Case TPadraoBarras.TLM

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16 02"

        End Select

        Return Formato

    End Function

    ''' <summary>
    ''' Retorna o padrão de formato do Leitor de Proximidade
    ''' </summary>
    Public Shared Function RetornaFormatoProximidade(ByVal Padrao As TPadraoProximidade) As String

        Dim Formato As String = ""

        Select Case Padrao

            Case TPadraoProximidade.Abatrack

                Formato = "01 02 03 04 05 06 07 08 09 10 11 12 13 14 15 16"

            Case TPadraoProximidade.Wiegand

                Formato = "00 00 00 00 00 00 00 00 00 00 00 12 13 14 15 16"

            Case TPadraoProximidade.WiegandFC

                Formato = "00 00 00 00 00 00 00 00 09 10 11 12 13 14 15 16"

        End Select

        Return Formato

    End Function

    ''' <summary>
    ''' Retorna o nome do formato de cartão, dado um padrão
    ''' </summary>
    ''' <param name="Padrao">Padrão de barras utilizado</param>
    ''' <returns>Nome do formato padrão de barras</returns>
    Public Shared Function RetornarNomeFormatoPadrao(ByVal Padrao As TPadraoBarras) As String

        Select Case Padrao
            Case TPadraoBarras.PadraoLivre
                Return "Padrão Livre"
            Case TPadraoBarras.Topdata
                Return "Topdata"
            Case TPadraoBarras.T1000
                Return "T1000"
            Case TPadraoBarras.DMP
                Return "Formato Padrão DMP"
            Case TPadraoBarras.DMP2de5
                Return "Formato Padrão DMP 2 de 5 Intercalados"
            Case TPadraoBarras.TLM
                Return "Formato Padrão TLM"
            Case Else
                Return ""
        End Select

    End Function

    Public Shared DesabilitaComboModelo As Boolean

    ''' <summary>
    ''' Carrega os Dados do Arquivo
    ''' </summary>
    Public Shared Sub CarregaDados()

        IP = ""
        ChaveComuPadrao = True
        ChaveComu = ""
        SenhaComuPadrao = True
        SenhaComu = ""
        SenhaRelogioPadrao = True
        SenhaRelogio = ""
        SenhaBioPadrao = True
        SenhaBio = ""
        PadraoCracha = TPadraoCracha.PadraoLivre
        DigitosCracha = 10
        UltimoNSRLido = 0
        UsaHorarioVerao = False
        VeraoDataIni = DateTime.MinValue
        VeraoHoraIni = ""
        VeraoDataFim = DateTime.MinValue
        VeraoHoraFim = ""
        HabilitarBiometria = True
        CpfResponsavel = String.Empty
        HabilitarEnvioUsb = False
        DesativarICMP = 0
        configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen
        configuracoesBiometriaInner.CapturaAdaptativa = 1
        configuracoesBiometriaInner.FiltroDigitalLatente = 1
        configuracoesBiometriaInner.Identificacao = 8
        configuracoesBiometriaInner.Verificacao = 5
        configuracoesBiometriaInner.TimeOut = 5
        configuracoesBiometriaInner.Lfd = 0
        configuracoesBiometriaInner.DuplicarDedo = False

        ' Caminho do Arquivo
        Gerais.CaminhoArquivoTLM = RetornaCaminhoArquivoConfigTLM()

        ' Retorna Arquivo
        Dim mArq As String = RetornaCaminhoArquivoConfig()

        ' Se o arquivo existir, carrega as senhas
        If System.IO.File.Exists(mArq) Then

            Using Sr As New System.IO.StreamReader(mArq, System.Text.Encoding.Default)
                IP = Sr.ReadLine
                ChaveComuPadrao = Sr.ReadLine
                ChaveComu = DecryptData(Sr.ReadLine)
                SenhaComuPadrao = Sr.ReadLine
                SenhaComu = DecryptData(Sr.ReadLine)
                SenhaRelogioPadrao = Sr.ReadLine
                SenhaRelogio = DecryptData(Sr.ReadLine)
                SenhaBioPadrao = Sr.ReadLine
                SenhaBio = DecryptData(Sr.ReadLine)
                PadraoCracha = CByte(Sr.ReadLine)
                DigitosCracha = Sr.ReadLine
                HabilitarTeclado = CBool(Sr.ReadLine)
                UltimoNSRLido = CInt(Sr.ReadLine)
                'Horário de Verão
                UsaHorarioVerao = CBool(Sr.ReadLine)
                If UsaHorarioVerao Then
                    VeraoDataIni = Date.ParseExact(Sr.ReadLine, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                    VeraoHoraIni = Sr.ReadLine
                    VeraoDataFim = Date.ParseExact(Sr.ReadLine, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                    VeraoHoraFim = Sr.ReadLine
                Else
                    'move os nullos
                    Sr.ReadLine()
                    Sr.ReadLine()
                    Sr.ReadLine()
                    Sr.ReadLine()
                End If

                If Not Sr.EndOfStream Then
                    HabilitarBiometria = CBool(Sr.ReadLine)
                End If

                If Not Sr.EndOfStream Then
                    Int32.TryParse(Sr.ReadLine, PortaComu)
                End If

                If Not Sr.EndOfStream Then
                    TipoRede = CByte(Sr.ReadLine)
                End If

                If Not Sr.EndOfStream Then
                    Dim outroModelo As TModelo = CByte(Sr.ReadLine)

                    If Modelo = TModelo.InnerRepPlusV5 Then
                        Modelo = TModelo.InnerRepPlusV5
                    ElseIf Modelo = TModelo.InnerPonto4 Then
                        Modelo = TModelo.InnerPonto4
                    Else
                        Modelo = outroModelo
                    End If
                End If

                ' CPF do Administrador da Comunicação
                If Not Sr.EndOfStream Then
                    CpfResponsavel = Sr.ReadLine
                End If

                If Not Sr.EndOfStream Then
                    HabilitarEnvioUsb = CBool(Sr.ReadLine)
                End If

                'Formato padrao
                If Not Sr.EndOfStream Then
                    PadraoBarras = CByte(Sr.ReadLine)
                    PadraoProximidade = CByte(Sr.ReadLine)
                End If

                'Configurações Biometricas
                If Not Sr.EndOfStream Then
                    configuracoesBiometriaInner.BiometriaSelecionada = CByte(Sr.ReadLine)
                    configuracoesBiometriaInner.CapturaAdaptativa = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.FiltroDigitalLatente = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.Identificacao = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.Verificacao = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.TimeOut = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.Lfd = Convert.ToInt32(Sr.ReadLine)
                    configuracoesBiometriaInner.DuplicarDedo = Convert.ToBoolean(Sr.ReadLine)
                End If

                'Caminho Arquivo TLM
                If Not Sr.EndOfStream Then
                    CaminhoArquivoTLM = Sr.ReadLine
                End If

                'Ativar/Desativar sinal ICMP
                If Not Sr.EndOfStream Then
                    DesativarICMP = Convert.ToInt32(Sr.ReadLine)
                End If

                'Fuso Horário
                If Not Sr.EndOfStream Then
                    FusoHorario = CByte(Sr.ReadLine)
                End If

            End Using

        End If

    End Sub

    ''' <summary>
    ''' Salva os Dados do Arquivo
    ''' </summary>
    Public Shared Sub SalvaDados()

        Using Sw As New System.IO.StreamWriter(RetornaCaminhoArquivoConfig, False, System.Text.Encoding.Default)

            Sw.WriteLine(IP)
            Sw.WriteLine(ChaveComuPadrao.ToString)
            Sw.WriteLine(EncryptData(ChaveComu))
            Sw.WriteLine(SenhaComuPadrao.ToString)
            Sw.WriteLine(EncryptData(SenhaComu))
            Sw.WriteLine(SenhaRelogioPadrao.ToString)
            Sw.WriteLine(EncryptData(SenhaRelogio))
            Sw.WriteLine(SenhaBioPadrao.ToString)
            Sw.WriteLine(EncryptData(SenhaBio))
            Sw.WriteLine(CByte(PadraoCracha).ToString)
            Sw.WriteLine(DigitosCracha.ToString)
            Sw.WriteLine(HabilitarTeclado.ToString)
            Sw.WriteLine(UltimoNSRLido.ToString)

            Sw.WriteLine(UsaHorarioVerao.ToString)
            If UsaHorarioVerao Then
                Sw.WriteLine(VeraoDataIni.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
                Sw.WriteLine(VeraoHoraIni)
                Sw.WriteLine(VeraoDataFim.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
                Sw.WriteLine(VeraoHoraFim)
            Else
                Sw.WriteLine("01/01/2001")
                Sw.WriteLine("00:00")
                Sw.WriteLine("01/01/2001")
                Sw.WriteLine("00:00")
            End If
            Sw.WriteLine(HabilitarBiometria.ToString())

            Sw.WriteLine(PortaComu.ToString)

            Sw.WriteLine(CByte(TipoRede).ToString)
            Sw.WriteLine(CByte(Modelo).ToString)
            Sw.WriteLine(CpfResponsavel)
            Sw.WriteLine(HabilitarEnvioUsb.ToString)
            Sw.WriteLine(CByte(PadraoBarras).ToString)
            Sw.WriteLine(CByte(PadraoProximidade).ToString)
            Sw.WriteLine(CByte(configuracoesBiometriaInner.BiometriaSelecionada).ToString)
            Sw.WriteLine(configuracoesBiometriaInner.CapturaAdaptativa.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.FiltroDigitalLatente.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.Identificacao.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.Verificacao.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.TimeOut.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.Lfd.ToString)
            Sw.WriteLine(configuracoesBiometriaInner.DuplicarDedo.ToString)
            Sw.WriteLine(CaminhoArquivoTLM)
            Sw.WriteLine(DesativarICMP.ToString)
            If Modelo = TModelo.InnerRepPlusV5 Then
                Sw.WriteLine(CByte(FusoHorario).ToString)
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Força Log
    ''' </summary>
    Public Shared Silence As Boolean = False

    ''' <summary>
    ''' Apresenta a Mensagem
    ''' </summary>
    Public Shared Sub Mensagem(ByVal Texto As String, style As MsgBoxStyle)

        If Silence Then

            SyncLock GetType(Gerais)

                Using sw As New System.IO.StreamWriter(AppPath & "log.txt", True, System.Text.Encoding.Default)
                    sw.WriteLine(DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & " - " & Texto)
                End Using

            End SyncLock

        Else

            MsgBox(Texto, style)

        End If

    End Sub

    ''' <summary>
    ''' Tratar entradas do CPF
    ''' </summary>
    Public Shared Function Somente_Numeros(campo As Object) As String

        If campo Is Nothing Then Return String.Empty

        Dim result As New System.Text.StringBuilder
        Dim input As String = campo.ToString

        For i As Int32 = 0 To input.Length - 1
            If Char.IsNumber(input.Chars(i)) Then result.Append(input.Chars(i))
        Next

        If (result.Length = 0) Then result.Append("0")

        Return result.ToString

    End Function

    ''' <summary>
    ''' Preencher o campo Numero de Inscrição no formato xxx.xxx.xxx-xx
    ''' </summary>
    Public Shared Function PreencherMascaraCpf(cpf As String) As String

        If String.IsNullOrEmpty(cpf) Then Return String.Empty

        Dim part1, Part2, part3 As String

        part1 = cpf.Substring(0, 3)
        Part2 = cpf.Substring(3, 3)
        part3 = cpf.Substring(6, 3)

        Dim part4 = cpf.Substring(9, 2)
        Dim inscricao As String = part1 & "." & Part2 & "." & part3 & "-" & part4
        Return inscricao

    End Function

    'Escreve em arquivo um log interno com a data e hora
    Public Shared Sub Log(ParamArray texto() As String)
        Using w As New IO.StreamWriter(IO.Path.Combine(AppPath, "log-comu-topdata.txt"), True)
            w.WriteLine(New String("-"c, 80))
            w.WriteLine(DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss"))
            w.WriteLine(EquipamentoNumero)
            w.WriteLine(texto.Aggregate(Function(acc, x) acc & " " & x))
            w.WriteLine()
        End Using
    End Sub

    Public Shared Function ConverterFusoHorarioParaCombo(fusoEscolhido As TFusoHorario) As Int32

        Select Case fusoEscolhido

            Case TFusoHorario.FernandoNoronha : Return 0
            Case TFusoHorario.Brasilia : Return 1

            Case TFusoHorario.Amazonas : Return 2
            Case TFusoHorario.Acre : Return 3

            Case Else
                Gerais.Mensagem("Tipo de Fuso Horário inválido. No lugar, será selecionado o fuso horário de Brasília.", MsgBoxStyle.Exclamation)
                Return 1

        End Select

    End Function

    Public Shared Function ConverterComboParaFusoHorario(index As Int32) As TFusoHorario

        Select Case index

            Case 0 : Return TFusoHorario.FernandoNoronha
            Case 1 : Return TFusoHorario.Brasilia
            Case 2 : Return TFusoHorario.Amazonas
            Case 3 : Return TFusoHorario.Acre

            Case Else
                Gerais.Mensagem("Tipo de Fuso Horário inválido. No lugar, será selecionado o fuso horário de Brasília.", MsgBoxStyle.Exclamation)
                Return TFusoHorario.Brasilia

        End Select

    End Function

    ''' <summary>
    ''' Configura porta, IP, CPF entre outras configurações de conexão para o equipamento InnerRepPlusV5 conseguir se comunicar
    ''' </summary>
    ''' <param name="innerRepPlusV5">Instância do equipamento InnerRepPlusV5</param>
    ''' <returns>Retorna TRUE se conseguir configurar os dados, retornar FALSE se ocorrer erro</returns>
    Public Shared Function ConsistirDadosComunicacaoInnerRepPlusV5(ByVal innerRepPlusV5 As Sdk_Inner_Rep.InnerRepPlus_V5, Optional validarVersaoFirmware As Boolean = True) As Boolean

        ' Consiste e carrega os dados de comunicação
        If PortaComu > 0 Then innerRepPlusV5.DefinirPortaComunicacao(PortaComu)

        innerRepPlusV5.DefinirModeloRede(TipoRede)

        ' Verifica se o CPF do Administrador de Relógio foi informado
        If String.IsNullOrEmpty(CpfResponsavel) Then

            Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False

        End If

        ' Caso o retorno seja inválido, então para a rotina
        Select Case innerRepPlusV5.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

            Case 0
                ' ok

            Case ERRO_CPF_INVALIDO

                Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
                Return False

            Case Else

                Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
                Return False

        End Select

        If validarVersaoFirmware Then
            If innerRepPlusV5.SolicitarInformacoesRep = 1 Then

                Mensagem("Erro ao ler informações do equipamento, verifique as conexões de rede", MsgBoxStyle.Critical)
                Return False

            Else

                ' Pega a versão do Firmware
                Dim versaoFirmware As String = innerRepPlusV5.LerVersaoFirmware

                If String.IsNullOrEmpty(versaoFirmware) OrElse Not versaoFirmware.Substring(0, 1) = "5" Then

                    Mensagem("Modelo incorreto: Selecione o modelo Inner Rep Plus", MsgBoxStyle.Exclamation)
                    Return False

                End If

            End If
        End If


        Return True

    End Function

    ''' <summary>
    ''' Retorna se o equipamento usa o CPF
    ''' </summary>
    Public Shared Function EquipamentoUsaCPF() As Boolean

        Return (Modelo = TModelo.InnerRepPlusV5 OrElse Modelo = TModelo.InnerPonto4)

    End Function


#End Region

#Region " I/O Topdata "


    ''' <summary>Opções de envio de arquivo via USB</summary>
    Public Enum TipoEnvioUsb As Int32
        Empregador = 1
        Empregados = 2
        ConfiguracoesRep = 15

#Region "Enums Plus V5"
        EmpregadorV5 = 40
        EmpregadosV5 = 42
        ConfiguracoesRepV5 = 38
#End Region

    End Enum

    Public Enum TPadraoProximidade As Byte

        Abatrack = 0
        Wiegand = 1
        WiegandFC = 2

    End Enum

    Public Enum ResultadoComunicacao

        Sucesso = 0
        Erro = 1
        TimeOut = 2
        Repouso = 3
        Aguardando = 4

    End Enum

    Public Enum TPadraoCracha As Byte

        PadraoLivre = 0
        Topdata = 1
        T1000 = 2
        Wiegand = 3
        WiegandComFC = 4
        TLM = 5

    End Enum

    Public Enum TPadraoBarras As Byte

        PadraoLivre = 0
        Topdata = 1
        T1000 = 2
        DMP = 3
        DMP2de5 = 4
        TLM = 5

    End Enum

    Public Enum ResultadoArquivoTLM

        Sucesso = 0
        ArquivoNaoEncontrado = 1
        InformarArquivoCFG = 2
        ErroLerArquivo = 3

    End Enum

    ''' <summary>
    ''' Modelos de equipamentos
    ''' </summary>
    Public Enum TModelo As Byte

        InnerRep = 0
        InnerRepPlus = 1
        InnerRepPlusV5 = 2
        InnerPonto4 = 3

    End Enum

#End Region

    Public Shared ListaEquipamentosVerificarBobina As New Generic.List(Of Int32)

    Public Shared AgendDataHora As Boolean = False
    Public Shared AgendLista As Boolean = False
    Public Shared AgendHorarios As Boolean = False
    Public Shared AgendSirene As Boolean = False
    Public Shared AgendColeta As Boolean = False

    Public Shared DesativarICMP As Int32

    ''' <summary>
    ''' Fuso Horário do Equipamento
    ''' </summary>
    Public Shared FusoHorario As TFusoHorario

    ''' <summary>
    ''' Determina se o combo de Modelo(s) será populado com equipamentos
    ''' </summary>
    Public Shared AdicionarModelosEquipamentosComboBox As Boolean

End Class
