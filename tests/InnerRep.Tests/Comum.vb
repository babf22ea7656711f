' Every test works on the program's shared state (Gerais), so none runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh data folder for Gerais, silent messages, and access to the
''' forms' private members as the forms' own events reach them.
''' </summary>
Module Comum

    ''' <summary>Points Gerais at a new empty data folder, in silent mode, and returns it.</summary>
    Function NovaPasta() As String
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "innerrep-testes", Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        Gerais.AppPath = pasta
        Gerais.EquipamentoNumero = 1
        Gerais.Silence = True
        Gerais.Modelo = Gerais.TModelo.InnerRep
        Gerais.CarregaDados()
        Return pasta
    End Function

    ''' <summary>The messages Gerais.Mensagem wrote to log.txt in silent mode.</summary>
    Function Mensagens() As String
        Dim arquivo As String = Gerais.AppPath & "log.txt"
        Return If(File.Exists(arquivo), File.ReadAllText(arquivo), "")
    End Function

    ''' <summary>Calls a private method of an object.</summary>
    Function Chamar(objeto As Object, metodo As String, ParamArray argumentos() As Object) As Object
        Return objeto.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(objeto, argumentos)
    End Function

    ''' <summary>A private field (a control, say) of an object.</summary>
    Function Campo(Of T)(objeto As Object, nome As String) As T
        Dim tipo As Type = objeto.GetType()
        Dim info As FieldInfo = Nothing
        Do While info Is Nothing AndAlso tipo IsNot Nothing
            info = tipo.GetField(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If info Is Nothing Then
                Dim propriedade = tipo.GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
                If propriedade IsNot Nothing Then Return CType(propriedade.GetValue(objeto), T)
            End If
            tipo = tipo.BaseType
        Loop
        Return CType(info.GetValue(objeto), T)
    End Function

    ''' <summary>
    ''' Runs acao while a watcher answers every message box it shows (the code under test calls
    ''' MsgBox directly in places), so that no test waits on a person: each box's text is
    ''' recorded and it closes with resposta (OK by default), as if that button were pressed.
    ''' </summary>
    Function ResponderCaixas(acao As Action, Optional resposta As DialogResult = DialogResult.OK) As List(Of String)
        Dim textos As New List(Of String)
        Dim respondidas As New HashSet(Of Form)
        Dim ativo As Boolean = True
        Dim vigia As New Threading.Thread(
            Sub()
                Do While ativo
                    Threading.Thread.Sleep(50)
                    For Each caixa As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If caixa.GetType().Name <> "MessageBoxForm" OrElse Not caixa.IsHandleCreated OrElse Not respondidas.Add(caixa) Then Continue For
                        SyncLock textos
                            textos.Add(CStr(caixa.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(caixa)))
                        End SyncLock
                        caixa.BeginInvoke(Sub() caixa.DialogResult = resposta)
                    Next
                Loop
            End Sub)
        vigia.IsBackground = True
        vigia.Start()
        Try
            acao()
        Finally
            ativo = False
            vigia.Join()
        End Try
        Return textos
    End Function

End Module
