Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   The program's images (My/Resources.resx), looked up by name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SyveRen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AJUDA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AJUDA", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ARQUIVAR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ARQUIVAR", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ARQUIVAR_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ARQUIVAR_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackOFF_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackOFF_32", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackON_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackON_32", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property COPY() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("COPY", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property COPY_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("COPY_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DEL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DEL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EDITAR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EDITAR", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EMAIL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EMAIL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ENVIAR_EMAIL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ENVIAR_EMAIL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAZ02() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FAZ02", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAZ02_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FAZ02_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FUNDO_BACKUP() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FUNDO_BACKUP", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HELP() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HELP", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HISTORIA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HISTORIA", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HISTORIA_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HISTORIA_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LIGAR_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LIGAR_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LIGAR_ON() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LIGAR_ON", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LIGAR_STOP() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LIGAR_STOP", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAIS_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MAIS_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MENOS_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MENOS_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MOV_DOWN1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MOV_DOWN1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MOV_UP1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MOV_UP1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NUVEM_SAVE1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NUVEM_SAVE1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NUVEM_SAVE_OFF1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NUVEM_SAVE_OFF1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PASTA_MAIS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PASTA_MAIS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PASTA_MAIS_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PASTA_MAIS_OFF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TOOLS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TOOLS", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sair2_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sair2_16", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
