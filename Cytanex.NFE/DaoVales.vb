Imports BeltaRex


Public Class DaoVales


    ''' <summary>
    ''' lista os VALES para o controle
    ''' </summary>
    ''' <param name="Numero"></param>
    ''' <param name="Cliente"></param>
    ''' <returns></returns>
    Public Function Lista(Numero As String, Cliente As String) As List(Of Vales)
        ' Numero and Cliente are both required, and the pair identifies a voucher.
        Return FabricaVales.CriaVales.Lista(Numero, Cliente)
    End Function

    ''' <summary>
    ''' Busca os itens dos vales
    ''' </summary>
    ''' <param name="Numero"></param>
    ''' <param name="cliente"></param>
    ''' <returns></returns>
    Public Function ListaItens(Numero As String, cliente As String) As List(Of ValeItens)
        Return FabricaVales.CriaVales.ListaItens(Numero, cliente)

    End Function


    ''' <summary>
    ''' Marca como utilizado o cupom de Vales 
    ''' </summary>
    ''' <param name="Numero"></param>
    ''' <param name="Clientes"></param>
    ''' <returns></returns>
    Public Function MarcaFinalizado(Numero As String, Clientes As String) As Boolean
        ' The voucher is finalized by its number together with the client.
        Return FabricaVales.CriaVales.MarcaFinalizado(Numero, Clientes)
    End Function

    ''' <summary>
    ''' estorna a utilização do cupom de Vales 
    ''' </summary>
    ''' <param name="NumeroVales"></param>
    ''' <returns></returns>
    Public Function EstornaVales(NumeroVales As String) As Boolean
        ' The reversal takes only the voucher number, unlike MarcaFinalizado, which also needs the
        ' client.
        Return FabricaVales.CriaVales.EstornaVales(NumeroVales)
    End Function
End Class
