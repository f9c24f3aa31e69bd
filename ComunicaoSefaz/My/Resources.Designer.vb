Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The project's resources (My/Resources.resx). The images are stored as PNG bytes and
    '''  handed out as bitmaps.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ComunicaoSefaz.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Private Function Imagem(ByVal nome As String) As Global.System.Drawing.Bitmap
            Dim dados As Byte() = CType(ResourceManager.GetObject(nome, resourceCulture), Byte())
            Return New Global.System.Drawing.Bitmap(New Global.System.IO.MemoryStream(dados))
        End Function

        Friend ReadOnly Property Certificado() As Global.System.Drawing.Bitmap
            Get
                Return Imagem("Certificado")
            End Get
        End Property

        Friend ReadOnly Property NFSe() As Global.System.Drawing.Bitmap
            Get
                Return Imagem("NFSe")
            End Get
        End Property
    End Module
End Namespace
