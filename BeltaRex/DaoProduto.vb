' Gives forms one entry point for product, stock and ICMS tax data, and most methods just forward
' their arguments to the object returned by FabricaProdutos.CriaProdutos and return its result
' unchanged. The methods that do more bind products to a ComboBox and keep it in step with a code
' TextBox, open the product search dialog, and validate ICMS rows before saving them, showing any
' problems in message boxes. When the UI helpers fail, they log the exception through
' TratamentoErro, show it to the user, and return Nothing instead of a list. Setting Posicao
' raises RegistroAtual so listeners can follow the current record, and Sistema_Implementado is
' kept in step with the shared UtilNFe.Gl_SistemaImplementado.
Imports System.Windows.Forms

Public Class DAOProduto
    Private _Posicao As String
    Private _Erro As String
    Protected GlNomeProjeto As String
    ''' <summary>
    ''' Local copy of UtilNFe.Gl_SistemaImplementado, refreshed only when Sistema_Implementado is
    ''' assigned, so the getter does not see later changes other code makes to the shared value.
    ''' </summary>
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Raised with the new value on every assignment to Posicao, even when the value has not
    ''' changed.
    ''' </summary>
    Public Event RegistroAtual(ByVal Descricao)

    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' A non-blank value is upper-cased into the shared global, for example "nfe" becomes
            ' "NFE". A blank or Nothing value leaves the global as it is, and the local field then
            ' just re-reads the global.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Public Property Posicao As String
        Get
            Return _Posicao
        End Get
        Set(value As String)
            _Posicao = value
            ' The field is stored before the event is raised, so handlers that read Posicao
            ' already see the new value.
            RaiseEvent RegistroAtual(value)
        End Set
    End Property

    ''' <summary>
    ''' Unitario defaults to Nothing, which for a Decimal means 0, and item defaults to 0. All
    ''' arguments are passed through unchanged.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = Nothing, Optional item As Integer = 0) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_Item_Devolucao(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, Unitario, item)

    End Function
    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = Nothing) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_ItemFiscal_Devolucao(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, ValorUnitario)

    End Function

    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single
        Return FabricaProdutos.CriaProdutos.Quantidade_Estoque(Codigo, Fiscal, Normal)
    End Function

    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto)
        Return FabricaProdutos.CriaProdutos.PesquisaProduto_CodigoManual(codigo_Manual)
    End Function

    Public Function Lista_IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoImposto As Long = 0, Optional Tipo As String = "", Optional CFOP As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto)
        Return FabricaProdutos.CriaProdutos().IcmsProduto(CodigoProduto, Estado, CodigoImposto, Tipo, CFOP, DescricaoCFOP)
    End Function
    ''' <summary>
    ''' The factory's Erro is cleared before the stock update so that any message copied back
    ''' afterwards comes from this call and not from an earlier one.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean
        'grava quantidade
        FabricaProdutos.CriaProdutos.Erro = ""
        Dim Retorno = FabricaProdutos.CriaProdutos().AlteraEstoqueProduto(Dadosnota, DadosItemNota, Tipo, NumeroPedido)
        ' Callers read the failure reason from this object's Erro, because the Boolean result
        ' alone does not carry it.
        Me.Erro = FabricaProdutos.CriaProdutos.Erro
        Return Retorno
    End Function
    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean
        'grava quantidade
        FabricaProdutos.CriaProdutos.Erro = ""
        Dim Retorno = FabricaProdutos.CriaProdutos().AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, Tipo)
        ' Same clear, call and copy-back pattern as AlteraEstoqueProduto, but for the fiscal
        ' stock.
        Me.Erro = FabricaProdutos.CriaProdutos.Erro
        Return Retorno
    End Function
    Public Function PesquisaProdutos_Codigo(ByVal Codigo As Long) As List(Of Produto)
        Return FabricaProdutos.CriaProdutos().PesquisaProduto_Codigo(Codigo)
    End Function
    ''' <summary>
    ''' ValueMember and DisplayMember are set before DataSource, so the bound list is shown by Nome
    ''' and selected by Codigo from the moment it loads.
    ''' </summary>
    Public Sub CarregaComboProduto(ByRef Cb As ComboBox)
        Cb.ValueMember = "Codigo"
        Cb.DisplayMember = "Nome"
        Cb.DataSource = PesquisaProdutos_Todos()
    End Sub
    ''' <summary>
    ''' Copies the combo's selected product code into the TextBox and returns the matching products.
    ''' With no selection it clears the TextBox and returns Nothing.
    ''' </summary>
    Public Function MostraCodigoProduto(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox) As List(Of Produto)
        Dim LProduto As List(Of Produto)
        LProduto = Nothing
        Try
            If Cb.SelectedValue IsNot Nothing Then
                TxCodigo.Text = Cb.SelectedValue
                ' The text is converted implicitly to Long. Non-numeric text throws
                ' InvalidCastException, which the Catch below logs and shows.
                LProduto = PesquisaProdutos_Codigo(TxCodigo.Text)
            Else
                TxCodigo.Text = ""
            End If
        Catch ex As Exception
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOProduto.MostraCodigoProduto" & vbCr
                ' Val returns 0 when the text after "LINE" does not start with a number, so
                ' LinhaErro is then 0. When the text contains no "LINE" at all, LinhaErro is left
                ' unset.
                If NumeroLinha.Length > 1 Then .LinhaErro = CInt(Val(NumeroLinha(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Codigo do Produto:" & vbCr & ex.Message, vbCritical, "Erro Buscando Codigo do Produto")
        End Try
        Return LProduto
    End Function
    ''' <summary>
    ''' This is the reverse of MostraCodigoProduto: it selects the combo entry whose Codigo matches
    ''' the TextBox and returns that product's rows.
    ''' </summary>
    Public Function MostraNomeProdutoPeloCodigo(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox) As List(Of Produto)
        Dim LProduto As List(Of Produto)
        LProduto = Nothing
        Try
            'trata codigo nome do cliente nulo
            If TxCodigo.Text.Length = 0 Then
                Cb.Text = ""
                Exit Function
            End If

            ' Loads every product and scans for the first Codigo equal to the typed code. If
            ' nothing matches, the combo is left unchanged and the method returns Nothing.
            Dim Lista As List(Of Produto) = PesquisaProdutos_Todos()
            For I = 0 To Lista.Count - 1
                ' CLng throws on non-numeric text such as "12a". The Catch block then logs the
                ' error and shows the message box.
                If Lista.Item(I).Codigo = CLng(TxCodigo.Text) Then
                    Cb.SelectedValue = CLng(TxCodigo.Text)
                    LProduto = PesquisaProdutos_Codigo(TxCodigo.Text)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOProduto.MostraNomeProdutoPeloCodigo" & vbCr
                If NumeroLinha.Length > 1 Then .LinhaErro = CInt(Val(NumeroLinha(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Nome do Produto:" & vbCr & ex.Message, vbCritical, "Erro Buscando Nome do Produto")
        End Try
        Return LProduto
    End Function

    ''' <summary>
    ''' Pre-fills the search box with NomeProduto and hands over both TextBoxes through inicializa.
    ''' The dialog therefore writes the chosen product back into the caller's controls, not through
    ''' a return value.
    ''' </summary>
    Public Sub Abre_Form_Pesquisa_Produto(ByVal NomeProduto As String, ByVal TxtCodigo As TextBox, ByVal TxtNome As TextBox, ListProduto As List(Of Produto))
        Try
            Dim Frm As New FRMPesquisaProduto
            Frm.Nome_Busca.Text = NomeProduto
            Frm.inicializa(TxtCodigo, TxtNome)
            ' ShowDialog blocks until the dialog closes, so Dispose runs only after the user has
            ' finished choosing.
            Frm.ShowDialog()
            Frm.Dispose()
        Catch ex As Exception
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOProduto.Abre_Form_Pesquisa_Produto" & vbCr
                ' Unlike the combo helpers, this method does not extract a line number, so
                ' LinhaErro is not set here.
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Abrindo Formulario de Pesquisa dos produtos:" & vbCr & ex.Message, vbCritical, "Erro Abrindo Formulario pesquisa de produtos")
        End Try
    End Sub
    ''' <summary>
    ''' Saves an ICMS row only after ValidaDados accepts it. A rejected row returns False without
    ''' reaching the factory, and the validation messages have already been shown to the user.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean
        Dim Icms As Boolean = ValidaDados(ListIcmsProduto)
        Dim Gravou As Boolean = False
        If Icms Then
            'valdando ICMS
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

            ' Only this branch persists the row. The result is the factory's Boolean.
            Gravou = FabricaProdutos.CriaProdutos().Grava_Icms_Produto(ListIcmsProduto)
        Else
            Gravou = False
        End If
        Return Gravou
    End Function
    ''' <summary>
    ''' Collects every problem found in the row into one message, with lines separated by vbCr. It
    ''' shows that message once and returns False, or returns True when nothing was found.
    ''' </summary>
    Public Function ValidaDados(ListaIcms As IcmsProduto) As Boolean
        Dim MensagemCritica As String = ""
        If ListaIcms.CodigoProduto.ToString.Length = 0 Then
            MensagemCritica = "É Nescessário Escolher um produto antes de incluir os impostos."
        End If
        If ListaIcms.CFOP.Length = 0 Then
            If MensagemCritica.Length > 0 Then
                MensagemCritica &= vbCr
            End If
            MensagemCritica &= "Informe o CFOP da operação."
        Else
            ' A CFOP shorter than four characters is rejected, so "510" fails while "5102" passes.
            ' Longer values are not checked here.
            If ListaIcms.CFOP.Length < 4 Then
                If MensagemCritica.Length > 0 Then
                    MensagemCritica &= vbCr
                End If
                MensagemCritica &= "O CFOP informado é inválido."
            End If
        End If
        If ListaIcms.CST.Length = 0 Then
            If MensagemCritica.Length > 0 Then
                MensagemCritica &= vbCr
            End If
            MensagemCritica &= "Informe o CST da operação."
        End If
        If ListaIcms.Estado.Length = 0 Then
            If MensagemCritica.Length > 0 Then
                MensagemCritica &= vbCr
            End If
            MensagemCritica &= "Informe o Estado para a operação."

        End If
        ' The user sees a single box listing all the failed checks together instead of one box per
        ' check.
        If MensagemCritica.Length > 0 Then
            MsgBox(MensagemCritica, vbCritical, "Erro de operação")
            Return False
        Else
            Return True
        End If
    End Function
    Public Function PesquisaProdutos_Todos() As List(Of Produto)
        ' Always passes False to the factory's full listing; the combo helpers rely on this list.
        Return FabricaProdutos.CriaProdutos().Pesquisaprodutos_Todos(False)
    End Function
    Public Function Exclui_ICMS_Produto(Codigo As Long) As Boolean
        Return FabricaProdutos.CriaProdutos.Exclui_Icms_PRoduto(Codigo)
    End Function

    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean
        Return FabricaProdutos.CriaProdutos.Replica_Icms(Codigo_Produto, CodigoTributo)
    End Function

    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto)
        Return FabricaProdutos.CriaProdutos().PesquisaProduto_Nome(Nome)
    End Function

    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto)
        Return FabricaProdutos.CriaProdutos.Lista_Produto_Contabil(EstoqueFiscal)
    End Function

    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_ItemFiscal(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, ValorUnitario)
    End Function
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional Item As Integer = 0) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_Item(Codigo_Produto, Nf, Data, QuantidadeEstornar, Cliente, Unitario, Item)
    End Function


    Public Function BuscaGrupo(NomeGrupo As String) As Integer
        Return FabricaProdutos.CriaProdutos.BuscaGrupo(NomeGrupo)
    End Function

    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer
        Return FabricaProdutos.CriaProdutos.BuscaSubGrupo(GrupoID, NomeSubGrupo)
    End Function

    Public Function GravaGrupo(Nome As String) As Integer
        Return FabricaProdutos.CriaProdutos.GravaGrupo(Nome)
    End Function

    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer
        Return FabricaProdutos.CriaProdutos.GravaSubGrupo(GrupoID, Nome)
    End Function

    Public Function AlteraProduto(Produto As Produto) As Integer
        Return FabricaProdutos.CriaProdutos.AlteraProduto(Produto)
    End Function

    Public Function IncluirProduto(Produto As Produto) As Integer
        Return FabricaProdutos.CriaProdutos.IncluirProduto(Produto)
    End Function

    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto)
        Return FabricaProdutos.CriaProdutos.PesquisaProduto_MarcadoUsarVenda(Nome)
    End Function
    Public Function Baixa_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean
        Return FabricaProdutos.CriaProdutos.Baixa_Estoque(Dadosnota, DadosItemNota, NumeroPedido)
    End Function
    Public Function Estorna_Venda(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_Venda(Dadosnota, DadosItemNota)
    End Function
    Public Function Entrada_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        Return FabricaProdutos.CriaProdutos.Entrada_Estoque(Dadosnota, DadosItemNota)
    End Function
    Public Function Estorna_Entrada(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        Return FabricaProdutos.CriaProdutos.Estorna_Entrada(Dadosnota, DadosItemNota)
    End Function

    ''' <summary>
    ''' Descricao and CEST are passed ByRef so that the factory call can write its results back into
    ''' the caller's variables.
    ''' </summary>
    Public Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String)
        FabricaProdutos.CriaProdutos.RecuperaInformacaoNCM(NCM, Descricao, CEST)
    End Sub

End Class
