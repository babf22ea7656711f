' Collects records from a time clock through an SDK, one NSR at a time, appends the selected lines
' to registros.txt and saves the last NSR read. When the form is shown, it runs the collection
' once and then exits the application. ColetarRegistros picks one of three SDK loops by
' Gerais.Modelo. Each loop requests the record after Gerais.UltimoNSRLido, polls the status until
' it leaves 1, reads a line when the status allows, and repeats until the device reports the end.
' The shared flag cancelou, set by the close button, is checked between polls, and the DoEvents
' calls are what let that click get through.
Imports System.IO
Imports System.Text

Public Class frmRECEBER

    ''' <summary>
    ''' Set only by btnFECHAR_Click and never reset. The loops notice it only because they call
    ''' DoEvents before checking it.
    ''' </summary>
    Dim cancelou As Boolean = False

    ''' <summary>
    ''' Because this handles Shown, the form is already displayed, so the close button can be
    ''' clicked while collection runs. Application.Exit ends the program whatever the outcome.
    ''' </summary>
    Private Sub frmRECEBER_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ColetarRegistros()
        Application.Exit()
    End Sub

    Private Sub ColetarRegistros()

        Dim afd As New StringBuilder

        ' Any model other than the three listed, including an unrecognised value, goes to the
        ' InnerRep SDK path.
        Select Case Gerais.Modelo
            Case Gerais.TModelo.InnerRepPlus
                ColetaDadosInnerRepPlus(afd)
            Case Gerais.TModelo.InnerPonto4
                ColetaDadosInnerPonto4(afd)
            Case Gerais.TModelo.InnerRepPlusV5
                ColetaDadosInnerRepPlusV5(afd)
            Case Else
                ColetarRegistrosInnerRep(afd)
        End Select

        ' The collection methods leave by Return on failure or cancel, so this write and
        ' SalvaDados still run and keep any lines gathered before the stop. The file is opened in
        ' append mode with the system default encoding, and the path is built by plain
        ' concatenation, so AppPath must already end with a separator.
        Using sw As New StreamWriter(Gerais.AppPath & "registros.txt", True, System.Text.Encoding.Default)
            sw.Write(afd.ToString)
        End Using

        ' Each loop raises UltimoNSRLido only for a record it has read, so it ends on the last NSR
        ' collected, or on the value it started with.
        Gerais.SalvaDados()

    End Sub

    ''' <summary>
    ''' Collection loop for the InnerRepPlus SDK, also used for InnerPonto4. Example: with
    ''' UltimoNSRLido at 120 it requests 121. Status 2 reads that line, raises the counter to 121
    ''' and asks for 122. Status 3 reads a line and stops. Status 4 stops without reading and leaves
    ''' the counter as it was.
    ''' </summary>
    Private Sub ColetaDadosInnerRepPlus(ByRef afd As StringBuilder)

        Dim RepComunic As Sdk_Inner_Rep.InnerRepPlusSDK = New Sdk_Inner_Rep.InnerRepPlusSDK
        Dim encerrado As Boolean = False

        ' A port of zero or less is not passed to the SDK here.
        If Gerais.PortaComu > 0 Then
            RepComunic.DefinirPortaComunicacao(Gerais.PortaComu)
        End If

        RepComunic.DefinirModeloRede(Gerais.TipoRede)

        ' An empty CPF is rejected before calling the SDK. SDK code ERRO_CPF_INVALIDO reports the same problem.
        If String.IsNullOrEmpty(Gerais.CpfResponsavel) Then
            Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
            Return
        End If

        Select Case RepComunic.DefinirParametrosComunicacao(Gerais.CpfResponsavel, Gerais.IpComunicacao, Gerais.ChaveComu, Gerais.DesativarICMP)
            Case 0
                ' metodo executado com sucesso
            Case Gerais.ERRO_CPF_INVALIDO
                Gerais.Mensagem("CPF Utilizado para Comunicação Inválido", MsgBoxStyle.Exclamation)
                Return
            Case Else
                Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
                Return
        End Select

        While Not encerrado

            System.Windows.Forms.Application.DoEvents()

            If cancelou Then
                Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                Return
            End If

            ' The request is always for the record after the last NSR saved, so a new run resumes
            ' where the previous one stopped.
            If RepComunic.SolicitarRegistroNsr(Gerais.UltimoNSRLido + 1) <> 0 Then
                Gerais.Mensagem("Falha ao coletar dados do REP", MsgBoxStyle.Exclamation)
                Return
            End If

            Dim cont As Integer = 0
            Dim strRegistro As String
            Dim status As Integer = 0

            Do

                Application.DoEvents()

                If cancelou Then
                    Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                    Return
                End If

                ' cont is checked before each poll, so at most 1001 status reads happen, each
                ' after two 10 ms sleeps. That is about twenty seconds or more of waiting before
                ' giving up.
                If cont > 1000 Then

                    RepComunic.FinalizarLeitura()
                    Gerais.Mensagem("Falha ao coletar dados do REP", MsgBoxStyle.Critical)
                    Return

                End If

                System.Threading.Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                status = RepComunic.LerStatusColeta

                cont += 1

            Loop While status = 1

            ' Status 2 and 3 both carry a line to read. Status 3 also ends the loop below, as does
            ' 4, which carries none. Any status outside 1 to 5 neither reads nor stops, so the
            ' next pass requests the same NSR again.
            If status = 3 Or status = 2 Then
                strRegistro = RepComunic.LerRegistroLinha()
                Gerais.UltimoNSRLido += 1

                ' Every line read advances the NSR, but only lines whose tenth character is "3" go
                ' into the output. A line shorter than ten characters makes Substring throw.
                If strRegistro.Substring(9, 1) = "3" Then
                    afd.AppendLine(strRegistro)
                End If
            End If

            If status = 3 Or status = 4 Then
                encerrado = True
            End If

            If status = 5 Then
                Gerais.Mensagem("Não foi possível realizar a conexão com o equipamento", MsgBoxStyle.Critical)
                Return
            End If

        End While

        ' Reached only after status 3 or 4 ends the loop.
        RepComunic.FinalizarLeitura()

    End Sub

    ''' <summary>
    ''' Same polling loop as ColetaDadosInnerRepPlus, for the V5 SDK. Port, network and
    ''' communication parameters are handled by Gerais.ConsistirDadosComunicacaoInnerRepPlusV5, and
    ''' a False result ends collection with nothing added.
    ''' </summary>
    Private Sub ColetaDadosInnerRepPlusV5(ByRef afd As StringBuilder)

        Dim RepComunic As Sdk_Inner_Rep.InnerRepPlus_V5 = New Sdk_Inner_Rep.InnerRepPlus_V5
        Dim encerrado As Boolean = False

        If Not Gerais.ConsistirDadosComunicacaoInnerRepPlusV5(RepComunic, False) Then
            Return
        End If

        While Not encerrado

            System.Windows.Forms.Application.DoEvents()

            If cancelou Then
                Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                Return
            End If

            If RepComunic.SolicitarRegistroNsr(Gerais.UltimoNSRLido + 1) <> 0 Then
                Gerais.Mensagem("Falha ao coletar dados do REP", MsgBoxStyle.Exclamation)
                Return
            End If

            Dim cont As Integer = 0
            Dim strRegistro As String
            Dim status As Integer = 0

            Do

                Application.DoEvents()

                If cancelou Then
                    Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                    Return
                End If

                If cont > 1000 Then

                    RepComunic.FinalizarLeitura()
                    Gerais.Mensagem("Falha ao coletar dados do REP", MsgBoxStyle.Critical)
                    Return

                End If

                System.Threading.Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                status = RepComunic.LerStatusColeta

                cont += 1

            Loop While status = 1

            If status = 3 Or status = 2 Then
                strRegistro = RepComunic.LerRegistroLinha()
                Gerais.UltimoNSRLido += 1

                If strRegistro.Substring(9, 1) = "3" Then
                    afd.AppendLine(strRegistro)
                End If
            End If

            If status = 3 Or status = 4 Then
                encerrado = True
            End If

            If status = 5 Then
                Gerais.Mensagem("Não foi possível realizar a conexão com o equipamento", MsgBoxStyle.Critical)
                Return
            End If

        End While

        RepComunic.FinalizarLeitura()

    End Sub

    ''' <summary>
    ''' InnerPonto4 goes through the InnerRepPlus SDK and loop unchanged.
    ''' </summary>
    Private Sub ColetaDadosInnerPonto4(ByRef afd As StringBuilder)
        ColetaDadosInnerRepPlus(afd)
    End Sub

    ''' <summary>
    ''' Same loop for the InnerRep SDK, whose communication parameters take only the IP and key,
    ''' with no CPF.
    ''' </summary>
    Private Sub ColetarRegistrosInnerRep(ByRef afd As StringBuilder)

        Dim RepComunic As Sdk_Inner_Rep.InnerRepSdk = New Sdk_Inner_Rep.InnerRepSdk
        Dim encerrado As Boolean = False

        If Gerais.PortaComu > 0 Then
            RepComunic.DefinePortaComunicacao(Gerais.PortaComu)
        End If

        RepComunic.DefineModeloRede(Gerais.TipoRede)

        If RepComunic.DefineParametrosComunicacao(Gerais.IpComunicacao, Gerais.ChaveComu) <> 0 Then

            Gerais.Mensagem("Erro ao definir parâmetros de comunicação", MsgBoxStyle.Exclamation)
            Return

        End If

        While Not encerrado

            System.Windows.Forms.Application.DoEvents()

            If cancelou Then
                Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                Return
            End If

            Dim cont As Integer = 0
            Dim strRegistro As String
            Dim status As Integer = 0

            ' Here the request is made after the locals are declared, but the NSR asked for is the
            ' same: the one after the last saved.
            If RepComunic.SolicitaRegistroDoNsr(Gerais.UltimoNSRLido + 1) <> 0 Then
                Gerais.Mensagem("Falha ao coletar dados do REP", MsgBoxStyle.Exclamation)
                Return
            End If

            Do

                Application.DoEvents()

                If cancelou Then
                    Gerais.Mensagem("Processo cancelado", MsgBoxStyle.Exclamation)
                    Return
                End If

                ' Unlike the other loops, a timeout here returns without showing a message. The
                ' caller then writes whatever was gathered.
                If cont > 1000 Then
                    RepComunic.FinalizaLeitura()
                    Return
                End If

                System.Threading.Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                status = RepComunic.RecebeStatusLeitura

                cont += 1

            Loop While status = 1


            If status = 3 Or status = 2 Then
                strRegistro = RepComunic.LeLinhaDoRegistro()
                Gerais.UltimoNSRLido += 1

                If strRegistro.Substring(9, 1) = "3" Then
                    afd.AppendLine(strRegistro)
                End If
            End If

            If status = 3 Or status = 4 Then
                encerrado = True
            End If

            If status = 5 Then
                Gerais.Mensagem("Não foi possível realizar a conexão com o equipamento", MsgBoxStyle.Critical)
                Return
            End If

        End While

        RepComunic.FinalizaLeitura()

    End Sub

    ''' <summary>
    ''' Only sets the flag. The running loop sees it at its next check and returns, and the lines
    ''' collected so far are still written and the NSR saved.
    ''' </summary>
    Private Sub btnFECHAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click
        cancelou = True
    End Sub

End Class
