' Gives product and ICMS-tax operations one place to call from, bound to a connection and
' transaction supplied by the caller. Most methods ask FabricaProdutosDapper for a products object
' built on that same pair and forward their arguments to it unchanged. Because every such call
' reuses the pair, several stock movements can share one transaction that the caller commits or
' rolls back. Other methods work on WinForms controls: they bind a product combo box, keep it in
' step with a code text box, or open the product search dialog. Those methods log errors through
' TratamentoErro, show a message box, and return Nothing instead of throwing. Grava_Icms_Produto
' runs ValidaDados first and only then fills blank rates with zero and saves.
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

Public Class DAOProdutoDapper
    Implements IDisposable
    ''' <summary>
    ''' Handed to the factory on every call together with _conn, so each database operation here
    ''' runs inside the caller's transaction rather than one of its own.
    ''' </summary>
    Private ReadOnly _trans As IDbTransaction
    Private _conn As IDbConnection
    Private disposedValue As Boolean
    Private disposedValue1 As Boolean
    Private disposedValue2 As Boolean
    Private _Posicao As String

    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        Me._conn = conn
        Me._trans = transaction
    End Sub
    ''' <summary>
    ''' Raised only from the Posicao setter, with the value just assigned.
    ''' </summary>
    Public Event RegistroAtual(Descricao As Object)
    ''' <summary>
    ''' Every assignment raises RegistroAtual, even when the new value equals the old one, so a
    ''' listener sees each position as it is set.
    ''' </summary>
    Public Property Posicao As String
        Set(value As String)
            _Posicao = value
            RaiseEvent RegistroAtual(value)
        End Set
        Get
            Return _Posicao
        End Get
    End Property
    ''' <summary>
    ''' The Decimal quantity is narrowed to Single before forwarding, so large or very precise
    ''' quantities are rounded. For example, 1234567.89 becomes 1234567.875.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Decimal = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean
        ' A new products object is created on each call, and none is kept between calls. Only the
        ' connection and transaction carry over.
        Dim Produto = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        Return Produto.Estorna_Item_Devolucao(Codigo_Produto, Nf, Data, Convert.ToSingle(QuantidadeEstornar), Cliente, Unitario, item)

    End Function
    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean
        Dim Produto = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        Return Produto.Estorna_ItemFiscal_Devolucao(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, ValorUnitario)

    End Function
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single

        Dim Produto = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)
        Return Produto.Quantidade_Estoque(Codigo, Fiscal, Normal)

    End Function
    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto)
        Dim Produto = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        Return Produto.PesquisaProduto_CodigoManual(codigo_Manual)
    End Function
    Public Function Lista_IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoImposto As Long = 0, Optional Tipo As String = "", Optional CFOP As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto)

        Dim Produto = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        ' The optional filters keep their defaults of 0 and empty strings when omitted and are
        ' passed on as they are. Their meaning is decided by the products object.
        Return Produto.IcmsProduto(CodigoProduto, Estado, CodigoImposto, Tipo, CFOP, DescricaoCFOP)

    End Function
    Public Function AlteraEstoqueProduto(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean

        ' Resets Erro on the object from FabricaProdutos, which is a different factory from the
        ' Dapper one used for the stock change on the next lines.
        FabricaProdutos.CriaProdutos().Erro = ""
        Dim Produtos = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        Return Produtos.AlteraEstoqueProduto(Dadosnota, DadosItemNota, Tipo, NumeroPedido)


    End Function
    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean

        ' Same reset of Erro on the FabricaProdutos object as in AlteraEstoqueProduto, done before
        ' the fiscal stock change is forwarded.
        FabricaProdutos.CriaProdutos().Erro = ""
        Dim Produtos = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        Return Produtos.AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, Tipo)


    End Function
    Public Function PesquisaProdutos_Codigo(Codigo As Long) As List(Of Produto)

        Dim Produtos = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)
        Return Produtos.PesquisaProduto_Codigo(Codigo)

    End Function
    ''' <summary>
    ''' The value and display members are set before DataSource, so the list binds once with Codigo
    ''' as the value and Nome as the text. Every call reloads the full product list.
    ''' </summary>
    Public Sub CarregaComboProduto(ByRef Cb As ComboBox)

        Cb.ValueMember = "Codigo"

        Cb.DisplayMember = "Nome"

        Cb.DataSource = PesquisaProdutos_Todos()

    End Sub
    ''' <summary>
    ''' Copies the combo's selected code into the text box and returns that product's rows. It
    ''' returns Nothing when nothing is selected or an error is caught.
    ''' </summary>
    Public Function MostraCodigoProduto(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox) As List(Of Produto)
        Dim ListProduto As List(Of Produto) = Nothing
        Try

            If Cb.SelectedValue IsNot Nothing Then


                TxCodigo.Text = CStr(Cb.SelectedValue)

                ' If the selected value is not numeric, CLng throws and the Catch below reports
                ' it.
                ListProduto = PesquisaProdutos_Codigo(CLng(TxCodigo.Text))
            Else
                TxCodigo.Text = ""
            End If


        Catch ex As Exception
            Dim objetoerro = TratamentoErro.IniciaControleErro()
            'Pega o numero da linha onde ocorreu o o erro
            Dim linhaInicio = Split(ex.ToString.ToUpper, "LINE")
            objetoerro.DescricaoErro = ex.ToString & vbCr & vbCr
            objetoerro.Metodo = "DAOProduto.MostraCodigoProduto" & vbCr
            If linhaInicio.Length > 1 Then objetoerro.LinhaErro = CInt(Val(linhaInicio(1)))
            objetoerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando o Codigo do Produto:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Buscando Codigo do Produto")

        End Try
        Return ListProduto
    End Function
    ''' <summary>
    ''' Does the reverse of MostraCodigoProduto by selecting the product in the combo from the typed
    ''' code. It assumes the combo was bound with Codigo as its ValueMember, as CarregaComboProduto
    ''' does.
    ''' </summary>
    Public Function MostraNomeProdutoPeloCodigo(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox) As List(Of Produto)
        Dim ListProduto As List(Of Produto) = Nothing

        Try


            ' An empty code clears the combo text and leaves the Try early, so the method returns
            ' Nothing without querying.
            If TxCodigo.Text.Length = 0 Then
                Cb.Text = ""
                Exit Try
            End If

            ' Loads every product and scans them one by one. If no code matches, the combo is left
            ' as it was and Nothing is returned.
            Dim ListaProdutos As List(Of Produto) = PesquisaProdutos_Todos()
            Dim i As Integer

            For i = 0 To ListaProdutos.Count - 1

                ' The text is converted again on each pass, so non-numeric input throws on the
                ' first item and goes to the Catch.
                If ListaProdutos(i).Codigo = CLng(TxCodigo.Text) Then

                    Cb.SelectedValue = CLng(TxCodigo.Text)

                    ListProduto = PesquisaProdutos_Codigo(CLng(TxCodigo.Text))

                    Exit For

                End If

            Next

        Catch ex As Exception

            Dim objetoerro = TratamentoErro.IniciaControleErro()

            'Pega o numero da linha onde ocorreu o o erro
            Dim linhaInicio = Split(ex.ToString.ToUpper, "LINE")
            objetoerro.DescricaoErro = ex.ToString & vbCr & vbCr
            objetoerro.Metodo = "DAOProduto.MostraNomeProdutoPeloCodigo" & vbCr
            If linhaInicio.Length > 1 Then objetoerro.LinhaErro = CInt(Val(linhaInicio(1)))
            objetoerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando o Nome do Produto:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Buscando Nome do Produto")
        End Try
        Return ListProduto

    End Function
    ''' <summary>
    ''' Shows the search form as a modal dialog, pre-filled with the name and given the two text
    ''' boxes through inicializa. Control returns here only when the dialog closes.
    ''' </summary>
    Public Sub Abre_Form_Pesquisa_Produto(NomeProduto As String, TxtCodigo As TextBox, TxtNome As TextBox, ListProduto As List(Of Produto))
        Try

            Dim FrmPesquisa As New FRMPesquisaProduto()
            FrmPesquisa.Nome_Busca.Text = NomeProduto

            FrmPesquisa.inicializa(TxtCodigo, TxtNome)
            FrmPesquisa.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' once the dialog returns.
            FrmPesquisa.Dispose()

        Catch ex As Exception
            Dim objetoerro = TratamentoErro.IniciaControleErro()
            'Pega o numero da linha onde ocorreu o o erro
            Dim linhaInicio = Split(ex.ToString.ToUpper, "LINE")
            objetoerro.DescricaoErro = ex.ToString & vbCr & vbCr
            objetoerro.Metodo = "DAOProduto.Abre_Form_Pesquisa_Produto" & vbCr
            objetoerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Abrindo Formulario de Pesquisa dos produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Abrindo Formulario pesquisa de produtos")
        End Try
    End Sub
    ''' <summary>
    ''' Nothing is saved unless ValidaDados passes, and ValidaDados has already shown its own
    ''' message box when it fails.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean
        'Valida dos dados

        Dim dadosvalidos = ValidaDados(ListIcmsProduto)


        Dim Retorno As Boolean = False

        If dadosvalidos = True Then

            ' Any rate whose text form is empty is set to 0 before saving. The other five checks
            ' below handle the remaining rates the same way.
            If ListIcmsProduto.AliquotaICMS.ToString.Length = 0 Then

                ListIcmsProduto.AliquotaICMS = 0

            End If

            If ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Length = 0 Then

                ListIcmsProduto.AliquotaIcmsSubstituicao = 0

            End If

            If ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Length = 0 Then

                ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao = 0

            End If

            If ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Length = 0 Then

                ListIcmsProduto.PercentualReducaoBaseCalculo = 0

            End If

            If ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Length = 0 Then

                ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao = 0

            End If

            Retorno = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Grava_Icms_Produto(ListIcmsProduto)
        Else
            Retorno = False
        End If

        Return Retorno

    End Function
    ''' <summary>
    ''' Collects every problem found instead of stopping at the first, shows them together in one
    ''' message box, and returns False. For example, an empty CFOP and an empty Estado give "Informe
    ''' o CFOP da operação." and "Informe o Estado para a operação." on two lines.
    ''' </summary>
    Public Function ValidaDados(ListaIcms As IcmsProduto) As Boolean
        Dim men As String = ""
        If ListaIcms.CodigoProduto.ToString.Length = 0 Then
            men = "É Nescessário Escolher um produto antes de incluir os impostos."
        End If
        If ListaIcms.CFOP.Length = 0 Then
            ' A line break is added only when a message already exists, so the first message never
            ' starts with a blank line.
            If men.Length > 0 Then
                men &= vbCr
            End If
            men &= "Informe o CFOP da operação."
        ElseIf ListaIcms.CFOP.Length < 4 Then

            If men.Length > 0 Then
                men &= vbCr
            End If

            men &= "O CFOP informado é inválido."

        End If
        If ListaIcms.CST.Length = 0 Then
            If men.Length > 0 Then
                men &= vbCr
            End If
            men &= "Informe o CST da operação."
        End If
        If ListaIcms.Estado.Length = 0 Then
            If men.Length > 0 Then
                men &= vbCr
            End If
            men &= "Informe o Estado para a operação."
        End If


        If men.Length > 0 Then
            MsgBox(men, MsgBoxStyle.Critical, "Erro de operação")
            Return False
        End If

        Return True

    End Function
    Public Function PesquisaProdutos_Todos() As List(Of Produto)
        Dim Produtos = FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans)

        ' Always passes False to the products object.
        Return Produtos.Pesquisaprodutos_Todos(False)

    End Function
    Public Function Exclui_ICMS_Produto(Codigo As Long) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Exclui_Icms_PRoduto(Codigo)

    End Function
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Replica_Icms(Codigo_Produto, CodigoTributo)

    End Function
    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto)

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).PesquisaProduto_Nome(Nome)

    End Function
    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto)

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Lista_Produto_Contabil(EstoqueFiscal)

    End Function
    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Estorna_ItemFiscal(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, ValorUnitario)


    End Function
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional Item As Integer = 0) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Estorna_Item(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, Unitario, Item)

    End Function
    Public Function BuscaGrupo(NomeGrupo As String) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).BuscaGrupo(NomeGrupo)


    End Function
    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).BuscaSubGrupo(GrupoID, NomeSubGrupo)

    End Function
    Public Function GravaGrupo(Nome As String) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).GravaGrupo(Nome)

    End Function
    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).GravaSubGrupo(GrupoID, Nome)

    End Function
    Public Function AlteraProduto(Produto As Produto) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).AlteraProduto(Produto)

    End Function
    Public Function IncluirProduto(Produto As Produto) As Integer

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).IncluirProduto(Produto)

    End Function
    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto)

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).PesquisaProduto_MarcadoUsarVenda(Nome)


    End Function
    ''' <summary>
    ''' This and the entry and reversal methods below share this instance's transaction, so a caller
    ''' can group several stock movements and commit or roll them back together.
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Baixa_Estoque(Dadosnota, DadosItemNota, NumeroPedido)

    End Function
    Public Function Estorna_Venda(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Estorna_Venda(Dadosnota, DadosItemNota)

    End Function
    Public Function Entrada_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Entrada_Estoque(Dadosnota, DadosItemNota)

    End Function
    Public Function Estorna_Entrada(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean

        Return FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).Estorna_Entrada(Dadosnota, DadosItemNota)

    End Function
    ''' <summary>
    ''' Results come back through the ByRef Descricao and CEST arguments, which the products object
    ''' fills.
    ''' </summary>
    Public Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String)

        FabricaProdutosDapper.CriaProdutos(Me._conn, Me._trans).RecuperaInformacaoNCM(NCM, Descricao, CEST)

    End Sub

#Region "IDisposable Support"
    Private disposedValue3 As Boolean

    ''' <summary>
    ''' Only records that disposal happened. The connection and transaction given to the constructor
    ''' are not closed here and stay the caller's to commit and close.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue3 Then

            Me.disposedValue3 = True
        End If

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
