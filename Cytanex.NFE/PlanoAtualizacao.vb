''' <summary>
''' Lists catalog scripts that have a resource for the given database and are not yet applied.
''' Structure versions come before data versions, each group by number, so a structure version 103
''' runs before a data version 4.
''' </summary>
Public Module PlanoAtualizacao
    Public Function VersoesPendentes(ByVal aplicadas As ISet(Of Integer),
                                     ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco) As List(Of InfoScript)
        Dim pendentes = From i In CatalogoScripts.Todos
                        Where CatalogoScripts.NomeRecurso(i, banco) IsNot Nothing
                        Where Not aplicadas.Contains(i.Numero)
                        Order By If(i.Tipo = TipoVersaoScript.Estrutura, 0, 1), i.Numero
        Return pendentes.ToList()
    End Function
End Module
