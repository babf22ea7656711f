''' <summary>
''' Collects rejected employees (identifier, name, document, reason) in an in-memory table, shows
''' them in a grid and can save them as a fixed-width text file. The table is built in the
''' constructor, so callers can fill it with AdicionaRejeitado, check TemRejeitados and clear it
''' with LimpaTabela before the form is shown. AjustaTela binds the grid on both Load and Shown.
''' Closing through the button disposes the table.
''' </summary>
Public Class frmREJEITADAS

    ''' <summary>
    ''' The column order set in the constructor is relied on by AjustaTela's index-based formatting
    ''' and by the positional Rows.Add calls.
    ''' </summary>
    Dim dtREJEITADOS As DataTable

    Private Sub frmREJEITADAS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        AjustaTela()
    End Sub

    Private Sub btnFECHAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFECHAR.Click
        dtREJEITADOS.Dispose()
        Me.Close()
    End Sub

    Private Sub btnSALVAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSALVAR.Click
        Dim ArquivoTexto As SaveFileDialog
        Dim LinhaTexto As String
        Dim x As Integer

        ArquivoTexto = New SaveFileDialog

        ' The suggested name carries the current time with hyphens in place of slashes and colons,
        ' which are not allowed in Windows file names.
        ArquivoTexto.FileName = String.Format("ListaRejeitados {0}.txt", Now.ToString("dd-MM-yy HH-mm-ss"))

        ArquivoTexto.Filter = "Arquivos Texto (*.txt)|*.txt|Todos os arquivos (*.*)|*.*"

        If ArquivoTexto.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.btnSALVAR.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' An error while writing ends the save with a message, and the file is closed. The
            ' cursor and the button are restored either way.
            Try
                ' Overwrites any existing file at the chosen path.
                Using Arquivo As New System.IO.StreamWriter(ArquivoTexto.FileName)

                    With dtREJEITADOS

                        For x = 0 To (.Rows.Count - 1)
                            ' PadRight only pads and never cuts, so an identifier longer than 20
                            ' characters pushes the later fields to the right on that line.
                            LinhaTexto = .Rows(x)("n_identificador").ToString.PadRight(20)
                            Arquivo.Write(LinhaTexto)
                            Arquivo.Write(" ")
                            ' The name field is 100 characters wide. Each field is followed by one
                            ' space, and the reason is written last without padding.
                            LinhaTexto = .Rows(x)("nome").ToString.PadRight(100)
                            Arquivo.Write(LinhaTexto)
                            Arquivo.Write(" ")
                            LinhaTexto = .Rows(x)("documento").ToString.PadRight(20)
                            Arquivo.Write(LinhaTexto)
                            Arquivo.Write(" ")
                            Arquivo.Write(.Rows(x)("motivo"))
                            Arquivo.WriteLine()
                        Next x

                    End With

                End Using
            Catch ex As Exception
                Gerais.Mensagem("Não foi possível salvar o arquivo" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End Try

            ' Disposed only when the user confirmed; a cancelled dialog is left for the garbage
            ' collector.
            ArquivoTexto.Dispose()

            Me.Cursor = Cursors.Default

            btnSALVAR.Enabled = True
        End If
    End Sub

    Private Sub frmREJEITADAS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AjustaTela()
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        dtREJEITADOS = New DataTable
        dtREJEITADOS.Columns.Add("n_identificador", GetType(String))
        dtREJEITADOS.Columns.Add("nome", GetType(String))
        dtREJEITADOS.Columns.Add("documento", GetType(String))
        dtREJEITADOS.Columns.Add("motivo", GetType(String))
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' True when at least one row has been added since the last clear.
    ''' </summary>
    Public Function TemRejeitados() As Boolean
        Return (Not (dtREJEITADOS.Rows.Count = 0))
    End Function

    Public Sub LimpaTabela()
        dtREJEITADOS.Clear()
    End Sub

    Public Sub AdicionaRejeitado(ByVal n_identificador As String, ByVal nome As String, ByVal documento As String, ByVal motivo As String)
        dtREJEITADOS.Rows.Add(n_identificador, nome, documento, motivo)
    End Sub

    ''' <summary>
    ''' Each entry is "identifier;name;document;reason". Splitting on ";" with fewer than four parts
    ''' throws IndexOutOfRangeException, and parts after the fourth are ignored.
    ''' </summary>
    Public Sub AdicionaRejeitado(ByVal lista() As String)
        Dim pessoa() As String
        Dim i As Integer

        For i = 0 To (lista.Length - 1)
            ' CType turns the one-character string into a single-element Char array, the separator
            ' that Split expects.
            pessoa = lista(i).Split(CType(";", Char()))
            dtREJEITADOS.Rows.Add(pessoa(0), pessoa(1), pessoa(2), pessoa(3))
        Next
    End Sub

    ''' <summary>
    ''' Columns are addressed by position, which follows the table's column order. The "documento"
    ''' column is labelled "PIS" on screen.
    ''' </summary>
    Private Sub AjustaTela()
        With dgvGRADE
            .DataSource = dtREJEITADOS

            .Columns(0).Width = 160
            .Columns(0).HeaderText = "N.Identificador"
            .Columns(1).Width = 250
            .Columns(1).HeaderText = "Nome"
            .Columns(2).Width = 120
            .Columns(2).HeaderText = "PIS"
            .Columns(3).Width = 180
            .Columns(3).HeaderText = "Motivo"
        End With
    End Sub

End Class
