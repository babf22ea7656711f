' Exchanges fingerprint templates between the application and several clock models through two SDK
' objects. The InnerRep methods share one InnerRepSdk field, while the InnerRepPlus,
' InnerRepPlusV5 and InnerPonto4 methods each create a fresh InnerRepPlusSDK or InnerRepPlus_V5.
' Every operation runs in the same order: set the port and network model, set the communication
' parameters, reset the SDK's biometric list, fill it, trigger the device exchange, then read the
' result list entry by entry. Send and delete calls poll the device every 300 ms and check the
' Cancelou flag on each pass. Received templates go to FuncionariosDigitais.SalvarDigital, and
' sends that report code 4 are deleted and then sent again through a nested call.
Imports System.Text
Imports Sdk_Inner_Rep

''' <summary>
''' Instances keep two pieces of state between calls: the Cancelou flag and the shared InnerRep SDK
''' object. Apart from these, the work of each public method stays inside that call.
''' </summary>
Public Class TopData

    ''' <summary>
    ''' Holds the pair of templates for one employee, keyed by the dictionary passed to the send
    ''' methods. A Nothing or empty field counts as an absent finger. When both fields are filled,
    ''' the two-finger include call is used; otherwise a single template is sent.
    ''' </summary>
    Public Class DadosDigitaisInnerRepPlus
        Public Template1 As String
        Public Template2 As String
    End Class

    ''' <summary>
    ''' No method in this class clears this flag. Once a caller sets it to True, every later polling
    ''' loop returns False on its first positive code until the caller resets it.
    ''' </summary>
    Private _Cancelou As Boolean
    ''' <summary>
    ''' This one instance serves every InnerRep method, including the nested delete and resend calls
    ''' made from EnviarDigitaisInnerRep. Each call redefines the port, network, parameters and
    ''' biometric model and clears the list, so nothing carries over from the previous call.
    ''' </summary>
    Private ReadOnly m_innerRep As New InnerRepSdk

    ''' <summary>
    ''' Maps identifiers to employee names for the listing methods and persists received templates
    ''' through SalvarDigital.
    ''' </summary>
    Private ReadOnly m_funcionariosDigitais As New FuncionariosDigitais

    ''' <summary>
    ''' These constants are passed to SalvarDigital as the type tag for saved templates. InnerRep
    ''' receives use the first one. InnerRepPlus, V5 and InnerPonto4 receives all use the second.
    ''' </summary>
    Public Const TIPO_BIOMETRIA_INNERREP As String = "16"
    Public Const TIPO_BIOMETRIA_INNERREPPLUS As String = "17"

    ''' <summary>
    ''' Cancelou is read only inside polling loops and in the InnerRep read loops. Setting it does
    ''' not interrupt the setup steps or the single-shot SDK requests.
    ''' </summary>
    Public Property Cancelou() As Boolean
        Get
            Return _Cancelou
        End Get
        Set(ByVal value As Boolean)
            _Cancelou = value
        End Set
    End Property

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ListarDigitaisInnerRepPlus(ByRef tabelaDigitais As DataTable) As Boolean
        ' Fills the caller's table with one row per biometric entry the device reports, pairing
        ' the PIS read from the device with the name looked up locally. Columns are added on every
        ' call, so the table must not already contain n_pis or nome; DataTable raises an exception
        ' for duplicate column names.
        Dim retorno As Integer
        Dim innerRepPlus As New InnerRepPlusSDK
        ' The port is only overridden when PortaComu is positive. A zero or negative value leaves
        ' the SDK's own port setting.
        If PortaComu > 0 Then
            innerRepPlus.DefinirPortaComunicacao(PortaComu)
        End If
        innerRepPlus.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' The CPF is sent together with the IP, key and ICMP flag. Setup fails here before any
        ' list work starts.
        retorno = innerRepPlus.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)


        ' ERRO_CPF_INVALIDO from DefinirParametrosComunicacao is reported as an invalid CPF, and any other
        ' non-zero value as a general setup failure. The empty check above stops a missing CPF
        ' before the SDK is called.
        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        ' The list is reset before the request so entries from an earlier use of the SDK object
        ' cannot mix into the count read below.
        innerRepPlus.InicializarListaBio()
        If innerRepPlus.SolicitarListaBioEmpregados() <> 0 Then
            Gerais.Mensagem("Erro ao listar biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        ' The count is read once after the request. A count of zero skips the loop and returns
        ' True with only the two columns added.
        Dim qtd As Integer = innerRepPlus.LerQtdeListaBio()
        tabelaDigitais.Columns.Add("n_pis", GetType(String))
        tabelaDigitais.Columns.Add("nome", GetType(String))
        For pos As Integer = 0 To qtd - 1
            ' LerPis reads from the position selected here, so the position call must come first.
            ' A non-zero result aborts, and rows added so far stay in the caller's table.
            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Critical)
                Return False
            End If

            Dim PIS As String = innerRepPlus.LerPis()
            ' The name comes from a local lookup by the PIS read from the device, not from the
            ' device itself.
            tabelaDigitais.Rows.Add(PIS, m_funcionariosDigitais.RetornarNomeFuncionarioPorPis(PIS))
        Next

        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ReceberDigitaisInnerRepPlus(ByVal listaPis As List(Of String)) As Boolean

        ' Asks the device for the templates of the given PIS list and saves them with the tag in
        ' TIPO_BIOMETRIA_INNERREPPLUS. SalvarDigital is called only after every entry has been
        ' read, so any error return leaves nothing saved.
        Dim tabelaDigitais As New DataTable
        Dim innerRepPlus As New InnerRepPlusSDK
        Dim template As Byte()
        Dim template2 As Byte()
        Dim mesmoTemplate As Boolean
        Dim Pis As String

        'criar tabela onde vão ficar as digitais lidas 
        tabelaDigitais.Columns.Add("n_pis", GetType(String))
        ' Templates are stored as byte arrays, and the dedo column records whether a row came from
        ' the first or second template.
        tabelaDigitais.Columns.Add("template", GetType(Byte()))
        tabelaDigitais.Columns.Add("dedo", GetType(Integer))


        If PortaComu > 0 Then
            innerRepPlus.DefinirPortaComunicacao(PortaComu)
        End If
        ' The setup steps follow the same order and produce the same messages as
        ' ListarDigitaisInnerRepPlus.
        innerRepPlus.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim retorno As Integer = innerRepPlus.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        ' The list starts empty and is then filled with the requested PIS values. The device
        ' answers only for entries in this list.
        innerRepPlus.InicializarListaBio()

        ' VB identifiers ignore case, so this loop writes into the Pis variable declared above
        ' rather than a new one.
        For Each PIS In listaPis
            If innerRepPlus.IncluirPisEmpregadoListaBio(PIS) <> 0 Then
                Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Template retrieval is a single request with no polling. Any non-zero result aborts
        ' before anything is read.
        If innerRepPlus.SolicitarTemplatesListaBio() <> 0 Then
            Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            ' Both template strings are converted with UTF-16 little-endian, two bytes per
            ' character. For example, a 400-character template becomes an 800-byte array.
            template = Encoding.Unicode.GetBytes(innerRepPlus.LerTemplate())
            template2 = Encoding.Unicode.GetBytes(innerRepPlus.LerTemplate2())
            ' The byte arrays are compared so an identical second template is not stored as a
            ' separate finger.
            mesmoTemplate = ChecarTemplatesIguais(template, template2)

            Pis = innerRepPlus.LerPis()
            ' Finger 1 is always added. Finger 2 is added only when its bytes differ. For example,
            ' if LerTemplate and LerTemplate2 return the same string, one row is saved for that
            ' PIS; if both return empty strings, the two zero-length arrays compare equal and a
            ' single empty template row is saved.
            tabelaDigitais.Rows.Add(Pis, template, 1)
            If Not mesmoTemplate Then      'caso os templetes sejam iguais oculto a digital duplicada
                tabelaDigitais.Rows.Add(Pis, template2, 2)
            End If

        Next

        ' All rows go to storage in one call after the loop.
        m_funcionariosDigitais.SalvarDigital(tabelaDigitais, TIPO_BIOMETRIA_INNERREPPLUS)
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ExcluirDigitaisInnerRepPlus(ByVal listaPis As List(Of String)) As Boolean

        ' Asks the device to delete the templates of every PIS in the list, then requires every
        ' result entry to report 1.
        Dim innerRepPlus As New InnerRepPlusSDK
        If PortaComu > 0 Then
            innerRepPlus.DefinirPortaComunicacao(PortaComu)
        End If
        innerRepPlus.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim retorno As Integer = innerRepPlus.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        ' Each PIS is added to a freshly reset list. The first include failure stops the method
        ' before anything is sent.
        innerRepPlus.InicializarListaBio()
        For Each pis As String In listaPis
            If innerRepPlus.IncluirPisEmpregadoListaBio(pis) <> 0 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Polling rule: 1 means failure, any other positive value means the device is still
        ' working, so the code waits 300 ms and calls again. Zero or a negative value ends the
        ' loop and goes on to read the results. For example, the sequence 2, 2, 0 waits about 600
        ' ms before reading.
        retorno = innerRepPlus.EnviarListaBioExclusao()
        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If

            Threading.Thread.Sleep(300)
            retorno = innerRepPlus.EnviarListaBioExclusao()
        End While

        ' Each entry is checked in order. The first result other than 1 aborts with False, and
        ' later entries are not read.
        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            If innerRepPlus.LerResultadoBiometria() <> 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function EnviarDigitaisInnerRepPlus(ByVal biometrias As Dictionary(Of String, DadosDigitaisInnerRepPlus)) As Boolean

        ' Sends each dictionary entry's templates to the device, polls until the device finishes,
        ' then sorts the per-entry results. Entries with code 4 are deleted and resent. Entries
        ' with code 5 are reported to the user. Codes 6 and any unknown code abort.
        Dim listaFuncionariosBiometriaNaoCadastradas As New List(Of String)
        Dim listaNaoEnviados As New List(Of String)
        Dim innerRepPlus As New InnerRepPlusSDK
        If PortaComu > 0 Then
            innerRepPlus.DefinirPortaComunicacao(PortaComu)
        End If
        innerRepPlus.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim retorno As Integer = innerRepPlus.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        ' The list is cleared so only the entries from this dictionary are included in the send.
        innerRepPlus.InicializarListaBio()
        ' Nitgen selects the plain include calls, and any other value of BiometriaSelecionada
        ' selects the LC variants. The choice is made once for the whole list, so every template
        ' in one send goes out in the same format.
        If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen Then

            ' Template2 is tested first. If it is empty, Template1 is sent even when Template1 is
            ' also empty. If only Template1 is empty, Template2 is sent. Otherwise both are sent
            ' as two fingers.
            For Each Biometria In biometrias
                If String.IsNullOrEmpty(Biometria.Value.Template2) Then
                    retorno = innerRepPlus.IncluirEmpregadoListaBio(Biometria.Key, Biometria.Value.Template1)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                ElseIf String.IsNullOrEmpty(Biometria.Value.Template1) Then
                    retorno = innerRepPlus.IncluirEmpregadoListaBio(Biometria.Key, Biometria.Value.Template2)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else

                    retorno = innerRepPlus.IncluirEmpregadoListaBioDuasDigitais(Biometria.Key, Biometria.Value.Template1, Biometria.Value.Template2)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            Next
        Else
            ' The LC branch has the same three cases as the Nitgen branch, in the same order.
            For Each Biometria In biometrias
                If String.IsNullOrEmpty(Biometria.Value.Template2) Then
                    retorno = innerRepPlus.IncluirEmpregadoListaBioLC(Biometria.Key, Biometria.Value.Template1)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                ElseIf String.IsNullOrEmpty(Biometria.Value.Template1) Then
                    retorno = innerRepPlus.IncluirEmpregadoListaBioLC(Biometria.Key, Biometria.Value.Template2)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else

                    retorno = innerRepPlus.IncluirEmpregadoListaBioLCDuasDigitais(Biometria.Key, Biometria.Value.Template1, Biometria.Value.Template2)
                    If retorno <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            Next
        End If

        ' Uses the same polling rule as the delete method, with EnviarListaBioEmpregados repeated
        ' until it returns zero or a negative value.
        retorno = innerRepPlus.EnviarListaBioEmpregados()

        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                Return False
            End If

            System.Threading.Thread.Sleep(300)
            retorno = innerRepPlus.EnviarListaBioEmpregados()
        End While

        ' Results are read after polling ends. A code 6 or unknown code returns at once, which
        ' also discards the retry and message lists gathered so far.
        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Critical)
                Return False
            End If

            ' The PIS is read from the current position and identifies which entry the result code
            ' belongs to.
            Dim resultado As Integer = innerRepPlus.LerResultadoBiometria()
            Dim codigoFuncionario As String = innerRepPlus.LerPis()
            Select Case resultado

                Case 1
                    ' Cadastrado com sucesso
                Case 4
                    listaNaoEnviados.Add(codigoFuncionario)
                Case 5
                    listaFuncionariosBiometriaNaoCadastradas.Add(codigoFuncionario)
                Case 6
                    Gerais.Mensagem("O equipamento atingiu o limite de biometrias", MsgBoxStyle.Exclamation)
                    Return False
                Case Else
                    Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                    Return False
            End Select
        Next

        ' The nested delete and resend results do not change this method's outcome. Execution
        ' continues to the code 5 message and Return True either way.
        If listaNaoEnviados.Count > 0 Then
            'REMOVE TODOS OS DEDOS
            ExcluirDigitaisInnerRepPlus(listaNaoEnviados)

            ' The retry dictionary keeps the original dictionary's order and copies only the
            ' entries whose key matches a code 4 PIS. A match requires the key and the
            ' device-reported PIS to be equal strings.
            Dim bioTemp As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)
            For Each bio In biometrias
                For Each pis As String In listaNaoEnviados
                    If bio.Key = pis Then
                        bioTemp.Add(bio.Key, New TopData.DadosDigitaisInnerRepPlus() With {.Template1 = bio.Value.Template1, .Template2 = bio.Value.Template2})
                    End If
                Next
            Next

            ' If the resend again reports code 4, the nested call repeats the same
            ' delete-and-resend step.
            EnviarDigitaisInnerRepPlus(bioTemp)
        End If


        ' Code 5 employees are reported once, after any retry, through a single message box.
        If listaFuncionariosBiometriaNaoCadastradas.Count > 0 Then
            MostrarMensagemFuncionariosNaoCadastradosBiometria(listaFuncionariosBiometriaNaoCadastradas)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the device's biometric model and records it in configuracoesBiometriaInner. The string
    ''' "LC" selects LC, and any other value selects Nitgen. Early returns on setup or polling
    ''' failure leave the configuration untouched and skip SalvaDados.
    ''' </summary>
    Public Sub LerTipoBiometriaInnerRepPlus()
        Dim innerRepPlus As New InnerRepPlusSDK
        If PortaComu > 0 Then
            innerRepPlus.DefinirPortaComunicacao(PortaComu)
        End If
        innerRepPlus.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return
        End If

        Dim retorno As Integer = innerRepPlus.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return
        End If
        If retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return
        End If

        ' SolicitarInformacoesRep uses the same polling rule as the send and delete calls.
        retorno = innerRepPlus.SolicitarInformacoesRep()

        While retorno > 0
            If Cancelou Then
                Return
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao ler tipo de biometria", MsgBoxStyle.Critical)
                Return
            End If

            System.Threading.Thread.Sleep(300)
            retorno = innerRepPlus.SolicitarInformacoesRep()
        End While

        ' The previous type is captured so the preset values below are applied only when the type
        ' actually changes. Values the user set for an unchanged type are kept.
        Dim antes As TipoBiometria = configuracoesBiometriaInner.BiometriaSelecionada
        If innerRepPlus.LerModeloBiometrico = "LC" Then
            configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.LC
        Else
            configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen
        End If


        If antes <> configuracoesBiometriaInner.BiometriaSelecionada Then

            ' LC and Nitgen each receive their own preset group. Fields not set in the chosen
            ' branch keep whatever value they had.
            If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.LC Then
                configuracoesBiometriaInner.Identificacao = 3
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.DuplicarDedo = False
            Else
                configuracoesBiometriaInner.CapturaAdaptativa = 1
                configuracoesBiometriaInner.FiltroDigitalLatente = 1
                configuracoesBiometriaInner.Identificacao = 8
                configuracoesBiometriaInner.Verificacao = 5
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.Lfd = 0
            End If
        End If

        ' SalvaDados runs whenever polling ended without error, even when the type did not change.
        SalvaDados()
    End Sub

    ''' <returns>Se retornou com sucesso</returns>
    Public Function EnviarDigitaisInnerRep(ByVal listaBiometrias As DataTable) As Boolean

        ' Expects listaBiometrias to hold two consecutive rows per user, each with n_identificador
        ' and template as strings. The first row gives the identifier and first template; the next
        ' row gives only the second template.
        Dim listaFuncionariosBiometriaNaoCadastradas As New List(Of String)
        Dim listaNaoEnviados As New List(Of String)

        If PortaComu > 0 Then
            m_innerRep.DefinePortaComunicacao(PortaComu)
        End If

        ' Unlike the InnerRepPlus path, the InnerRep SDK's network-model result is checked, and a
        ' non-zero value stops the send.
        If m_innerRep.DefineModeloRede(TipoRede) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de rede.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineParametrosComunicacao(IpComunicacao, ChaveComu, DesativarICMP) <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação.", MsgBoxStyle.Critical)
            Return False
        End If

        ' Every InnerRep method sets the biometric model to the same value, 2, before touching the
        ' list.
        If m_innerRep.DefineModeloBio(2) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de biometria.", MsgBoxStyle.Critical)
            Return False
        End If

        ' The shared instance's list is cleared so entries from an earlier InnerRep call are not
        ' sent again.
        m_innerRep.LimpaListaBio()



        ' Rows are walked in steps of two. For example, six rows give ix = 0, 2, 4, which makes
        ' three users; rows 1, 3 and 5 supply only the second template, and their identifier
        ' column is never read.
        For ix As Integer = 0 To listaBiometrias.Rows.Count - 1 Step 2
            Dim identificador As String = listaBiometrias.Rows(ix)("n_identificador")
            Dim template1 As String = listaBiometrias.Rows(ix)("template")
            Dim template2 As String = listaBiometrias.Rows(ix + 1)("template")

            If m_innerRep.IncluiUsuarioListaBio(identificador, template1, template2) <> 0 Then
                Gerais.Mensagem("Erro ao enviar biometrias.", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' GerenciamentoBio is polled with the same argument on every pass. It follows the same
        ' rule: 1 fails, other positive values wait 300 ms, and zero or a negative value ends the
        ' loop.
        Dim retorno As Integer = m_innerRep.GerenciamentoBio(1)
        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias.", MsgBoxStyle.Critical)
                Return False
            End If

            System.Threading.Thread.Sleep(300)
            retorno = m_innerRep.GerenciamentoBio(1)
        End While

        ' The result codes have the same meaning here as in the InnerRepPlus send: 1 is accepted,
        ' 4 is queued for retry, 5 is queued for the message, and 6 or anything else aborts.
        For pos As Integer = 0 To m_innerRep.LeituraTamanhoListaBio() - 1
            If m_innerRep.DefinePosicaoLeituraListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida.", MsgBoxStyle.Critical)
                Return False
            End If

            Dim identificador As String = m_innerRep.LeIdBiometria()
            Select Case m_innerRep.LeResultadoId()
                Case 1
                    ' Cadastrado com sucesso
                Case 4
                    listaNaoEnviados.Add(identificador)
                Case 5
                    listaFuncionariosBiometriaNaoCadastradas.Add(identificador)
                Case 6
                    Gerais.Mensagem("O equipamento atingiu o limite de biometrias.", MsgBoxStyle.Exclamation)
                    Return False
                Case Else
                    Gerais.Mensagem("Erro ao enviar biometrias.", MsgBoxStyle.Critical)
                    Return False
            End Select
        Next

        ' The delete and resend happen after all results have been read. Resetting the shared
        ' m_innerRep inside those calls therefore cannot disturb the positions read above.
        If listaNaoEnviados.Count > 0 Then
            ExcluirDigitaisInnerRep(listaNaoEnviados)

            ' The retry table rebuilds the two-rows-per-user layout that the Step 2 loop expects.
            ' Both rows carry the first template of the original pair, so the resend sends that
            ' finger twice.
            Dim dt As New DataTable
            dt.Columns.Add("n_identificador", GetType(String))
            dt.Columns.Add("template", GetType(String))

            For ix As Integer = 0 To listaBiometrias.Rows.Count - 1 Step 2
                For Each identificador As String In listaNaoEnviados
                    If CStr(listaBiometrias.Rows(ix)("n_identificador")) = identificador Then
                        'DUPLICA O Dedo para reenvio
                        dt.Rows.Add(CStr(listaBiometrias.Rows(ix)("n_identificador")), CStr(listaBiometrias.Rows(ix)("template")))
                        dt.Rows.Add(CStr(listaBiometrias.Rows(ix)("n_identificador")), CStr(listaBiometrias.Rows(ix)("template")))
                    End If
                Next
            Next

            ' This nested call's result is not checked. A further code 4 repeats the delete and
            ' resend inside it.
            EnviarDigitaisInnerRep(dt)
        End If


        If listaFuncionariosBiometriaNaoCadastradas.Count > 0 Then
            MostrarMensagemFuncionariosNaoCadastradosBiometria(listaFuncionariosBiometriaNaoCadastradas)
        End If

        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ExcluirDigitaisInnerRep(ByVal listaIdentificadores As List(Of String)) As Boolean
        ' Deletes the templates for the given identifiers on the shared InnerRep instance and
        ' requires every result entry to report 1.
        If PortaComu > 0 Then
            m_innerRep.DefinePortaComunicacao(PortaComu)
        End If

        If m_innerRep.DefineModeloRede(TipoRede) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de rede.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineParametrosComunicacao(IpComunicacao, ChaveComu, DesativarICMP) <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineModeloBio(2) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de biometria.", MsgBoxStyle.Critical)
            Return False
        End If

        m_innerRep.LimpaListaBio()
        For Each id As String In listaIdentificadores
            If m_innerRep.IncluiIdUsuarioNaListaBio(id) <> 0 Then
                Gerais.Mensagem("Erro ao excluir biometrias.", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Deletion is polled with its own GerenciamentoBio argument, and each retry must pass the
        ' same argument.
        Dim retorno As Integer = m_innerRep.GerenciamentoBio(3)
        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao excluir biometrias.", MsgBoxStyle.Critical)
                Return False
            End If

            System.Threading.Thread.Sleep(300)
            retorno = m_innerRep.GerenciamentoBio(3)
        End While

        ' The first result other than 1 aborts. Earlier entries may already have been deleted on
        ' the device by then.
        For pos As Integer = 0 To m_innerRep.LeituraTamanhoListaBio() - 1
            If m_innerRep.DefinePosicaoLeituraListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida.", MsgBoxStyle.Critical)
                Return False
            End If

            If m_innerRep.LeResultadoId() <> 1 Then
                Gerais.Mensagem("Erro ao excluir biometrias.", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ReceberDigitaisInnerRep(ByVal listaIdentificadores As List(Of String)) As Boolean
        ' Reads both templates for each requested identifier and saves them with the tag in
        ' TIPO_BIOMETRIA_INNERREP. Unlike the InnerRepPlus receive, two rows are always stored per
        ' entry, without comparing the templates.
        Dim tabelaDigitais As New DataTable

        tabelaDigitais.Columns.Add("n_identificador", GetType(String))
        tabelaDigitais.Columns.Add("template", GetType(Byte()))
        tabelaDigitais.Columns.Add("dedo", GetType(Integer))

        If PortaComu > 0 Then
            m_innerRep.DefinePortaComunicacao(PortaComu)
        End If

        If m_innerRep.DefineModeloRede(TipoRede) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de rede.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineParametrosComunicacao(IpComunicacao, ChaveComu, DesativarICMP) <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineModeloBio(2) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de biometria.", MsgBoxStyle.Critical)
            Return False
        End If

        m_innerRep.LimpaListaBio()
        For Each id As String In listaIdentificadores
            If m_innerRep.IncluiIdUsuarioNaListaBio(id) <> 0 Then
                Gerais.Mensagem("Erro ao receber biometrias.", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Retrieval is one call with no polling, so any non-zero result is treated as failure.
        If m_innerRep.GerenciamentoBio(2) <> 0 Then
            Gerais.Mensagem("Erro ao receber biometrias.", MsgBoxStyle.Critical)
            Return False
        End If

        ' Cancelou is checked before each position. Cancelling midway returns False without saving
        ' the rows read so far.
        For pos As Integer = 0 To m_innerRep.LeituraTamanhoListaBio() - 1
            If Cancelou Then
                Return False
            End If

            If m_innerRep.DefinePosicaoLeituraListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida.", MsgBoxStyle.Critical)
                Return False
            End If

            ' LeIdBiometria is called once for each row. Both calls read the position selected
            ' above, so the two rows of a pair share the same identifier.
            tabelaDigitais.Rows.Add(m_innerRep.LeIdBiometria(), System.Text.Encoding.Unicode.GetBytes(m_innerRep.LeTemplate1()), 1)
            tabelaDigitais.Rows.Add(m_innerRep.LeIdBiometria(), System.Text.Encoding.Unicode.GetBytes(m_innerRep.LeTemplate2()), 2)
        Next

        m_funcionariosDigitais.SalvarDigital(tabelaDigitais, TIPO_BIOMETRIA_INNERREP)
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ListarDigitaisInnerRep(ByRef tabelaDigitais As DataTable) As Boolean
        ' Lists identifiers stored on the device with their local names. The caller's table
        ' receives n_identificador and nome columns and must not already have them.
        If PortaComu > 0 Then
            m_innerRep.DefinePortaComunicacao(PortaComu)
        End If

        If m_innerRep.DefineModeloRede(TipoRede) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de rede.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineParametrosComunicacao(IpComunicacao, ChaveComu, DesativarICMP) <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação.", MsgBoxStyle.Critical)
            Return False
        End If

        If m_innerRep.DefineModeloBio(2) <> 0 Then
            Gerais.Mensagem("Erro ao definir modelo de biometria.", MsgBoxStyle.Critical)
            Return False
        End If

        m_innerRep.LimpaListaBio()
        ' The list request is a single call without polling, and it is checked for zero.
        If m_innerRep.GerenciamentoBio(4) <> 0 Then
            Gerais.Mensagem("Erro ao listar biometrias.", MsgBoxStyle.Critical)
            Return False
        End If

        Dim qtd As Integer = m_innerRep.LeituraTamanhoListaBio()
        tabelaDigitais.Columns.Add("n_identificador", GetType(String))
        tabelaDigitais.Columns.Add("nome", GetType(String))
        For pos As Integer = 0 To qtd - 1
            ' Unlike the InnerRepPlus listing, this loop stops on Cancelou and returns False,
            ' leaving any rows already added in the caller's table.
            If Cancelou Then
                Return False
            End If

            If m_innerRep.DefinePosicaoLeituraListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida.", MsgBoxStyle.Critical)
                Return False
            End If

            Dim identificador As String = m_innerRep.LeIdBiometria()
            tabelaDigitais.Rows.Add(identificador, m_funcionariosDigitais.RetornarNomeFuncionario(identificador))
        Next

        Return True
    End Function

    ''' <param name="listaFuncionariosNaoCadastrados">Funcionários que não possuem biometria.</param>
    Private Sub MostrarMensagemFuncionariosNaoCadastradosBiometria(ByVal listaFuncionariosNaoCadastrados As List(Of String))
        ' Builds one message for the code 5 employees. Callers only invoke it with a non-empty
        ' list.
        Dim sb As New StringBuilder
        Dim campoPis As String
        ' The label follows the clock model: identifier for InnerRep, CPF for V5 and InnerPonto4,
        ' and PIS/PASEP for InnerRepPlus.
        Select Case Modelo
            Case Gerais.TModelo.InnerRep
                campoPis = "Nº Identificador"
            Case Gerais.TModelo.InnerRepPlusV5, Gerais.TModelo.InnerPonto4
                campoPis = "CPF"
            Case Else
                campoPis = "Nº PIS/PASEP"
        End Select
        ' The {0} slot is filled four times, adding "s" for plurals. With one item the text reads
        ' "do funcionário com o seguinte"; with three it reads "dos funcionários com os
        ' seguintes".
        sb.AppendFormat("Não foi possível enviar digitais do{0} funcionário{0} com o{0} seguinte{0} {1}:", If(listaFuncionariosNaoCadastrados.Count = 1, "", "s"), campoPis)
        sb.AppendLine()
        sb.AppendLine()
        For pos As Integer = 0 To listaFuncionariosNaoCadastrados.Count - 1
            ' At most ten entries are shown. For example, with 12 entries, positions 0 to 9 are
            ' listed, and then "Entre outros..." replaces the last two.
            If pos >= 10 Then
                sb.AppendLine("Entre outros...")
                Exit For
            End If
            sb.AppendLine(listaFuncionariosNaoCadastrados(pos))
        Next
        sb.AppendLine()
        sb.AppendLine("Antes de enviar as digitais, é necessário enviar os funcionários para o equipamento através da tela Enviar e Receber.")

        MsgBox(sb.ToString, MsgBoxStyle.Exclamation)
    End Sub

    ''' <returns>True, caso os templates sejam iguais.</returns>
    Private Function ChecarTemplatesIguais(ByVal template1() As Byte, ByVal template2() As Byte) As Boolean
        ' Arrays of different lengths are unequal. Two empty arrays compare equal, because the
        ' loop runs zero times and the function returns True.
        If template1.Length <> template2.Length Then
            Return False
        End If
        For i As Integer = 0 To template1.Length - 1
            If template1(i) <> template2(i) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ListarDigitaisInnerRepPlusV5(ByRef tabelaDigitais As DataTable) As Boolean
        ' ConsistirDadosComunicacaoInnerRepPlusV5 replaces the inline port, network and CPF setup
        ' used by the InnerRepPlus methods. A False result ends the method without any list work.
        Dim innerRepPlus As New InnerRepPlus_V5

        If Not ConsistirDadosComunicacaoInnerRepPlusV5(innerRepPlus, True) Then
            Return False
        End If

        innerRepPlus.InicializarListaBio()
        If innerRepPlus.SolicitarListaBioFuncionarios() <> 0 Then
            Gerais.Mensagem("Erro ao listar biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        Dim qtd As Integer = innerRepPlus.LerQtdeListaBio()
        tabelaDigitais.Columns.Add("cpf", GetType(String))
        tabelaDigitais.Columns.Add("nome", GetType(String))
        For pos As Integer = 0 To qtd - 1
            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Critical)
                Return False
            End If

            ' The CPF read from the device is masked before both the table row and the name
            ' lookup, so the lookup receives the masked form.
            Dim cpf As String = Gerais.PreencherMascaraCpf(innerRepPlus.LerCPF())
            tabelaDigitais.Rows.Add(cpf, m_funcionariosDigitais.RetornarNomeFuncionarioPorCpf(cpf))
        Next
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ExcluirDigitaisInnerRepPlusV5(ByVal listaCpf As List(Of String)) As Boolean
        ' Deletes V5 templates for the given CPFs as passed. Unlike the V5 receive, the values are
        ' not reduced to digits first.
        Dim innerRepPlus As New InnerRepPlus_V5

        If Not ConsistirDadosComunicacaoInnerRepPlusV5(innerRepPlus, True) Then
            Return False
        End If

        innerRepPlus.InicializarListaBio()
        For Each cpf As String In listaCpf
            If innerRepPlus.IncluirCpfFuncionarioListaBio(cpf) <> 0 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Uses the same polling rule as the other delete methods: 1 fails, other positive codes
        ' wait 300 ms, and zero or a negative value moves on to the result check.
        Dim retorno As Integer = innerRepPlus.EnviarListaBioExclusao()
        While retorno > 0

            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If

            Threading.Thread.Sleep(300)
            retorno = innerRepPlus.EnviarListaBioExclusao()
        End While

        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            If innerRepPlus.LerResultadoBiometria() <> 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function EnviarDigitaisInnerRepPlusV5(ByVal biometrias As Dictionary(Of String, DadosDigitaisInnerRepPlus)) As Boolean
        ' Sends V5 templates using the same result handling as the InnerRepPlus send, but the
        ' Nitgen or LC choice is made inside the per-entry loop.
        Dim listaFuncionariosBiometriaNaoCadastradas As New List(Of String)
        Dim listaNaoEnviados As New List(Of String)
        Dim innerRepPlus As New InnerRepPlus_V5

        If Not ConsistirDadosComunicacaoInnerRepPlusV5(innerRepPlus, True) Then
            Return False
        End If

        innerRepPlus.InicializarListaBio()
        For Each bio In biometrias
            Dim template1 As String = bio.Value.Template1
            Dim template2 As String = bio.Value.Template2

            ' The flag is recomputed for every entry, but it reads the same configuration value
            ' each time, so all entries in one send use the same format.
            Dim usarTemplateNitgen As Boolean = (configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen)

            ' Template1 is tested first here, which is the reverse of the InnerRepPlus send. If
            ' both are empty, the Template2 branch runs and sends an empty value.
            If String.IsNullOrEmpty(template1) Then

                If usarTemplateNitgen Then
                    If innerRepPlus.IncluirFuncionarioListaBio(bio.Key, bio.Value.Template2) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else
                    If innerRepPlus.IncluirFuncionarioListaBioLC(bio.Key, bio.Value.Template2) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            ElseIf String.IsNullOrEmpty(template2) Then

                If usarTemplateNitgen Then
                    If innerRepPlus.IncluirFuncionarioListaBio(bio.Key, bio.Value.Template1) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else
                    If innerRepPlus.IncluirFuncionarioListaBioLC(bio.Key, bio.Value.Template1) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            Else

                If usarTemplateNitgen Then
                    If innerRepPlus.IncluirFuncionarioListaBioDuasDigitais(bio.Key, bio.Value.Template1, bio.Value.Template2) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else
                    If innerRepPlus.IncluirFuncionarioListaBioLCDuasDigitais(bio.Key, bio.Value.Template1, bio.Value.Template2) <> 0 Then
                        Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If
        Next

        ' The send is polled until the device returns zero or a negative value, with 1 treated as
        ' failure.
        Dim retorno As Integer = innerRepPlus.EnviarListaBioFuncionarios()

        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                Return False
            End If

            System.Threading.Thread.Sleep(300)
            retorno = innerRepPlus.EnviarListaBioFuncionarios()
        End While

        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Critical)
                Return False
            End If

            Dim resultado As Integer = innerRepPlus.LerResultadoBiometria()
            ' The CPF returned by the device is used unmasked as the retry key. It matches a
            ' dictionary key only if that key has the same form.
            Dim codigoFuncionario As String = innerRepPlus.LerCPF()
            Select Case resultado

                Case 1
                    ' Cadastrado com sucesso
                Case 4
                    listaNaoEnviados.Add(codigoFuncionario)
                Case 5
                    listaFuncionariosBiometriaNaoCadastradas.Add(codigoFuncionario)
                Case 6
                    Gerais.Mensagem("O equipamento atingiu o limite de biometrias", MsgBoxStyle.Exclamation)
                    Return False
                Case Else
                    Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                    Return False
            End Select
        Next

        ' The retry works as in the InnerRepPlus send: delete every code 4 CPF, then resend only
        ' those entries in a nested call whose result is ignored.
        If listaNaoEnviados.Count > 0 Then
            'REMOVE TODOS OS DEDOS
            ExcluirDigitaisInnerRepPlusV5(listaNaoEnviados)

            Dim bioTemp As New Dictionary(Of String, DadosDigitaisInnerRepPlus)
            For Each bio In biometrias
                For Each cpf As String In listaNaoEnviados
                    If bio.Key = cpf Then
                        bioTemp.Add(bio.Key, New DadosDigitaisInnerRepPlus() With {.Template1 = bio.Value.Template1, .Template2 = bio.Value.Template2})
                    End If
                Next
            Next

            EnviarDigitaisInnerRepPlusV5(bioTemp)
        End If


        If listaFuncionariosBiometriaNaoCadastradas.Count > 0 Then
            MostrarMensagemFuncionariosNaoCadastradosBiometria(listaFuncionariosBiometriaNaoCadastradas)
        End If

        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ReceberDigitaisInnerRepPlusV5(ByVal listaCpf As List(Of String)) As Boolean
        ' Reads the V5 templates for the given CPFs and saves them under the InnerRepPlus tag.
        ' Rows carry the masked CPF, while the request uses digits only.
        Dim innerRepPlus As New InnerRepPlus_V5
        If Not ConsistirDadosComunicacaoInnerRepPlusV5(innerRepPlus, True) Then
            Return False
        End If

        'criar tabela onde vão ficar as digitais lidas 
        Dim tabelaDigitais As New DataTable
        tabelaDigitais.Columns.Add("cpf", GetType(String))
        tabelaDigitais.Columns.Add("template", GetType(Byte()))
        tabelaDigitais.Columns.Add("dedo", GetType(Integer))

        innerRepPlus.InicializarListaBio()

        For Each cpf As String In listaCpf
            ' Somente_Numeros is applied before the CPF is added to the request list, so masked
            ' input from the caller can be passed in.
            If innerRepPlus.IncluirCpfFuncionarioListaBio(Somente_Numeros(cpf)) <> 0 Then
                Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        If innerRepPlus.SolicitarTemplatesListaBio() <> 0 Then
            Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        For pos As Integer = 0 To innerRepPlus.LerQtdeListaBio() - 1

            If innerRepPlus.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            ' Conversion and duplicate detection are the same as in the InnerRepPlus receive.
            ' Finger 2 is stored only when its bytes differ from finger 1.
            Dim template As Byte() = Encoding.Unicode.GetBytes(innerRepPlus.LerTemplate())
            Dim template2 As Byte() = Encoding.Unicode.GetBytes(innerRepPlus.LerTemplate2())
            Dim mesmoTemplate As Boolean = ChecarTemplatesIguais(template, template2)
            Dim cpf As String = Gerais.PreencherMascaraCpf(innerRepPlus.LerCPF())
            tabelaDigitais.Rows.Add(cpf, template, 1)
            If Not mesmoTemplate Then      'caso os templetes sejam iguais oculto a digital duplicada
                tabelaDigitais.Rows.Add(cpf, template2, 2)
            End If

        Next

        ' V5 templates are saved with the same tag as InnerRepPlus templates.
        m_funcionariosDigitais.SalvarDigital(tabelaDigitais, TIPO_BIOMETRIA_INNERREPPLUS)
        Return True
    End Function

    ''' <summary>
    ''' Does the same model detection and preset handling as LerTipoBiometriaInnerRepPlus, with
    ''' setup done by the V5 consistency check.
    ''' </summary>
    Public Sub LerTipoBiometriaInnerRepPlusV5()
        Dim innerRepPlus As New InnerRepPlus_V5

        If Not ConsistirDadosComunicacaoInnerRepPlusV5(innerRepPlus, True) Then
            Return
        End If

        Dim retorno As Integer = innerRepPlus.SolicitarInformacoesRep()

        While retorno > 0
            If Cancelou Then
                Return
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao ler tipo de biometria", MsgBoxStyle.Critical)
                Return
            End If

            System.Threading.Thread.Sleep(300)
            retorno = innerRepPlus.SolicitarInformacoesRep()
        End While

        Dim antes As TipoBiometria = configuracoesBiometriaInner.BiometriaSelecionada
        If innerRepPlus.LerModeloBiometrico = "LC" Then
            configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.LC
        Else
            configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.Nitgen
        End If


        If antes <> configuracoesBiometriaInner.BiometriaSelecionada Then

            If configuracoesBiometriaInner.BiometriaSelecionada = TipoBiometria.LC Then
                configuracoesBiometriaInner.Identificacao = 3
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.DuplicarDedo = False
            Else
                configuracoesBiometriaInner.CapturaAdaptativa = 1
                configuracoesBiometriaInner.FiltroDigitalLatente = 1
                configuracoesBiometriaInner.Identificacao = 8
                configuracoesBiometriaInner.Verificacao = 5
                configuracoesBiometriaInner.TimeOut = 5
                configuracoesBiometriaInner.Lfd = 0
            End If
        End If

        SalvaDados()
    End Sub

    ''' <summary>
    ''' InnerPonto4 reads its biometric model through the InnerRepPlus routine and SDK.
    ''' </summary>
    Public Sub LerTipoBiometriaInnerPonto4()
        LerTipoBiometriaInnerRepPlus()
    End Sub

    ''' <returns>Se retornou com sucesso</returns>
    Public Function EnviarDigitaisInnerPonto4(ByVal biometrias As Dictionary(Of String, DadosDigitaisInnerRepPlus)) As Boolean
        ' InnerPonto4 sends go through the InnerRepPlus path, so the Modelo value set for
        ' InnerPonto4 labels the code 5 message as CPF.
        Return EnviarDigitaisInnerRepPlus(biometrias)
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ReceberDigitaisInnerPonto4(ByVal listaCpf As List(Of String)) As Boolean

        ' Receives InnerPonto4 templates through the InnerRepPlus SDK. CPFs are passed to the
        ' PIS-named SDK calls, and the value returned by LerPis is masked as a CPF.
        Dim tabelaDigitais As New DataTable
        Dim innerPonto4 As New InnerRepPlusSDK
        Dim template As Byte()
        Dim template2 As Byte()
        Dim mesmoTemplate As Boolean
        Dim cpf As String

        'criar tabela onde vão ficar as digitais lidas 
        tabelaDigitais.Columns.Add("cpf", GetType(String))
        tabelaDigitais.Columns.Add("template", GetType(Byte()))
        tabelaDigitais.Columns.Add("dedo", GetType(Integer))


        If PortaComu > 0 Then
            innerPonto4.DefinirPortaComunicacao(PortaComu)
        End If

        innerPonto4.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim retorno As Integer = innerPonto4.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)
        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        innerPonto4.InicializarListaBio()

        ' The loop writes into the cpf variable declared above. Each value is reduced to digits
        ' before it is added to the list.
        For Each cpf In listaCpf
            If innerPonto4.IncluirPisEmpregadoListaBio(Somente_Numeros(cpf)) <> 0 Then
                Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        If innerPonto4.SolicitarTemplatesListaBio() <> 0 Then
            Gerais.Mensagem("Erro ao receber biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        For pos As Integer = 0 To innerPonto4.LerQtdeListaBio() - 1

            If innerPonto4.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            template = Encoding.Unicode.GetBytes(innerPonto4.LerTemplate())
            template2 = Encoding.Unicode.GetBytes(innerPonto4.LerTemplate2())
            mesmoTemplate = ChecarTemplatesIguais(template, template2)

            ' The value read through LerPis is masked and stored in the cpf column. The
            ' duplicate-template rule is the same as in the other InnerRepPlus-style receives.
            cpf = Gerais.PreencherMascaraCpf(innerPonto4.LerPis())
            tabelaDigitais.Rows.Add(cpf, template, 1)
            If Not mesmoTemplate Then      'caso os templetes sejam iguais oculto a digital duplicada
                tabelaDigitais.Rows.Add(cpf, template2, 2)
            End If

        Next

        m_funcionariosDigitais.SalvarDigital(tabelaDigitais, TIPO_BIOMETRIA_INNERREPPLUS)
        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ListarDigitaisInnerPonto4(ByRef tabelaDigitais As DataTable) As Boolean
        ' Lists InnerPonto4 entries with the InnerRepPlus list calls. The device value is masked
        ' as a CPF and looked up by CPF, not by PIS.
        Dim retorno As Integer
        Dim innerPonto4 As New InnerRepPlusSDK
        If PortaComu > 0 Then
            innerPonto4.DefinirPortaComunicacao(PortaComu)
        End If
        innerPonto4.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        retorno = innerPonto4.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        innerPonto4.InicializarListaBio()
        If innerPonto4.SolicitarListaBioEmpregados() <> 0 Then
            Gerais.Mensagem("Erro ao listar biometrias", MsgBoxStyle.Critical)
            Return False
        End If

        Dim qtd As Integer = innerPonto4.LerQtdeListaBio()
        tabelaDigitais.Columns.Add("cpf", GetType(String))
        tabelaDigitais.Columns.Add("nome", GetType(String))
        For pos As Integer = 0 To qtd - 1
            If innerPonto4.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Critical)
                Return False
            End If

            Dim cpf As String = Gerais.PreencherMascaraCpf(innerPonto4.LerPis())
            tabelaDigitais.Rows.Add(cpf, m_funcionariosDigitais.RetornarNomeFuncionarioPorCpf(cpf))
        Next

        Return True
    End Function

    ''' <returns>Se retornou com sucesso</returns>
    Public Function ExcluirDigitaisInnerPonto4(ByVal listaCpf As List(Of String)) As Boolean

        ' Deletes InnerPonto4 templates with the InnerRepPlus exclusion calls. The CPFs are passed
        ' as given, without the digit stripping done in the InnerPonto4 receive.
        Dim innerPonto4 As New InnerRepPlusSDK
        If PortaComu > 0 Then
            innerPonto4.DefinirPortaComunicacao(PortaComu)
        End If
        innerPonto4.DefinirModeloRede(TipoRede)

        If String.IsNullOrEmpty(CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim retorno As Integer = innerPonto4.DefinirParametrosComunicacao(CpfResponsavel, IpComunicacao, ChaveComu, DesativarICMP)

        If retorno = ERRO_CPF_INVALIDO Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return False
        ElseIf retorno <> 0 Then
            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Critical)
            Return False
        End If

        innerPonto4.InicializarListaBio()
        For Each cpf As String In listaCpf
            If innerPonto4.IncluirPisEmpregadoListaBio(cpf) <> 0 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        ' Uses the same polling rule as the other exclusion methods, and Cancelou is checked
        ' before each retry.
        retorno = innerPonto4.EnviarListaBioExclusao()
        While retorno > 0
            If Cancelou Then
                Return False
            End If

            If retorno = 1 Then
                Gerais.Mensagem("Erro ao excluir biometrias", MsgBoxStyle.Critical)
                Return False
            End If

            Threading.Thread.Sleep(300)
            retorno = innerPonto4.EnviarListaBioExclusao()
        End While

        ' Every entry must report 1. The first other value returns False, and later entries are
        ' not checked.
        For pos As Integer = 0 To innerPonto4.LerQtdeListaBio() - 1

            If innerPonto4.LerPosicaoListaBio(pos) <> 0 Then
                Gerais.Mensagem("Posição inválida", MsgBoxStyle.Exclamation)
                Return False
            End If

            If innerPonto4.LerResultadoBiometria() <> 1 Then
                Gerais.Mensagem("Erro ao enviar biometrias", MsgBoxStyle.Critical)
                Return False
            End If
        Next
        Return True
    End Function

End Class
