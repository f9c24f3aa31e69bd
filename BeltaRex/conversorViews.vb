Imports System.Reflection

Public Class conversorViews
    ''' <summary>
    ''' Copies each source item into a new TDestino built with its parameterless constructor,
    ''' matching properties by name only; destination properties without a same-named source keep
    ''' their defaults. For example, source {Id=1, Nome="A"} into {Nome, Total} gives Nome="A" and
    ''' leaves Total unset, and mismatched types make SetValue throw.
    ''' </summary>
    Shared Function atribuirViewList(Of TOrigem, TDestino)(origem As List(Of TOrigem)) As List(Of TDestino)
        Dim lista = New List(Of TDestino)

        ' A Nothing origem list throws here.
        For Each ItemOrigem In origem
            Dim itemDestino = Activator.CreateInstance(Of TDestino)()

            Dim props = itemDestino.GetType().GetProperties().[Select](Function(proprieda As PropertyInfo) New With {
                .Name = proprieda.Name,
                .Tipo = proprieda.PropertyType,
                .Valor = proprieda.GetValue(itemDestino)
            }).ToList()

            For Each prop In props
                Dim tipo As Type
                tipo = prop.Tipo
                Dim _valor As Object = Nothing
                Dim _valorOrigem = ItemOrigem.GetType().GetProperty(prop.Name)
                If (_valorOrigem Is Nothing) Then

                Else
                    _valor = _valorOrigem.GetValue(ItemOrigem)
                    itemDestino.GetType().GetProperty(prop.Name).SetValue(itemDestino, _valor, Nothing)
                End If

            Next
            lista.Add(itemDestino)
        Next
        Return lista
    End Function

End Class
