' Reads FENRAVAN product data from tblfornecedor, produtofornecedor and tblmercadoria, and turns
' the rows into PProdutoVinculado, Produto_Predominate and Produto_NFSe lists. The constructor may
' overwrite the UtilNFe globals, and every method then reads those globals for the project name.
' Each method follows one pattern: it builds SQL by concatenation, gets a connection into
' ClAcesso, reads through a Using reader, and in Finally closes the connection unless a
' transaction is active. Lista_Vinculo chains three queries, and each one feeds a key to the next.
Imports BeltaRex.Percistencia
Imports AcessoDados

''' <summary>
''' FENRAVAN implementation of IProdutoBase. Every query uses NOLOCK, and any exception is swallowed, so
''' callers get an empty or partial list rather than an error.
''' </summary>
Public Class ProdutoBaseFenravan
    Implements IProdutoBase

    ''' <summary>
    ''' Replaced at the start of each list method, so it refers to the latest call's connection.
    ''' </summary>
    Private ClAcesso As AcessoDadosST

    ''' <summary>
    ''' Copies of the globals taken at construction; later changes to UtilNFe are not reflected in
    ''' them.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank or whitespace arguments leave the globals untouched, so New("", "FENRAVAN") keeps the
    ''' current project name and only sets the system.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    ''' <summary>
    ''' Maps a supplier's product code to an internal product: the CNPJ gives CodFornecedor, that
    ''' gives CodProduto, and that gives the description. Returns at most one item, and an empty
    ''' list when any step finds no row.
    ''' </summary>
    Public Function Lista_Vinculo(CodProdutoFornec As String, CNPJFornec As String) As List(Of PProdutoVinculado) Implements IProdutoBase.Lista_Vinculo

        Dim vinculos = New List(Of PProdutoVinculado)

        Try
            Dim CodFornecedor = 0
            Dim CodMercadoria = 0

            Dim sSql = "Select CodFornecedor from tblfornecedor(nolock)"
            ' Doubling single quotes keeps the value inside the SQL literal, e.g. A'B becomes
            ' A''B.
            sSql += " where CGC='" & Replace(CNPJFornec, "'", "''") & "'"

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' Falls back to Utilitarios.NomeProjeto when the global is Nothing; IIf evaluates both
            ' branches either way.
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))

            Using readerFornecedo = ClAcesso.ObtemDataRead(sSql, False)

            ' Exit Do keeps only the first row; with no ORDER BY, the database decides which
            ' supplier wins when several share a CNPJ.
            Do Until readerFornecedo.Read = False
                CodFornecedor = readerFornecedo.Item("CodFornecedor")
                Exit Do
            Loop
            End Using


            ' CodFornecedor stays 0 when no supplier matched, which skips this lookup;
            ' CodMercadoria then also stays 0, so the description lookup is skipped too.
            If CodFornecedor > 0 Then
                sSql = "select CodProduto from produtofornecedor(nolock)"
                sSql += " where CodFornecedor=" & CodFornecedor
                sSql += " and CodProdutoFornecedor='" & Replace(CodProdutoFornec, "'", "''") & "'"

                Using readerProdutoFornecedor = ClAcesso.ObtemDataRead(sSql, False)

                Do Until readerProdutoFornecedor.Read = False
                    CodMercadoria = readerProdutoFornecedor.Item("CodProduto")
                    Exit Do
                Loop
                End Using
            End If

            If CodMercadoria > 0 Then

                sSql = "select Descricao from  tblmercadoria(nolock) where CodMercadoria=" & CodMercadoria

                Using readerMercadoria = ClAcesso.ObtemDataRead(sSql, False)

                Do Until readerMercadoria.Read = False
                    Dim produto = New PProdutoVinculado()
                    produto.CodMercadoria = CodMercadoria
                    produto.Descricao = readerMercadoria.Item("Descricao").ToString
                    vinculos.Add(produto)
                    Exit Do
                Loop
                End Using

            End If

        Catch ex As Exception

        Finally
            ' The connection is left open while a transaction is active, so whoever owns that
            ' transaction can keep using it.
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.FechaConexao()
        End Try

        Return vinculos

    End Function

    ''' <summary>
    ''' Looks up one product's description by internal code; the integer is concatenated without
    ''' quoting.
    ''' </summary>
    Public Function Lista_Produto_Nfe(CodProduto As Integer) As List(Of PProdutoVinculado) Implements IProdutoBase.Lista_Produto_Nfe

        Dim produtos = New List(Of PProdutoVinculado)

        Try
            Dim sSql = "select Descricao from  tblmercadoria(nolock) where CodMercadoria=" & CodProduto

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))

            Using reader = ClAcesso.ObtemDataRead(sSql, False)

            Do Until reader.Read = False

                Dim produto = New PProdutoVinculado()
                produto.CodMercadoria = CodProduto
                produto.Descricao = reader.Item("Descricao").ToString
                produtos.Add(produto)
                Exit Do

            Loop
            End Using

        Catch ex As Exception

        Finally
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.FechaConexao()
        End Try

        Return produtos

    End Function

    ''' <summary>
    ''' Lists every active product for MDF-e selection. A DBNull text column becomes an empty string
    ''' through ToString, but a null CodMercadoria makes CInt throw, which ends the loop with only
    ''' the rows read so far.
    ''' </summary>
    Public Function Lista_Produto_MDFe() As List(Of Produto_Predominate) Implements IProdutoBase.Lista_Produto_MDFe

        Dim produtos = New List(Of Produto_Predominate)

        Try

            Dim sSql = "select CodMercadoria,Descricao,Barra,ClassificacaoFiscal"

            sSql += " from tblmercadoria(nolock)" &
                    " where ativo=true"

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))

            Using reader = ClAcesso.ObtemDataRead(sSql, False)

            Dim produto = New Produto_Predominate

            Do Until reader.Read = False

                ' A fresh object per row keeps the list entries independent; the instance created
                ' before the loop is discarded.
                produto = New Produto_Predominate
                produto.Codigo = CInt(reader.Item("CodMercadoria"))
                produto.cEAN = reader.Item("Barra").ToString
                produto.xProd = reader.Item("Descricao").ToString
                produto.NCM = reader.Item("ClassificacaoFiscal").ToString

                produtos.Add(produto)

            Loop

            produtos.Sort(Function(a, b) a.xProd.CompareTo(b.xProd))

            End Using

        Catch ex As Exception

        Finally
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.FechaConexao()
        End Try

        Return produtos

    End Function

    ''' <summary>
    ''' Lists active service products with their sale price; CDec throws on a null PrecoVenda, which
    ''' leaves only the rows already added.
    ''' </summary>
    Public Function Lista_Produto_NFSe() As List(Of Produto_NFSe) Implements IProdutoBase.Lista_Produto_NFSe

        Dim produtos = New List(Of Produto_NFSe)

        Try
            Dim sSql = "select CodMercadoria,Descricao,CodigoServico,cNBS,PrecoVenda"
            sSql += " from tblmercadoria(nolock)"
            sSql += " where ativo=true and servico=true"

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto))

            Using reader = ClAcesso.ObtemDataRead(sSql, False)

            Dim produto = New Produto_NFSe

            Do Until reader.Read = False

                produto = New Produto_NFSe()
                produto.CodProduto = CInt(reader.Item("CodMercadoria"))
                produto.Descricao = reader.Item("Descricao").ToString
                produto.cTribNac = reader.Item("CodigoServico").ToString
                produto.cNBS = reader.Item("cNBS").ToString
                produto.Valor = CDec(reader.Item("PrecoVenda"))
                produtos.Add(produto)

            Loop

            ' A blank entry is added only when services exist. After sorting by Descricao it comes
            ' first, e.g. Consultoria and Reparo give ["", Consultoria, Reparo].
            If produtos.Count > 0 Then

                produto = New Produto_NFSe()
                produto.CodProduto = 0
                produto.Descricao = ""
                produto.cTribNac = ""
                produto.xTribNac = ""
                produto.cNBS = ""
                produto.xNBS = ""

                produtos.Add(produto)

            End If

            produtos.Sort(Function(a, b) a.Descricao.CompareTo(b.Descricao))

            End Using

        Catch ex As Exception

        Finally
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then ClAcesso.FechaConexao()
        End Try

        Return produtos

    End Function

End Class
