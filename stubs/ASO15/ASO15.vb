' Stand-in for the fingerprint scanner's library (SPL_ASO15.dll), a device: a simulated scanner.
Public NotInheritable Class ASO15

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
        Return 0
    End Function

    Public Shared Function SFEP_SetBrightness(brilho As Byte) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_CaptureFingerImage(timeout As Integer) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_CreateTemplate(ByRef template As Byte) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_CurrentSaveBMP(caminho As String, largura As Integer, altura As Integer) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_GetTemplateForRegister(ByRef templates As Byte, ByRef template As Byte) As Integer
        Return 0
    End Function

    Public Shared Function SFEP_IsFingerPress() As Boolean
        Return False
    End Function

End Class
