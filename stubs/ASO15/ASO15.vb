' Stand-in for the fingerprint scanner's library (SPL_ASO15.dll), a device: a simulated scanner on
' which a finger is always ready. Each capture is a blank image and a new 498-byte template; the
' template to register combines the three captures the caller kept.
Imports System.Runtime.CompilerServices

Public NotInheritable Class ASO15

    Private Const TAMANHO_TEMPLATE As Integer = 498

    Private Shared ReadOnly m_sorteio As New Random()
    Private Shared m_brilho As Byte = 100
    Private Shared m_captura As Byte()

    Public Shared Function SFEP_SetDatabasePath(caminho As String) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_Initialize() As Integer
        Return 0
    End Function

    Public Shared Function SFEP_Uninitialize() As Integer
        Return 0
    End Function

    Public Shared Function SFEP_SetConfig(janela As IntPtr) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_GetBrightness(ByRef brilho As Byte) As Integer
        brilho = m_brilho
        Return 0
    End Function

    Public Shared Function SFEP_SetBrightness(brilho As Byte) As Integer
        m_brilho = brilho
        Return 0
    End Function

    ''' <summary>Takes the finger on the scanner: its template data, ready for SFEP_CreateTemplate.</summary>
    Public Shared Function SFEP_CaptureFingerImage(timeout As Integer) As Integer
        m_captura = New Byte(TAMANHO_TEMPLATE - 1) {}
        m_sorteio.NextBytes(m_captura)
        Return 0
    End Function

    ''' <summary>Writes the last capture's 498-byte template into the caller's slot, starting at the element given.</summary>
    Public Shared Function SFEP_CreateTemplate(ByRef template As Byte) As Integer
        Unsafe.CopyBlock(template, m_captura(0), TAMANHO_TEMPLATE)
        Return 0
    End Function

    ''' <summary>Saves the last capture's image: a blank bitmap of the size asked.</summary>
    Public Shared Function SFEP_CurrentSaveBMP(caminho As String, largura As Integer, altura As Integer) As Integer
        Using imagem As New System.Drawing.Bitmap(largura, altura)
            imagem.Save(caminho, System.Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Makes the template to register from the three 498-byte slots that start at templates: each
    ''' byte is the mean of the three captures' bytes.
    ''' </summary>
    Public Shared Function SFEP_GetTemplateForRegister(ByRef templates As Byte, ByRef template As Byte) As Integer
        Dim capturas(3 * TAMANHO_TEMPLATE - 1) As Byte
        Dim registro(TAMANHO_TEMPLATE - 1) As Byte
        Unsafe.CopyBlock(capturas(0), templates, CUInt(capturas.Length))
        For i As Integer = 0 To TAMANHO_TEMPLATE - 1
            registro(i) = CByte((CInt(capturas(i)) + capturas(i + TAMANHO_TEMPLATE) + capturas(i + 2 * TAMANHO_TEMPLATE)) \ 3)
        Next
        Unsafe.CopyBlock(template, registro(0), TAMANHO_TEMPLATE)
        Return 0
    End Function

    Public Shared Function SFEP_IsFingerPress() As Boolean
        Return False
    End Function

End Class
