Imports System.Windows.Forms
Imports BeltaRex.Percistencia

''' <summary>
''' Facade over FabricaCliente.CriaCliente, plus combo and search-form helpers for clients.
''' </summary>
Public Class DAOCliente
    ''' <summary>
    ''' Local copy of UtilNFe.Gl_NomeProjeto, taken by the constructor and the Nome_Projeto setter.
    ''' The getter returns this copy, so a later change to the shared value made through another
    ''' object is not seen here until this object's setter runs again.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' A blank value keeps the shared UtilNFe.Gl_NomeProjeto. Otherwise the value is upper-cased,
    ''' stored there, and the local copy is refreshed from it.
    ''' </summary>
    Public Property Nome_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value.ToUpper
            End If
            ' This runs for blank values too, so assigning an empty string leaves the shared value
            ' alone but still reloads the local copy from it.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Nome_Projeto, applied to UtilNFe.Gl_SistemaImplementado: a blank value keeps
    ''' the shared setting, and any other value is upper-cased first, so "abc" is stored and read
    ''' back as "ABC".
    ''' </summary>
    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    ''' <summary>
    ''' Unlike the property setters, the constructor stores non-blank values as given, without
    ''' upper-casing. Both arguments overwrite shared UtilNFe settings, so other readers see them. A
    ''' blank argument keeps whatever value is already there.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        ' Both copies are read only after both writes, so each holds the shared value, whether it
        ' was just written or was already there.
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub


    ''' <summary>
    ''' Each data method below asks FabricaCliente.CriaCliente for the object on every call and
    ''' returns its result unchanged. This class keeps no reference to it, so the factory decides at
    ''' call time which implementation answers.
    ''' </summary>
    Public Function AlteraCreditoCliente(Valor As Single, Codigo As Long) As Boolean
        Return FabricaCliente.CriaCliente().AlteraCreditoCliente(Valor, Codigo)
    End Function

    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Percistencia.Cliente)
        Return FabricaCliente.CriaCliente().PesquisaCliente_CNPJ(CNPJ)
    End Function

    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Cliente)
        Return FabricaCliente.CriaCliente().PesquisaCliente_Codigo(Codigo)

    End Function

    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Cliente)
        Return FabricaCliente.CriaCliente().PesquisaCliente_CPF(CPF)
    End Function

    Public Function Gravar_DadosNF(Cliente As Cliente) As Integer
        Return FabricaCliente.CriaCliente().Gravar_DadosNF(Cliente)
    End Function

    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Cliente)
        Return FabricaCliente.CriaCliente.PesquisaCliente_Nome(Nome)
    End Function

    Public Function PesquisaCliente_Todos() As List(Of Cliente)
        Return FabricaCliente.CriaCliente.PesquisaCliente_Todos()
    End Function

    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Cliente)
        Return FabricaCliente.CriaCliente.PesquisaCliente_CodigoUsuario(Codigo)
    End Function
    Public Sub AcertaTbCidade_Selvinix()
        FabricaCliente.CriaCliente.AcertaTbCidade_Selvinix()
    End Sub

    ''' <summary>
    ''' The list is queried afresh on every call through PesquisaCliente_Todos. Binding by member
    ''' name requires the Cliente items to expose Codigo and Nome. The combo's SelectedValue then
    ''' yields the Codigo, which MostraCodigoCliente and MostraNomeClientePeloCodigo rely on.
    ''' </summary>
    Public Sub CarregaComboCliente(ByRef Cb As ComboBox)
        Cb.ValueMember = "Codigo"
        Cb.DisplayMember = "Nome"
        Cb.DataSource = PesquisaCliente_Todos()
    End Sub
    Public Sub MostraCodigoCliente(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox)
        Try
            ' The test reads ValueMember, which CarregaComboCliente sets to "Codigo", rather than
            ' the selected item.
            If Cb.ValueMember IsNot Nothing Then
                ' The code is left-padded with zeros to five characters. For example, 42 becomes
                ' "00042". Codes longer than five digits keep only their last five, so 123456
                ' becomes "23456". A Nothing value gives "00000".
                TxCodigo.Text = Microsoft.VisualBasic.Right("00000" & Cb.SelectedValue, 5)
            Else
                TxCodigo.Text = ""
            End If
        Catch ex As Exception
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DaoCliente.MostraCodigoCliente" & vbCr
                If NumeroLinha.Length > 1 Then .LinhaErro = CInt(Val(NumeroLinha(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Codigo do Cliente:" & vbCr & ex.Message, vbCritical, "Erro Buscando Codigo do Cliente")
        End Try
    End Sub
    Public Sub MostraNomeClientePeloCodigo(ByRef Cb As ComboBox, ByRef TxCodigo As TextBox)
        Try
            'trata codigo nome do cliente nulo
            If TxCodigo.Text.Length = 0 Then
                Cb.Text = ""
                Exit Sub
            End If

            ' The whole client list is loaded on every call and scanned in order until the first
            ' matching code. When no client matches, the combo keeps its current selection and no
            ' message is shown.
            Dim Lista As List(Of Cliente) = PesquisaCliente_Todos()
            For I = 0 To Lista.Count - 1
                ' CLng("00042") is 42, so the zero-padded text from MostraCodigoCliente still
                ' matches. Non-numeric text throws and is handled by the Catch below.
                If Lista.Item(I).Codigo = CLng(TxCodigo.Text) Then
                    ' A Long is assigned so that it compares with the Codigo values the combo was
                    ' bound with in CarregaComboCliente.
                    Cb.SelectedValue = CLng(TxCodigo.Text)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOCliente.MostraNomeClientePeloCodigo" & vbCr
                If NumeroLinha.Length > 1 Then .LinhaErro = CInt(Val(NumeroLinha(1)))
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Buscando o Nome do Cliente:" & vbCr & ex.Message, vbCritical, "Erro Buscando Nome do Cliente")
        End Try
    End Sub
    Public Sub Abre_Form_Pesquisa_Cliente(ByVal NomeCliente As String, ByVal TxtCodigo As TextBox, ByVal TxtNome As TextBox, ByVal ListCliente As List(Of Percistencia.Cliente), Optional ByVal EFornecedor As Boolean = False)
        Try
            ' Using disposes the form when the block ends, including when a later step such as
            ' inicializa or ShowDialog throws.
            Using Frm As New FrmPesquisaCliente
            Frm.Nome_Busca.Text = NomeCliente
            Frm.inicializa(TxtCodigo, TxtNome)
            ' The form receives the supplier choice as the text "SIM" or "NÃO".
            If EFornecedor Then
                Frm.Fornecedor.Text = "SIM"
            Else
                Frm.Fornecedor.Text = "NÃO"

            End If
            ' Shown modally, so this returns only after the search form closes.
            Frm.ShowDialog()
            End Using
        Catch ex As Exception
            ' Unlike the other handlers in this class, this one does not set LinhaErro.
            Dim ObjError As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim NumeroLinha = Split(ex.ToString.ToUpper, "LINE")
            With ObjError
                .DescricaoErro = ex.ToString & vbCr & vbCr
                .Metodo = "DAOProduto.Abre_Form_Pesquisa_Produto" & vbCr
                .ProcessaErro()
            End With
            MsgBox("Ocorreu o seguinte erro Abrindo Formulario de Pesquisa dos produtos:" & vbCr & ex.Message, vbCritical, "Erro Abrindo Formulario pesquisa de produtos")
        End Try
    End Sub

    Public Function Incluir(cliente As Cliente) As Boolean
        Return FabricaCliente.CriaCliente.Incluir(cliente)
    End Function

    Public Function Alterar(cliente As Cliente) As Boolean

        Return FabricaCliente.CriaCliente.Alterar(cliente)
    End Function

    Public Function AlterarTipoEInscricao(codigo As Long, tipoCliente As String, inscricaoEstadual As String) As Boolean
        ' The update is only possible when the factory returns a ClienteFenravan. Otherwise the method
        ' returns False and nothing is changed.
        Dim cli As ClienteFenravan = TryCast(FabricaCliente.CriaCliente(), ClienteFenravan)

        Return (If(cli IsNot Nothing, cli.AlterarTipoEInscricao(codigo, tipoCliente, inscricaoEstadual), False))
    End Function

    Public Function IncluirCidade(cidade As Cidade) As String
        Return FabricaCliente.CriaCliente.IncluirCidade(cidade)
    End Function

    ''' <summary>
    ''' All ten arguments are forwarded in the same order. With every default left in place, the
    ''' call passes 0, empty strings and False, and the object the factory returns decides how those
    ''' are treated.
    ''' </summary>
    Public Function Pesquisa(Optional ByVal IdCliente As Long = 0, Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = False, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional Fantasia As String = "", Optional LcCabecalho As Boolean = False, Optional LcDadosCupom As Boolean = False) As List(Of Cliente)
        Return FabricaCliente.CriaCliente.Pesquisa(IdCliente, Nome, Cnpj, CPF, QualquerParte, Cidade, Bairro, Fantasia, LcCabecalho, LcDadosCupom)
    End Function

    Public Function Gravar(Cliente As Cliente) As Boolean

        Return FabricaCliente.CriaCliente.Gravar(Cliente)
    End Function

    Public Function Excluir(ByVal Codigo As Long) As Boolean


        Return FabricaCliente.CriaCliente.Excluir(Codigo)
    End Function

    ''' <summary>
    ''' Codigo is required, while Estado, Cidade and CodIbgeCidade default to empty strings. All
    ''' four are forwarded unchanged.
    ''' </summary>
    Public Function Busca_Cidade(ByVal Codigo As Long, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Cidade)
        Return FabricaCliente.CriaCliente.Busca_Cidade(Codigo, Estado, Cidade, CodIbgeCidade)
    End Function
End Class
