''' <summary>
''' Vouchers (vales) of a customer (ValesSelvinix, ValesSelvinixDapper).
''' </summary>
Public Interface IVales

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    ''' <summary>
    ''' Lista, ListaItens and MarcaFinalizado take the same Numero and Cliente pair as strings,
    ''' while EstornaVales takes a single NumeroVales string.
    ''' </summary>
    Function Lista(ByVal Numero As String, ByVal Cliente As String) As List(Of Vales)

    Function ListaItens(ByVal Numero As String, ByVal Cliente As String) As List(Of ValeItens)

    Function MarcaFinalizado(ByVal Numero As String, ByVal Cliente As String) As Boolean

    Function EstornaVales(ByVal NumeroVales As String) As Boolean

End Interface
