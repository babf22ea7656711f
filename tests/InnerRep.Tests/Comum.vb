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

End Module
