' Stand-in for the clock maker's SDK (namespace Sdk_Inner_Rep), a device: a simulated clock whose
' memory is a folder of plain text files (the folder in RELOGIO_SIMULADO, else relogio_simulado
' under the system's temp folder). It answers only at a loopback address.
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

        ''' <summary>True when the address is a loopback address, or a name that resolves to one.</summary>
        Function Alcancavel(endereco As String) As Boolean
            If String.IsNullOrEmpty(endereco) Then Return False
            Dim ip As IPAddress = Nothing
            If IPAddress.TryParse(endereco, ip) Then Return IPAddress.IsLoopback(ip)
            Try
                Return Dns.GetHostAddresses(endereco).Any(Function(a) IPAddress.IsLoopback(a))
            Catch ex As Exception
                Return False
            End Try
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

    End Module

End Namespace
