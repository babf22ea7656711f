' Stand-in for the clock maker's SDK (namespace Sdk_Inner_Rep), a device: a simulated clock whose
' memory is a folder of plain text files (the folder in RELOGIO_SIMULADO, else relogio_simulado
' under the system's temp folder). It answers only at a loopback address.
' Memory files: empregador.txt, configuracoes.txt and informacoes.txt (chave=valor lines; a user
' sets firmware= and leitor=LC or NITGEN in informacoes.txt), empregados.txt
' (documento;nome;cartao;nome_exibicao;senha;biometria S or N), afd.txt (the punch records a user
' writes, one a line starting with its 9-digit NSR), tlm.txt (the TLM file sent) and data_hora.txt
' (the date and time sent).
Imports System.Globalization
Imports System.IO
Imports System.Net

Namespace Sdk_Inner_Rep

    Friend Module RelogioSimulado

        ''' <summary>The clock's memory folder, created when missing.</summary>
        Function Pasta() As String
            Dim caminho As String = Environment.GetEnvironmentVariable("RELOGIO_SIMULADO")
            If String.IsNullOrEmpty(caminho) Then caminho = Path.Combine(Path.GetTempPath(), "relogio_simulado")
            Directory.CreateDirectory(caminho)
            Return caminho
        End Function

        ''' <summary>True when the address is a loopback address.</summary>
        Function Alcancavel(endereco As String) As Boolean
            Dim ip As IPAddress = Nothing
            Return IPAddress.TryParse(endereco, ip) AndAlso IPAddress.IsLoopback(ip)
        End Function

        ''' <summary>The lines of one memory file; none when it does not exist.</summary>
        Function Ler(nome As String) As List(Of String)
            Dim arquivo As String = Path.Combine(Pasta(), nome)
            If Not File.Exists(arquivo) Then Return New List(Of String)
            Return File.ReadAllLines(arquivo).ToList()
        End Function

        Sub Gravar(nome As String, linhas As IEnumerable(Of String))
            File.WriteAllLines(Path.Combine(Pasta(), nome), linhas)
        End Sub

        ''' <summary>The chave=valor lines of one memory file.</summary>
        Function LerValores(nome As String) As Dictionary(Of String, String)
            Dim valores As New Dictionary(Of String, String)
            For Each linha In Ler(nome)
                Dim i As Integer = linha.IndexOf("="c)
                If i > 0 Then valores(linha.Substring(0, i).Trim) = linha.Substring(i + 1).Trim
            Next
            Return valores
        End Function

        ''' <summary>Writes the values into one memory file, keeping the other keys it holds.</summary>
        Sub GuardarValores(nome As String, valores As Dictionary(Of String, String))
            Dim atuais = LerValores(nome)
            For Each par In valores
                atuais(par.Key) = par.Value
            Next
            Gravar(nome, Linhas(atuais))
        End Sub

        Function Valor(valores As Dictionary(Of String, String), chave As String) As String
            Dim texto As String = Nothing
            Return If(valores.TryGetValue(chave, texto), texto, "")
        End Function

        ''' <summary>11 digits whose two check digits are right.</summary>
        Function CpfValido(cpf As String) As Boolean
            If cpf Is Nothing OrElse cpf.Length <> 11 OrElse Not cpf.All(AddressOf Char.IsDigit) Then Return False
            For n As Integer = 9 To 10
                Dim soma As Integer = 0
                For i As Integer = 0 To n - 1
                    soma += (AscW(cpf(i)) - 48) * (n + 1 - i)
                Next
                If soma * 10 Mod 11 Mod 10 <> AscW(cpf(n)) - 48 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Checks one employee as the clock does and adds it to the list being built: 1 name, 2 PIS
        ''' or CPF (11 digits), 3 card (1 to 16 significant digits), 4 display name, 6 password (up
        ''' to 6 digits), 8 PIS or CPF already in the list, 9 card already in the list; 0 added.
        ''' </summary>
        Function IncluirEmpregado(lista As List(Of String()), nome As String, documento As String, cartao As String,
                                  nomeExibicao As String, senha As String, biometria As Boolean) As Integer
            If String.IsNullOrWhiteSpace(nome) OrElse nome.Length > 52 Then Return 1
            If documento Is Nothing OrElse documento.Length <> 11 OrElse Not documento.All(AddressOf Char.IsDigit) Then Return 2
            If String.IsNullOrEmpty(cartao) OrElse Not cartao.All(AddressOf Char.IsDigit) OrElse cartao.TrimStart("0"c).Length > 16 Then Return 3
            If String.IsNullOrWhiteSpace(nomeExibicao) OrElse nomeExibicao.Length > 16 Then Return 4
            If Not String.IsNullOrEmpty(senha) AndAlso (senha.Length > 6 OrElse Not senha.All(AddressOf Char.IsDigit)) Then Return 6
            If lista.Any(Function(e) e(0) = documento) Then Return 8
            If lista.Any(Function(e) e(2).TrimStart("0"c) = cartao.TrimStart("0"c)) Then Return 9
            lista.Add({documento, nome, cartao, nomeExibicao, If(senha, ""), If(biometria, "S", "N")})
            Return 0
        End Function

        Function LinhasEmpregados(lista As List(Of String())) As IEnumerable(Of String)
            Return lista.Select(Function(e) String.Join(";", e))
        End Function

        ''' <summary>The employer as the clock keeps it: upper case.</summary>
        Function EmpregadorMaiusculo(empregador As Dictionary(Of String, String)) As Dictionary(Of String, String)
            Return empregador.ToDictionary(Function(p) p.Key, Function(p) p.Value.ToUpper)
        End Function

        ''' <summary>Holds the employer's identification until it is sent.</summary>
        Sub DefinirEmpregador(empregador As Dictionary(Of String, String), razaoSocial As String, cnpj As String, cei As String, tipoIdentificador As Integer)
            empregador("tipo_identificador") = tipoIdentificador.ToString
            empregador("cnpj") = cnpj
            empregador("cei") = cei
            empregador("razao_social") = razaoSocial
        End Sub

        ''' <summary>The daylight-saving period from its start and end day, month, year, hour and minute.</summary>
        Function HorarioVerao(ParamArray partes() As Integer) As String
            Return String.Format("{0:00}/{1:00}/{2:00} {3:00}:{4:00} a {5:00}/{6:00}/{7:00} {8:00}:{9:00}", partes.Cast(Of Object).ToArray())
        End Function

        ''' <summary>Reads a TLM file to hold: 2 no path, 1 no such file, 3 unreadable, 0 read.</summary>
        Function LerArquivoTLM(caminho As String, ByRef linhas As String()) As Integer
            If String.IsNullOrEmpty(caminho) Then Return 2
            If Not File.Exists(caminho) Then Return 1
            Try
                linhas = File.ReadAllLines(caminho)
            Catch ex As Exception
                Return 3
            End Try
            Return 0
        End Function

        ''' <summary>Stores the TLM file held: 1 out of reach or none held, 0 stored.</summary>
        Function EnviarTLM(conectado As Boolean, tlm As String()) As Integer
            If Not conectado OrElse tlm Is Nothing Then Return 1
            Gravar("tlm.txt", tlm)
            Return 0
        End Function

        ''' <summary>Stores this computer's date and time as the clock's.</summary>
        Sub GravarDataHora()
            Gravar("data_hora.txt", {Date.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)})
        End Sub

        ''' <summary>The AFD record with this NSR, or Nothing, and the read's status: 2 with the record, 4 when there is none.</summary>
        Function RegistroAfd(nsr As Integer, ByRef registro As String) As Integer
            Dim numero As Integer
            registro = Ler("afd.txt").FirstOrDefault(Function(l) l.Length >= 9 AndAlso Integer.TryParse(l.Substring(0, 9), numero) AndAlso numero = nsr)
            Return If(registro Is Nothing, 4, 2)
        End Function

        ''' <summary>A USB file in the chosen folder; 1 when the folder is not given or does not exist.</summary>
        Function GerarArquivo(pastaDestino As String, nome As String, linhas As IEnumerable(Of String)) As Integer
            If String.IsNullOrEmpty(pastaDestino) OrElse Not Directory.Exists(pastaDestino) Then Return 1
            File.WriteAllLines(Path.Combine(pastaDestino, nome), linhas)
            Return 0
        End Function

        Function Linhas(valores As Dictionary(Of String, String)) As IEnumerable(Of String)
            Return valores.Select(Function(p) p.Key & "=" & p.Value)
        End Function

    End Module

End Namespace
