' Moves fingerprint templates between the local database, reached through FuncionariosDigitais,
' and a time clock device, reached through TopData, for the device model held in Modelo. Each
' device operation follows one pattern: HabilitarBotoes(False) shows the progress panel, the
' TopData call runs on a thread-pool thread through DelegateComunicacao, and the UI thread polls
' with Sleep and DoEvents until the call completes or m_topdata.Cancelou is set. Cancelou is the
' one piece of shared state: the Cancel button sets it, every wait loop reads it, and each
' operation clears it when it ends. After a successful transfer the grid on the receiving side is
' reloaded. Which column identifies an employee depends on the model: n_identificador, n_pis or
' cpf.
Imports System.Text

Public Class frmMANUTENCAO_DIGITAL

#Region " Declarações "

    ''' <summary>
    ''' Device gateway. Besides the transfer calls, its Cancelou property links the Cancel button to
    ''' every wait loop in this form.
    ''' </summary>
    Private ReadOnly m_topdata As TopData
    ''' <summary>
    ''' Database side: lists templates, checks whether an identifier is registered, and deletes
    ''' local templates.
    ''' </summary>
    Private ReadOnly m_funcionariosDigitais As New FuncionariosDigitais

    ''' <summary>
    ''' Parameterless so it can wrap any TopData call in a lambda. The lambda stores the call's
    ''' Boolean result in a local through the closure, and BeginInvoke supplies the background
    ''' execution.
    ''' </summary>
    Private Delegate Sub DelegateComunicacao()

#End Region

#Region " Construtor "

    Public Sub New()
        InitializeComponent()

        ' Must exist before any handler runs, because HabilitarBotoes and every wait loop read its
        ' Cancelou flag.
        m_topdata = New TopData()
    End Sub

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Evento - Ao fechar o formulário.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub frmMANUTENCAO_BIOMETRIA_FormClosing(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The panel is visible only between HabilitarBotoes(False) and HabilitarBotoes(True), so
        ' closing is refused while an operation's DoEvents loop is still on the call stack.
        If pnlCOMUNICANDO.Visible Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Evento - Ao carregar o formulário.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub frmMANUTENCAO_BIOMETRIA_Load(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles MyBase.Load

        ' Positions the progress panel once, before any operation shows it.
        CentralizaObjeto(pnlCOMUNICANDO, Me)
        ' Only the database grid is filled when the form opens. The device grid stays empty until
        ' Listar is clicked, so opening the form does not talk to the device.
        AtualizaListaDigitaisSistema()

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Listar".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnLISTAR_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles btnLISTAR.Click

        ' Reads the device's list again and rebinds the device grid, reusing the same routine that
        ' runs after a send or a delete.
        AtualizaListaDigitaisEquipamento()

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Apagar".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnAPAGAR_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles btnAPAGAR_EQUIP.Click

        ' An empty device grid means nothing has been listed yet, so there is nothing to delete.
        If Me.dgvDIGITAIS_EQUIPAMENTO.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim listaIds As List(Of String)
        Dim sucesso As Boolean
        Dim destino As DelegateComunicacao

        listaIds = New List(Of String)
        sucesso = False

        ' Shown on the progress panel. The DoEvents after HabilitarBotoes lets the panel and the
        ' disabled buttons repaint before the blocking wait starts.
        lblINFO.Text = "Apagando biometrias"
        HabilitarBotoes(False)
        Application.DoEvents()

        ' With no selected rows nothing is sent. sucesso stays False and only the buttons are
        ' reset.
        If dgvDIGITAIS_EQUIPAMENTO.SelectedRows.Count > 0 Then

            Select Case Modelo
                Case Gerais.TModelo.InnerRep
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        ' InnerRep devices are addressed by n_identificador, sent exactly as the
                        ' cell text.
                        listaIds.Add(linha.Cells("n_identificador").Value.ToString)
                    Next
                    destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ExcluirDigitaisInnerRep(listaIds))
                    ' Runs the device call on a thread-pool thread, and the callback calls
                    ' EndInvoke to release the call's result object. The lambda writes sucesso
                    ' through the closure, so it is read only after this wait ends.
                    Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                    ' Polls every 100 ms with DoEvents so the form repaints and the Cancel panel
                    ' stays clickable. The wait also ends when Cancelou is set, even if the
                    ' background call is still running; in that case sucesso is not used.
                    Do Until ar.IsCompleted Or m_topdata.Cancelou
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop
                Case Gerais.TModelo.InnerRepPlus
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        ' The PIS text is sent as read from the cell. The two CPF models below
                        ' pass their value through Somente_Numeros instead.
                        listaIds.Add(linha.Cells("n_pis").Value.ToString)
                    Next
                    destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ExcluirDigitaisInnerRepPlus(listaIds))
                    Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                    Do Until ar.IsCompleted Or m_topdata.Cancelou
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop
                Case Gerais.TModelo.InnerRepPlusV5
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        ' The CPF is passed through Somente_Numeros before it is added to the list
                        ' for the device call.
                        listaIds.Add(Somente_Numeros(linha.Cells("cpf").Value.ToString))
                    Next
                    destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ExcluirDigitaisInnerRepPlusV5(listaIds))
                    Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                    Do Until ar.IsCompleted Or m_topdata.Cancelou
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop
                Case Gerais.TModelo.InnerPonto4
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        listaIds.Add(Somente_Numeros(linha.Cells("cpf").Value.ToString))
                    Next
                    destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ExcluirDigitaisInnerPonto4(listaIds))
                    Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                    Do Until ar.IsCompleted Or m_topdata.Cancelou
                        Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    Loop

            End Select

        End If

        ' After a cancel, sucesso may not hold the final result because the background call may
        ' still be running. The flag is cleared and the refresh is skipped.
        If m_topdata.Cancelou Then
            m_topdata.Cancelou = False

        Else

            If sucesso Then
                ' Rereads the device so the grid shows what is left. This nested operation enables
                ' and disables the buttons on its own, and the line below then enables them once
                ' more.
                AtualizaListaDigitaisEquipamento()
            End If

        End If

        ' Besides the buttons, this hides the progress panel and clears Cancelou again.
        HabilitarBotoes(True)


    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Receber".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnRECEBER_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles btnRECEBER.Click

        ' Receiving starts from rows of the device grid, so an empty grid ends the handler here.
        If Me.dgvDIGITAIS_EQUIPAMENTO.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim listaIds As List(Of String)
        Dim listaIdsNaoCadastrados As List(Of String)
        Dim sucesso As Boolean
        Dim destino As DelegateComunicacao

        listaIds = New List(Of String)
        listaIdsNaoCadastrados = New List(Of String)
        sucesso = False

        lblINFO.Text = "Recebendo biometrias"
        HabilitarBotoes(False)
        Application.DoEvents()

        ' For these three models the biometric type is read from the device before any transfer.
        ' The call runs directly on the UI thread, outside the cancellable wait. InnerRep skips
        ' this step.
        If Modelo = Gerais.TModelo.InnerRepPlus Then
            m_topdata.LerTipoBiometriaInnerRepPlus()
        ElseIf Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            m_topdata.LerTipoBiometriaInnerRepPlusV5()
        ElseIf Modelo = Gerais.TModelo.InnerPonto4 Then
            m_topdata.LerTipoBiometriaInnerPonto4()
        End If


        ' If no device row is selected, nothing is requested and no warning is shown. sucesso
        ' stays False.
        If dgvDIGITAIS_EQUIPAMENTO.SelectedRows.Count > 0 Then

            Select Case Modelo
                Case Gerais.TModelo.InnerRep
                    Dim valor As String
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        valor = linha.Cells("n_identificador").Value.ToString
                        ' Only identifiers found in the database are requested from the device.
                        ' The others are collected for the warning shown after the transfer.
                        If m_funcionariosDigitais.VerificarNIdentificador(valor) Then
                            listaIds.Add(valor)
                        Else
                            listaIdsNaoCadastrados.Add(valor)
                        End If
                    Next
                    ' When no selected id is registered, no call is made. sucesso stays False
                    ' and the system list is not reloaded.
                    If listaIds.Count > 0 Then
                        destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ReceberDigitaisInnerRep(listaIds))
                        Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                        Do Until ar.IsCompleted Or m_topdata.Cancelou
                            Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        Loop
                    End If
                Case Gerais.TModelo.InnerRepPlus
                    Dim valor As String
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        valor = linha.Cells("n_pis").Value.ToString
                        ' PIS text is checked and sent as read from the cell.
                        If m_funcionariosDigitais.VerificarPis(valor) Then
                            listaIds.Add(valor)
                        Else
                            listaIdsNaoCadastrados.Add(valor)
                        End If
                    Next
                    If listaIds.Count > 0 Then
                        destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ReceberDigitaisInnerRepPlus(listaIds))
                        Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                        Do Until ar.IsCompleted Or m_topdata.Cancelou
                            Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        Loop
                    End If
                Case Gerais.TModelo.InnerRepPlusV5
                    Dim valor As String
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        ' For receiving, the CPF goes to VerificarCpf and to the device call as
                        ' read from the cell, without the Somente_Numeros step used when deleting.
                        valor = linha.Cells("cpf").Value.ToString
                        If m_funcionariosDigitais.VerificarCpf(valor) Then
                            listaIds.Add(valor)
                        Else
                            listaIdsNaoCadastrados.Add(valor)
                        End If
                    Next
                    If listaIds.Count > 0 Then
                        destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ReceberDigitaisInnerRepPlusV5(listaIds))
                        Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                        Do Until ar.IsCompleted Or m_topdata.Cancelou
                            Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        Loop
                    End If
                Case Gerais.TModelo.InnerPonto4
                    Dim valor As String
                    For Each linha As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.SelectedRows
                        ' Same handling as InnerRepPlusV5, with the InnerPonto4 device call.
                        valor = linha.Cells("cpf").Value.ToString
                        If m_funcionariosDigitais.VerificarCpf(valor) Then
                            listaIds.Add(valor)
                        Else
                            listaIdsNaoCadastrados.Add(valor)
                        End If
                    Next
                    If listaIds.Count > 0 Then
                        destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ReceberDigitaisInnerPonto4(listaIds))
                        Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                        Do Until ar.IsCompleted Or m_topdata.Cancelou
                            Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        Loop
                    End If
            End Select

        End If

        ' The warning appears even when nothing was received because every id was missing, but
        ' never after a cancel.
        If listaIdsNaoCadastrados.Count > 0 And Not m_topdata.Cancelou Then
            MostrarMensagemFuncionariosNaoCadastrados(listaIdsNaoCadastrados)
        End If

        If m_topdata.Cancelou Then
            m_topdata.Cancelou = False
        Else

            If sucesso Then
                ' A successful receive reloads the database grid, not the device grid.
                AtualizaListaDigitaisSistema()
            End If

        End If

        HabilitarBotoes(True)

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Enviar".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnENVIAR_Click(ByVal sender As Object, _
                                ByVal e As EventArgs) Handles btnENVIAR.Click

        Dim sucesso As Boolean

        ' Sending starts from the database grid, so it needs at least one selected system row.
        ' There is no check on the device grid here.
        If dgvDIGITAIS_SISTEMA.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        sucesso = False

        lblINFO.Text = "Enviando biometrias"
        HabilitarBotoes(False)
        Application.DoEvents()

        ' Same type read as in Receber, in a different order of model checks. Only one branch can
        ' match, so the order has no effect.
        If Modelo = Gerais.TModelo.InnerRepPlus Then
            m_topdata.LerTipoBiometriaInnerRepPlus()
        ElseIf Modelo = Gerais.TModelo.InnerPonto4 Then
            m_topdata.LerTipoBiometriaInnerPonto4()
        ElseIf Modelo = Gerais.TModelo.InnerRepPlusV5 Then
            m_topdata.LerTipoBiometriaInnerRepPlusV5()
        End If

        Select Case Modelo

            Case Gerais.TModelo.InnerRep

                ' InnerRep is sent as a flat table with one row per finger. The other models group
                ' both fingers under one employee key.
                Dim tabela As New DataTable()
                tabela.Columns.Add("n_identificador", GetType(String))
                tabela.Columns.Add("template", GetType(String))

                ' Adds one table row per selected grid row, in the grid's order (finger 1 before
                ' finger 2), holding only the identifier and template columns.
                For Each linha As DataGridViewRow In dgvDIGITAIS_SISTEMA.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(l) l.Index)
                    ' Template values are copied as stored in the grid. Only these two columns
                    ' reach the device.
                    tabela.Rows.Add(linha.Cells("n_identificador").Value, linha.Cells("template").Value)
                Next

                Dim destino As New DelegateComunicacao(Sub() sucesso = m_topdata.EnviarDigitaisInnerRep(tabela))
                Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                Do Until ar.IsCompleted Or m_topdata.Cancelou
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop

            Case Gerais.TModelo.InnerRepPlus

                ' Keyed by the PIS after Somente_Numeros, so all selected rows for one employee
                ' merge into a single entry. For example, rows (PIS X, dedo 1, A) and (PIS X, dedo
                ' 2, B) become one entry with Template1 = A and Template2 = B.
                Dim dicBiometrias As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)
                Dim pis As String
                Dim template As String
                Dim biometria As TopData.DadosDigitaisInnerRepPlus

                For Each linha As DataGridViewRow In dgvDIGITAIS_SISTEMA.SelectedRows

                    pis = Somente_Numeros(linha.Cells("n_pis").Value)
                    template = linha.Cells("template").Value

                    ' The entry is created on first sight of a key. Later rows for the same key
                    ' reuse it, so no duplicate keys reach the dictionary.
                    If Not dicBiometrias.ContainsKey(pis) Then
                        dicBiometrias.Add(pis, New TopData.DadosDigitaisInnerRepPlus)
                    End If

                    biometria = dicBiometrias.Item(pis)

                    ' Finger 1 fills Template1 and any other dedo value fills Template2. If two
                    ' selected rows carry the same finger for one key, the later row in
                    ' SelectedRows order overwrites the earlier one.
                    If CInt(linha.Cells("dedo").Value) = 1 Then
                        biometria.Template1 = template
                    Else
                        biometria.Template2 = template
                    End If

                Next

                Dim destino As New DelegateComunicacao(Sub() sucesso = m_topdata.EnviarDigitaisInnerRepPlus(dicBiometrias))
                Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                Do Until ar.IsCompleted Or m_topdata.Cancelou
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop

            Case Gerais.TModelo.InnerRepPlusV5

                ' Reuses the InnerRepPlus data type, keyed by the CPF after Somente_Numeros.
                Dim dicBiometrias As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)
                Dim cpfStr As String
                Dim template As String
                Dim biometria As TopData.DadosDigitaisInnerRepPlus

                For Each linha As DataGridViewRow In dgvDIGITAIS_SISTEMA.SelectedRows

                    ' Because the key is taken after Somente_Numeros, the same CPF written in two
                    ' different formats still merges into one entry.
                    cpfStr = Somente_Numeros(linha.Cells("cpf").Value)
                    template = linha.Cells("template").Value

                    If Not dicBiometrias.ContainsKey(cpfStr) Then
                        dicBiometrias.Add(cpfStr, New TopData.DadosDigitaisInnerRepPlus)
                    End If

                    biometria = dicBiometrias.Item(cpfStr)

                    If CInt(linha.Cells("dedo").Value) = 1 Then
                        biometria.Template1 = template
                    Else
                        biometria.Template2 = template
                    End If

                Next

                Dim destino As New DelegateComunicacao(Sub() sucesso = m_topdata.EnviarDigitaisInnerRepPlusV5(dicBiometrias))
                Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                Do Until ar.IsCompleted Or m_topdata.Cancelou
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop

            Case Gerais.TModelo.InnerPonto4

                ' Same grouping as InnerRepPlusV5, sent through the InnerPonto4 call.
                Dim dicBiometrias As New Dictionary(Of String, TopData.DadosDigitaisInnerRepPlus)
                Dim cpfStr As String
                Dim template As String
                Dim biometria As TopData.DadosDigitaisInnerRepPlus

                For Each linha As DataGridViewRow In dgvDIGITAIS_SISTEMA.SelectedRows

                    cpfStr = Somente_Numeros(linha.Cells("cpf").Value)
                    template = linha.Cells("template").Value

                    If Not dicBiometrias.ContainsKey(cpfStr) Then
                        dicBiometrias.Add(cpfStr, New TopData.DadosDigitaisInnerRepPlus)
                    End If

                    biometria = dicBiometrias.Item(cpfStr)

                    If CInt(linha.Cells("dedo").Value) = 1 Then
                        biometria.Template1 = template
                    Else
                        biometria.Template2 = template
                    End If

                Next

                Dim destino As New DelegateComunicacao(Sub() sucesso = m_topdata.EnviarDigitaisInnerPonto4(dicBiometrias))
                Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
                Do Until ar.IsCompleted Or m_topdata.Cancelou
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop

        End Select


        ' The same cancel and success rule as in Apagar. Only a completed, successful send
        ' triggers a device refresh.
        If m_topdata.Cancelou Then
            m_topdata.Cancelou = False
        Else
            If sucesso Then
                ' Lists the device again so the device grid shows the templates just sent.
                AtualizaListaDigitaisEquipamento()
            End If
        End If

        HabilitarBotoes(True)

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Marcar Todos" na grade local.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnMARCAR_LOCAL_Click(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles btnMARCAR_LOCAL.Click

        ' Selecting rows from code raises no mouse events, so AgruparLista does not run. Every row
        ' ends up in SelectedRows for Enviar or Apagar local.
        For Each row As DataGridViewRow In dgvDIGITAIS_SISTEMA.Rows

            row.Selected = True

        Next

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Desmarcar Todos" na grade local.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnDESMARCAR_LOCAL_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles btnDESMARCAR_LOCAL.Click


        ' Leaves SelectedRows empty, which makes Enviar and Apagar local return at once.
        For Each row As DataGridViewRow In dgvDIGITAIS_SISTEMA.Rows
            row.Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Desmarcar Todos" na grade do equipamento.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnDESMARCAR_EQUIP_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles btnDESMARCAR_EQUIP.Click

        ' Clears the selection so that Apagar and Receber on the device grid find no rows.
        For Each row As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.Rows
            row.Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Marcar Todos" na grade do equipamento.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnMARCAR_EQUIP_Click(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles btnMARCAR_EQUIP.Click

        ' Selects every device row, so Apagar or Receber then acts on the whole device list.
        For Each row As DataGridViewRow In dgvDIGITAIS_EQUIPAMENTO.Rows
            row.Selected = True
        Next

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Apagar" local.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnAPAGAR_LOCAL_Click(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles btnAPAGAR_LOCAL.Click

        ' Needs a selection, and then an explicit Yes, before anything is deleted from the
        ' database.
        If dgvDIGITAIS_SISTEMA.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If MsgBox("Deseja apagar as digitais selecionadas?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim tipo As String

        ' Disabling the buttons also shows the progress panel with Cancel enabled, so the user can
        ' stop the loop between rows.
        HabilitarBotoes(False)

        lblINFO.Text = "Apagando digitais"
        Application.DoEvents()

        For Each linha As DataGridViewRow In dgvDIGITAIS_SISTEMA.SelectedRows

            ' tipo depends only on Modelo, so it is the same for every row. InnerRep uses its own
            ' type and every other model shares the InnerRepPlus type, as in
            ' AtualizaListaDigitaisSistema.
            If Modelo = Gerais.TModelo.InnerRep Then
                tipo = TopData.TIPO_BIOMETRIA_INNERREP
            Else
                tipo = TopData.TIPO_BIOMETRIA_INNERREPPLUS
            End If

            ' Deletes by the hidden template_codigo column, one synchronous database call per
            ' selected row.
            m_funcionariosDigitais.ExcluirDigital(linha.Cells("template_codigo").Value, tipo)

            ' Cancel is checked after each row. Rows already deleted stay deleted, and the
            ' DoEvents lets a Cancel click be handled before the next row.
            If m_topdata.Cancelou Then
                Exit For
            Else
                Application.DoEvents()
            End If

        Next

        ' The grid is reloaded whether or not the loop was cancelled, so it shows any partial
        ' deletion.
        AtualizaListaDigitaisSistema()

        If m_topdata.Cancelou Then
            m_topdata.Cancelou = False
        End If

        HabilitarBotoes(True)


    End Sub

    ''' <summary>
    ''' Evento - Ao clicar no botão "Cancelar" da barra de progresso.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e "></param>
    ''' <remarks></remarks>
    Private Sub btnCANCELAR_COMU_Click(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles btnCANCELAR_COMU.Click

        ' Disabling the button blocks repeated clicks, and HabilitarBotoes(False) enables it again
        ' for the next operation. The flag makes the current wait loop exit on its next 100 ms
        ' poll, but this form does not stop the background call.
        btnCANCELAR_COMU.Enabled = False
        m_topdata.Cancelou = True

    End Sub

    ''' <summary>
    ''' Evento - Ao clicar em algum item na GRID
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>On CellMouseUp, after the click's own selection: Mono raises CellClick before that selection, which then undid the grouping.</remarks>
    Private Sub dgvDIGITAIS_SISTEMA_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDIGITAIS_SISTEMA.CellMouseUp
        ' Selects every row that shares the clicked row's n_identificador.
        AgruparLista(dgvDIGITAIS_SISTEMA, e.RowIndex)
    End Sub

    Private Sub dgvDIGITAIS_SISTEMA_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDIGITAIS_SISTEMA.CellDoubleClick
        ' A double click applies the same grouping again.
        AgruparLista(dgvDIGITAIS_SISTEMA, e.RowIndex)
    End Sub

#End Region

#Region " Funções "

    Private Sub AtualizaListaDigitaisSistema()

        Try

            ' InnerRep lists its own template type. Every other model lists the InnerRepPlus type.
            If Modelo = Gerais.TModelo.InnerRep Then
                Me.dgvDIGITAIS_SISTEMA.DataSource = m_funcionariosDigitais.ListarDigitais(TopData.TIPO_BIOMETRIA_INNERREP)
            Else
                Me.dgvDIGITAIS_SISTEMA.DataSource = m_funcionariosDigitais.ListarDigitais(TopData.TIPO_BIOMETRIA_INNERREPPLUS)
            End If

        Catch ex As Exception
            ' After this message the End statement terminates the whole application, so a database
            ' failure, including at form load, closes the program.
            MsgBox("Houve um erro ao conectar com o banco de dados", MsgBoxStyle.Exclamation)
            End
        End Try

        ' Shows only the identifier column for the current model. Each column named here and below
        ' must exist in the returned table, or the property access fails.
        Select Case Modelo
            Case Gerais.TModelo.InnerRep
                Me.dgvDIGITAIS_SISTEMA.Columns("n_pis").Visible = False
                Me.dgvDIGITAIS_SISTEMA.Columns("cpf").Visible = False
                dgvDIGITAIS_SISTEMA.Columns("n_identificador").HeaderText = "Nº Identificador"
            Case Gerais.TModelo.InnerRepPlus
                Me.dgvDIGITAIS_SISTEMA.Columns("n_identificador").Visible = False
                Me.dgvDIGITAIS_SISTEMA.Columns("cpf").Visible = False
                dgvDIGITAIS_SISTEMA.Columns("n_pis").HeaderText = "Nº PIS/PASEP"
            Case Gerais.TModelo.InnerRepPlusV5
                Me.dgvDIGITAIS_SISTEMA.Columns("n_identificador").Visible = False
                Me.dgvDIGITAIS_SISTEMA.Columns("n_pis").Visible = False
                dgvDIGITAIS_SISTEMA.Columns("cpf").HeaderText = "CPF"
            Case Gerais.TModelo.InnerPonto4
                Me.dgvDIGITAIS_SISTEMA.Columns("n_identificador").Visible = False
                Me.dgvDIGITAIS_SISTEMA.Columns("n_pis").Visible = False
                dgvDIGITAIS_SISTEMA.Columns("cpf").HeaderText = "CPF"

        End Select


        ' These columns are hidden but stay in the bound rows, because the handlers read template,
        ' template_codigo and dedo from them.
        Me.dgvDIGITAIS_SISTEMA.Columns("template").Visible = False
        Me.dgvDIGITAIS_SISTEMA.Columns("template_codigo").Visible = False
        Me.dgvDIGITAIS_SISTEMA.Columns("funcionario_id").Visible = False
        Me.dgvDIGITAIS_SISTEMA.Columns("dedo").Visible = False
        Me.dgvDIGITAIS_SISTEMA.Columns("nome").HeaderText = "Nome"
        Me.dgvDIGITAIS_SISTEMA.Columns("nome").Width = 250
        Me.dgvDIGITAIS_SISTEMA.Columns("dedoLetra").HeaderText = "Dedo"

        ' Counts grid rows, which means fingerprints and not distinct employees.
        Me.lblT_LOCAL.Text = dgvDIGITAIS_SISTEMA.Rows.Count.ToString()

        ' Preselects the group of the first row. Grouping uses n_identificador for every model,
        ' even when that column is hidden.
        AgruparLista(dgvDIGITAIS_SISTEMA, 0)

    End Sub

    Private Sub PreencheTabelaEquipamento(ByRef lista As DataTable)

        ' With no table, the grid keeps its previous contents and count.
        If lista Is Nothing Then
            Exit Sub
        End If

        ' The grid binds to the table's DefaultView, so setting Sort first makes the rows appear
        ' ordered by name. The table must have a nome column.
        lista.DefaultView.Sort = "nome asc"
        Me.dgvDIGITAIS_EQUIPAMENTO.DataSource = lista

        Select Case Modelo
            Case Gerais.TModelo.InnerRep
                dgvDIGITAIS_EQUIPAMENTO.Columns("n_identificador").HeaderText = "Nº Identificador"
                dgvDIGITAIS_EQUIPAMENTO.Columns("n_identificador").Width = 120
            Case Gerais.TModelo.InnerRepPlus
                dgvDIGITAIS_EQUIPAMENTO.Columns("n_pis").HeaderText = "Nº PIS/PASEP"
                dgvDIGITAIS_EQUIPAMENTO.Columns("n_pis").Width = 120
            Case Gerais.TModelo.InnerRepPlusV5
                dgvDIGITAIS_EQUIPAMENTO.Columns("cpf").HeaderText = "CPF"
                dgvDIGITAIS_EQUIPAMENTO.Columns("cpf").Width = 120
            Case Gerais.TModelo.InnerPonto4
                dgvDIGITAIS_EQUIPAMENTO.Columns("cpf").HeaderText = "CPF"
                dgvDIGITAIS_EQUIPAMENTO.Columns("cpf").Width = 120
        End Select


        dgvDIGITAIS_EQUIPAMENTO.Columns("nome").HeaderText = "Nome"
        dgvDIGITAIS_EQUIPAMENTO.Columns("nome").Width = 270

        ' The count comes from the table, so it is the same whether or not the view is sorted.
        Me.lblT_EQUIP.Text = lista.Rows.Count.ToString()

    End Sub

    Private Sub AtualizaListaDigitaisEquipamento()

        Dim sucesso As Boolean
        Dim tabela As DataTable
        Dim destino As DelegateComunicacao

        sucesso = False
        ' The table is passed to the TopData call to fill. It is bound to the grid only if the
        ' call reports success.
        tabela = New DataTable()

        lblINFO.Text = "Listando biometrias"
        HabilitarBotoes(False)
        Application.DoEvents()


        Select Case Modelo
            Case Gerais.TModelo.InnerRep
                destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ListarDigitaisInnerRep(tabela))
            Case Gerais.TModelo.InnerRepPlus
                destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ListarDigitaisInnerRepPlus(tabela))
            Case Gerais.TModelo.InnerPonto4
                destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ListarDigitaisInnerPonto4(tabela))
            ' Covers InnerRepPlusV5 and any other Modelo value.
            Case Else
                destino = New DelegateComunicacao(Sub() sucesso = m_topdata.ListarDigitaisInnerRepPlusV5(tabela))

        End Select


        ' The same wait pattern as the other operations. Here the cancel check matters most,
        ' because listing has no selection guard in front of it.
        Dim ar As IAsyncResult = destino.BeginInvoke(Sub(resultado) destino.EndInvoke(resultado), Nothing)
        Do Until ar.IsCompleted Or m_topdata.Cancelou
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Loop

        ' A cancelled listing leaves the device grid as it was.
        If m_topdata.Cancelou Then
            m_topdata.Cancelou = False
        Else

            If sucesso Then
                PreencheTabelaEquipamento(tabela)
            End If

        End If

        ' The progress panel stays visible until this point, even when the listing fails.
        HabilitarBotoes(True)

    End Sub

    ''' <summary>
    ''' Função - Habilita ou desabilita os botões com base na necessidade de uma comunicação ou não.
    ''' </summary>
    ''' <param name="habilitar"></param>
    ''' <remarks></remarks>
    Private Sub HabilitarBotoes(ByVal habilitar As Boolean)

        btnAPAGAR_LOCAL.Enabled = habilitar
        btnENVIAR.Enabled = habilitar
        btnAPAGAR_EQUIP.Enabled = habilitar
        btnLISTAR.Enabled = habilitar
        btnRECEBER.Enabled = habilitar

        ' Enabling clears Cancelou, so a cancel left over from a finished operation cannot end the
        ' next one. Disabling enables the Cancel button again, since btnCANCELAR_COMU_Click
        ' disabled it.
        If habilitar Then
            m_topdata.Cancelou = False
            pnlCOMUNICANDO.Visible = False
        Else
            btnCANCELAR_COMU.Enabled = True
            pnlCOMUNICANDO.Visible = True
        End If

        btnMARCAR_LOCAL.Enabled = habilitar
        btnDESMARCAR_LOCAL.Enabled = habilitar
        btnMARCAR_EQUIP.Enabled = habilitar
        btnDESMARCAR_EQUIP.Enabled = habilitar

    End Sub

    Private Sub MostrarMensagemFuncionariosNaoCadastrados(ByVal listaFuncionariosNaoCadastrados As List(Of String))

        Dim mensagem As New StringBuilder()
        Dim tipoId As String

        ' The label must name the identifier the model uses: InnerRep, InnerRepPlus, and CPF for
        ' all others.
        Select Case Modelo

            Case Gerais.TModelo.InnerRep
                tipoId = "Nº Identificador"
            Case Gerais.TModelo.InnerRepPlus
                tipoId = "Nº PIS/PASEP"
            Case Else
                tipoId = "CPF"

        End Select


        ' {0} adds the plural "s". With 1 id the text is singular. With 3 ids every {0} becomes
        ' "s", for example "os funcionários cadastrados com os seguintes CPF".
        mensagem.AppendFormat("Não foi possível encontrar no banco de dados o{0} funcionário{0} cadastrado{0} com o{0} seguinte{0} {1}:", If(listaFuncionariosNaoCadastrados.Count = 1, "", "s"), tipoId)
        mensagem.AppendLine()
        mensagem.AppendLine()

        For x As Integer = 0 To listaFuncionariosNaoCadastrados.Count - 1

            ' At most 10 identifiers are listed. With 12 ids the message shows the first 10, then
            ' "Entre outros...".
            If x >= 10 Then
                mensagem.AppendLine("Entre outros...")
                Exit For
            End If

            mensagem.AppendLine(listaFuncionariosNaoCadastrados(x))
        Next

        mensagem.AppendLine()
        mensagem.AppendLine("Portanto, suas biometrias não foram recebidas.")

        MsgBox(mensagem.ToString(), MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Same layout and 10-item limit as MostrarMensagemFuncionariosNaoCadastrados, with text about
    ''' employees whose templates could not be sent.
    ''' </summary>
    Private Sub MostrarMensagemFuncionariosJaCadastradosBiometria(ByVal listaFuncionariosNaoCadastrados As List(Of String))

        Dim mensagem As New StringBuilder()
        Dim tipoId As String

        Select Case Modelo

            Case Gerais.TModelo.InnerRep
                tipoId = "Nº Identificador"
            Case Gerais.TModelo.InnerRepPlus
                tipoId = "Nº PIS/PASEP"
            Case Else
                tipoId = "CPF"

        End Select


        mensagem.AppendFormat("Não foi possível enviar digitais do{0} funcionário{0} com o{0} seguinte{0} {1}:", If(listaFuncionariosNaoCadastrados.Count = 1, "", "s"), tipoId)
        mensagem.AppendLine()
        mensagem.AppendLine()

        For x As Integer = 0 To listaFuncionariosNaoCadastrados.Count - 1

            If x >= 10 Then
                mensagem.AppendLine("Entre outros...")
                Exit For
            End If

            mensagem.AppendLine(listaFuncionariosNaoCadastrados(x))
        Next

        mensagem.AppendLine()
        mensagem.AppendLine("Estes funcionários já possuem biometrias cadastradas no equipamento.")

        MsgBox(mensagem.ToString(), MsgBoxStyle.Exclamation)

    End Sub

    Private Sub AgruparLista(ByRef grade As DataGridView, ByVal linha As Integer)
        Dim nIdentificador As String

        ' Rejects indexes outside the grid, such as the -1 that a header row produces in a mouse
        ' event. Load calls this with 0, which an empty grid also rejects here.
        If (linha < 0 Or linha >= grade.Rows.Count) Then
            Exit Sub
        End If

        If grade.Rows.Count = 0 Then
            Exit Sub
        End If

        ' A DBNull cell gives an empty string through ToString, and that case is handled just
        ' below.
        nIdentificador = grade.Rows(linha).Cells("n_identificador").Value.ToString()

        ' An empty id ends the method, so clicking such a row does not group all the other
        ' empty-id rows together.
        If (nIdentificador.Length = 0) Then
            Exit Sub
        End If

        ' Matching rows are selected and all other rows are deselected, so a click selects every
        ' finger of one employee and replaces any earlier multi-row selection.
        For i As Integer = 0 To grade.Rows.Count - 1
            If grade.Rows(i).Cells("n_identificador").Value.ToString().Equals(nIdentificador) Then
                grade.Rows(i).Selected = True
            Else
                grade.Rows(i).Selected = False
            End If
        Next

    End Sub

#End Region

End Class
