''' <summary>
''' Implements ITipoMonetario without reading any table.
''' </summary>
Public Class TipoMonetarioDralevel
    Implements ITipoMonetario

    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos

    End Function



    ''' <summary>
    ''' Holds the global project name as copied at the last set, so later changes to
    ''' UtilNFe.Gl_NomeProjeto are not seen until the property is set again.
    ''' </summary>
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements ITipoMonetario.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A null, empty or blank value leaves the global name as it was, and the field then
            ' copies that earlier name.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements ITipoMonetario.InciciaAcessoBase
    End Sub
End Class
