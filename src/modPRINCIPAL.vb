''' <summary>
''' The start: InnerRep.exe TELA EQUIPAMENTO PASTA [OPÇÕES...]
''' </summary>
Module modPRINCIPAL

    ''' <summary>
    ''' Shown when Main's argument checks fail. It lists the accepted screens and options.
    ''' </summary>
    Private Const USO As String = "Uso: InnerRep.exe TELA EQUIPAMENTO PASTA [OPÇÕES...]" & vbNewLine &
        "TELA: CONFIG, ENVIAR, RECEBER, MANUTENCAO ou DIGITAIS" & vbNewLine &
        "OPÇÕES: SILENCIOSO, DATAHORA, LISTA, TODOSMODELOS, MODELOFIXO, FUNCIONARIO=<id>"

    ''' <summary>
    ''' Centres a control in its parent's client area.
    ''' </summary>
    Public Sub CentralizaObjeto(ByVal objeto As Control, ByVal pai As Control)
        ' Integer division centres the control. A control larger than the client area gets a
        ' negative offset: width 300 in a 200 area gives Left -50.
        objeto.Left = (pai.ClientSize.Width - objeto.Width) \ 2
        objeto.Top = (pai.ClientSize.Height - objeto.Height) \ 2
    End Sub

    Public Sub Main(ByVal args As String())
        Dim telas() As String = {"CONFIG", "ENVIAR", "RECEBER", "MANUTENCAO", "DIGITAIS"}

        ' The screen name is matched case-insensitively. The second argument must parse as an
        ' integer, and TryParse writes it straight into Gerais.EquipamentoNumero.
        If args.Length < 3 OrElse Not telas.Contains(args(0).ToUpper) OrElse Not Int32.TryParse(args(1), Gerais.EquipamentoNumero) Then
            MsgBox(USO, MsgBoxStyle.Information)
            Return
        End If

        ' Gives an absolute path ending in exactly one separator, so "dados" and "dados\" give the
        ' same folder and file names can be appended directly.
        Gerais.AppPath = IO.Path.GetFullPath(args(2)).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar

        Dim funcionarioId As Integer
        For Each opcao As String In args.Skip(3)
            Select Case opcao.ToUpper
                Case "SILENCIOSO" : Gerais.Silence = True
                Case "DATAHORA" : Gerais.AgendDataHora = True
                Case "LISTA" : Gerais.AgendLista = True
                Case "TODOSMODELOS" : Gerais.AdicionarModelosEquipamentosComboBox = True
                Case "MODELOFIXO" : Gerais.DesabilitaComboModelo = True
                Case Else
                    ' Substring(12) skips "FUNCIONARIO=", so "funcionario=42" gives 42. An
                    ' unparsable value sets 0, so the last such option decides.
                    If opcao.ToUpper.StartsWith("FUNCIONARIO=") Then Int32.TryParse(opcao.Substring(12), funcionarioId)
            End Select
        Next

        ' Runs after AppPath and the options are set, and before any form exists.
        Gerais.CarregaDados()

        Application.EnableVisualStyles()
        Select Case args(0).ToUpper
            Case "CONFIG" : Application.Run(New frmCONFIG)
            Case "ENVIAR" : Application.Run(New frmENVIAR)
            Case "RECEBER" : Application.Run(New frmRECEBER)
            Case "MANUTENCAO" : Application.Run(New frmMANUTENCAO_DIGITAL)
            Case "DIGITAIS" : Application.Run(New frmFUNCIONARIO_DIGITAIS With {.FuncionarioId = funcionarioId})
        End Select
    End Sub

End Module
