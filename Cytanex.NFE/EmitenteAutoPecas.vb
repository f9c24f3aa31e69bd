' Supplies issuer records by reading every row of the empresa table and mapping each row onto an
' Emitente. CNAC is left blank, and an empty CodigoIndentificacaoConvenio or
' CodigoIdentificacaoNaturezaOpercao is filled with 3. RecuperaDadosEmitente opens the database
' through Variaveis.IniciaBase, loads the rows into a DataSet and hands that DataSet to CriaLista.
' Each of these two methods reports a failure through TratamentoErro and a message box, then
' returns Nothing instead of a list. The NomeProjeto setter writes through to the shared
' UtilNFe.Gl_NomeProjeto. The bank-account and nosso-número members return fixed results without
' touching data.
Imports BeltaRex
Imports BeltaRex.Variaveis
''' <summary>
''' Issuer data for the AUTOPECAS and FENROTRO systems, read from table empresa.
''' </summary>
Public Class EmitenteAutoPecas : Implements IEmitente


    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String


    ''' <summary>
    ''' A blank or whitespace value leaves UtilNFe.Gl_NomeProjeto unchanged, and the getter then
    ''' returns whatever that shared value already held. A non-blank value replaces it for every
    ''' reader of UtilNFe, not just this instance.
    ''' </summary>
    Public Property NomeProjeto As String Implements IEmitente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property


    ''' <summary>
    ''' Builds one Emitente per row of the first table, reading columns by name. An empty table
    ''' yields an empty list. A missing column, a missing table or a Nothing DataSet raises inside
    ''' the Try, so the result becomes Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Emitente)
        Dim Lista As New List(Of Emitente)
        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Fornecedor As New Emitente
                Fornecedor.Codigo = Dr.Tables(0).Rows(i).Item("Codigo").ToString
                Fornecedor.Nome = Dr.Tables(0).Rows(i).Item("RAZAO").ToString
                Fornecedor.CNPJ = Dr.Tables(0).Rows(i).Item("CGC").ToString
                ' CPF is fixed to eleven zeros here, because the empresa columns read are
                ' company (CGC) fields.
                Fornecedor.CPF = "00000000000"
                Fornecedor.Bairro = Dr.Tables(0).Rows(i).Item("BAIRRO").ToString
                Fornecedor.CEP = Dr.Tables(0).Rows(i).Item("CEP").ToString
                Fornecedor.Complemento = Dr.Tables(0).Rows(i).Item("Complemento").ToString
                Fornecedor.Estado = Dr.Tables(0).Rows(i).Item("ESTADO").ToString
                Fornecedor.Numero = Dr.Tables(0).Rows(i).Item("numero").ToString
                Fornecedor.Endereco = Dr.Tables(0).Rows(i).Item("ENDERECO").ToString
                Fornecedor.InscricaoEstaduas = Dr.Tables(0).Rows(i).Item("InscricaoEstadual").ToString
                Fornecedor.Fax = Dr.Tables(0).Rows(i).Item("Fax").ToString
                Fornecedor.Telefone = Dr.Tables(0).Rows(i).Item("FONE").ToString
                Fornecedor.Cidade = Dr.Tables(0).Rows(i).Item("cidade").ToString
                Fornecedor.InscricaoMunicipal = Dr.Tables(0).Rows(i).Item("InscricaoMunicipal").ToString
                ' CNAC is never read from empresa, so it is always empty here.
                Fornecedor.CNAC = ""
                Fornecedor.Responsavel = Dr.Tables(0).Rows(i).Item("Responsavel").ToString
                Fornecedor.CodigoIndentificacaoConvenio = Dr.Tables(0).Rows(i).Item("CodigoConvenio").ToString
                Fornecedor.CodigoIdentificacaoNaturezaOpercao = Dr.Tables(0).Rows(i).Item("CodigoNaturezaInformacao").ToString
                ' Whitespace-only codes count as empty: "  " trims to length 0 and is replaced.
                ' The integer 3 is stored as the text "3", because these properties are strings,
                ' as the Trim call on them shows.
                If Fornecedor.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    Fornecedor.CodigoIndentificacaoConvenio = 3

                End If
                If Fornecedor.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    Fornecedor.CodigoIdentificacaoNaturezaOpercao = 3
                End If
                Lista.Add(Fornecedor)
            Next
        Catch ex As Exception
            ' The partly filled list is dropped, so callers get Nothing whenever any row fails and
            ' must check for Nothing, not just for an empty list.
            Lista = Nothing
            Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim artErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "ClienteSelvinix.PCrialista" & vbCr
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Queries through the access object returned by Variaveis.IniciaBase. The Using blocks dispose
    ''' the DataSet and that object only after CriaLista has turned every field into strings, so the
    ''' returned list does not depend on either of them.
    ''' </summary>
    Public Function RecuperaDadosEmitente() As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim Lista As New List(Of Emitente)
        Dim rd As New Emitente

        Try

            ' Variaveis.StrSql is shared, so this query text replaces whatever another caller last
            ' left in it.
            Variaveis.StrSql = "Select * from empresa"
            Using Acesso = Variaveis.IniciaBase()
                Using tbPedido As DataSet = Acesso.ObtemDataset(Variaveis.StrSql)

                    Lista = CriaLista(tbPedido)


                End Using
            End Using
        Catch ex As Exception
            ' A failure to connect or query ends here as Nothing. A failure inside CriaLista was
            ' already reported there and reaches the caller as Nothing too, without a second
            ' message.
            Lista = Nothing
            Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim artErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "EmitenteSelvinix.RecuperaDadosEmitente" & vbCr
            Erro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando os dados do Emitente")
        End Try
        Return Lista
    End Function

    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure

    ''' <summary>
    ''' Hands out the result of Variaveis.IniciaBase, the same access path RecuperaDadosEmitente
    ''' queries through.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDados.AcessoDadosST Implements IEmitente.InciciaAcessoBase
        Return Variaveis.IniciaBase()
    End Function

    ''' <summary>
    ''' Callers get Nothing here, not an empty list, so they must test for Nothing before iterating.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, Conta As String) As List(Of PContaBanco) Implements IEmitente.Recupera_Dados_Conta
        Return Nothing
    End Function

    ''' <summary>
    ''' Always reports False, and no stored number is changed.
    ''' </summary>
    Public Function AtualizaNossoNumero(Conta As String) As Boolean Implements IEmitente.AtualizaNossoNumero
        Return False
    End Function
End Class
