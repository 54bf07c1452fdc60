Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images in Resources.resx (blank placeholders for the forms' logos).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("FenbeNix.Net.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property MELRETIX() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MELRETIX"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MelvizaTiny() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MelvizaTiny"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P_Ex_Logo_and_Icon_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("P_Ex_Logo_and_Icon_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
