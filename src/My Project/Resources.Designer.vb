Namespace My.Resources

    ''' <summary>
    ''' The program's images (blank placeholders), read from Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("InnerRep.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property iEQUIPS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iEQUIPS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iDIGITAL() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iDIGITAL"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property desmarcar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("desmarcar"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property marcar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("marcar"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property apagar_ultima() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("apagar_ultima"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property limpar_tudo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("limpar_tudo"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btCAL() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btCAL"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property btABRIR1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("btABRIR1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property receber() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("receber"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
