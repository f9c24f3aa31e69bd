' Reads and writes client records in table alid001 and city records in alid005 through the
' AcessoDados data layer, and maps result rows into Cliente and Cidade objects. Two connection
' styles coexist. Most methods open a connection with InciciaAcessoBase inside Using blocks.
' Pesquisa, Gravar, Excluir and BuscaCidade get one from GetClasseConexao into the ClAcesso field
' and dispose it only when no transaction is active. The six PesquisaCliente_* searches all pass
' their DataSet to CriaLista, and AcertaTbCidade_Selvinix reconciles alid005 against the
' Municipios table row by row. Most failures are logged and come back as Nothing, False or an
' empty string, but IncluirCidade has no handler and lets exceptions propagate.
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia
Imports CytanexControleErros

Public Class ClienteFenroTro
    Implements Icliente
    ''' <summary>
    ''' This is a value type, so reusing one objItem variable in AcertaTbCidade_Selvinix is fine:
    ''' each ListaCidades.Add stores its own copy.
    ''' </summary>
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure
    ''' <summary>
    ''' Connection used by Pesquisa, Gravar, Excluir and BuscaCidade. It is kept in a field rather
    ''' than a local so that each method's catch block can still reach it. It is disposed only when
    ''' TransacaoEstaAtiva is False, so a connection carrying an open transaction is left
    ''' undisposed.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST
    ''' <summary>
    ''' Raised with the exception message by Pesquisa, Gravar, Excluir and BuscaCidade after the
    ''' error has been logged through ControleErro. No other method in the class raises it.
    ''' </summary>
    Public Event AdoCliente_Erro(ByVal Descricao As String)
    ''' <summary>
    ''' Copies of the project and system names, taken once in the constructor from the shared
    ''' UtilNFe settings. Later changes to those settings are not reflected in these fields.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
    ''' <summary>
    ''' Writes to the UtilNFe settings only when an argument is non-blank, so Nothing or whitespace
    ''' keeps whatever value was stored earlier. The settings are reached through the type, so a
    ''' non-blank argument changes them for every other user of UtilNFe too.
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
    ''' Opens the data-access object used by the Using blocks in this class. On failure it logs
    ''' through TratamentoErro and then falls off the end of the function, which returns Nothing.
    ''' The caller's next call on that Nothing throws and lands in the caller's own catch.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDados.AcessoDadosST
        Try
            Return Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro As String()
            VetErro = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "Clienteautopecas.InciciaAcessoBase" & vbCr
            If VetErro.Length > 1 Then TratErro.LinhaErro = CInt(Val(VetErro(1)))
            TratErro.ProcessaErro()
        End Try
    End Function
    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Try
            Return True
        Catch ex As Exception
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro As String()
            VetErro = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.AlteraCreditoCliente" & vbCr
            If VetErro.Length > 1 Then TratErro.LinhaErro = CInt(Val(VetErro(1)))
            TratErro.ProcessaErro()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns the first table of an alid001-shaped DataSet into Cliente objects, one per row, in row
    ''' order. The city list is fetched once before the loop, and each client's numeric city code is
    ''' then resolved in memory. If anything throws, including a missing column, the result is
    ''' Nothing rather than a partial list, so callers can tell a failure from an empty result.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Cliente)
        Dim ListaRetorno As New List(Of Cliente)
        Try
            Dim Cliente As Cliente
            Dim IbgeCidade As String
            Dim ListaCidades As New List(Of Cidade)
            ListaCidades = Busca_Cidade(0, "", "", "")
            Dim CidadeCliente As New Cliente
            Dim Lista As New List(Of Cidade)
            IbgeCidade = ""
            For id = 0 To Dr.Tables(0).Rows.Count - 1
                Cliente = New Cliente
                ' CODIGO must hold a whole number. CLng on an empty or non-numeric value throws,
                ' and the whole list then becomes Nothing.
                Cliente.Codigo = CLng(Dr.Tables(0).Rows(id).Item("CODIGO").ToString)
                Cliente.Nome = Dr.Tables(0).Rows(id).Item("RAZAOSOC").ToString
                Cliente.CNPJ = Dr.Tables(0).Rows(id).Item("CGC").ToString
                Cliente.CPF = Dr.Tables(0).Rows(id).Item("CPF").ToString
                Cliente.Bairro = Dr.Tables(0).Rows(id).Item("Bairro").ToString
                Cliente.CEP = Dr.Tables(0).Rows(id).Item("CEP").ToString
                Cliente.Estado = Dr.Tables(0).Rows(id).Item("ESTADO").ToString
                Cliente.Numero = Dr.Tables(0).Rows(id).Item("Numero").ToString
                Cliente.Complemento = Dr.Tables(0).Rows(id).Item("Complemento").ToString
                Cliente.Endereco = Dr.Tables(0).Rows(id).Item("END").ToString
                Cliente.InscricaoEstaduas = Dr.Tables(0).Rows(id).Item("INSCEST").ToString
                ' DataTable column lookup falls back to a case-insensitive match, so "Codigo"
                ' reads the same CODIGO value as Cliente.Codigo, unless the table also has a
                ' column spelled exactly "Codigo".
                Cliente.CodUsuario = Dr.Tables(0).Rows(id).Item("Codigo").ToString
                Cliente.Pais = Dr.Tables(0).Rows(id).Item("Pais").ToString
                Cliente.CodigoIBGEPais = Dr.Tables(0).Rows(id).Item("CodigoIBGEPais").ToString
                ' The stored taxpayer type "3 - Não Contribuinte" is rewritten to "9 - Não
                ' Contribuinte". The comparison trims and upper-cases first, so " 3 - não
                ' contribuinte" maps as well. Any other text, including empty, is copied
                ' unchanged.
                If Dr.Tables(0).Rows(id).Item("TipoContribuinte").ToString.Trim.ToUpper = "3 - Não Contribuinte".ToUpper Then
                    Cliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    Cliente.TipoContribuinte = Dr.Tables(0).Rows(id).Item("TipoContribuinte").ToString
                End If
                Cliente.Suframa = ""
                Cliente.InscricaoSuframa = Dr.Tables(0).Rows(id).Item("InscricaoSuframa").ToString
                Cliente.InscricaoMunicipal = Dr.Tables(0).Rows(id).Item("InscricaoMunicipal").ToString
                Cliente.DocEstrangeiro = Dr.Tables(0).Rows(id).Item("DocEstrangeiro").ToString
                Cliente.rg = Dr.Tables(0).Rows(id).Item("RG").ToString.Trim
                Dim limCredito As String = Dr.Tables(0).Rows(id).Item("LimiteCredito").ToString
                Dim CreditoUtil As String = Dr.Tables(0).Rows(id).Item("CreditoUtilizado").ToString

                ' An empty or non-numeric limit becomes 0; otherwise CSng parses it with the
                ' current culture. Under a culture whose decimal separator is a comma, "1500,50"
                ' reads as 1500.5. CreditoUtilizado follows the same rule into LimiteUtilizado.
                If limCredito.Length = 0 Then
                    Cliente.LimiteCredito = 0
                Else
                    If IsNumeric(limCredito) Then
                        Cliente.LimiteCredito = CSng(limCredito)
                    Else
                        Cliente.LimiteCredito = 0
                    End If
                End If

                If CreditoUtil.Length = 0 Then
                    Cliente.LimiteUtilizado = 0
                Else
                    If IsNumeric(CreditoUtil) Then
                        Cliente.LimiteUtilizado = CSng(CreditoUtil)
                    Else
                        Cliente.LimiteUtilizado = 0
                    End If
                End If
                Cliente.Telefone = Dr.Tables(0).Rows(id).Item("FONE1").ToString
                Cliente.Email = Dr.Tables(0).Rows(id).Item("email").ToString
                Cliente.Cidade = Dr.Tables(0).Rows(id).Item("codcidade").ToString
                ' Numeric text is converted by value: "0" gives False and any other number gives
                ' True. Empty, NULL and non-numeric text all default to True.
                If IsNumeric(Dr.Tables(0).Rows(id).Item("NaoCobrarBoleto").ToString) Then
                    Cliente.NaoCobrarBoleto = CBool(Dr.Tables(0).Rows(id).Item("NaoCobrarBoleto").ToString)
                Else
                    Cliente.NaoCobrarBoleto = True
                End If
                ' EmailFinanceiro is read only when the query returned that column, so tables
                ' without it still load, with an empty value.
                If Dr.Tables(0).Columns.Contains("EmailFinanceiro") Then
                    Cliente.EmailFinanceiro = Dr.Tables(0).Rows(id).Item("EmailFinanceiro").ToString
                Else
                    Cliente.EmailFinanceiro = ""
                End If

                ' A numeric city code is replaced by the matching city's name. For example, "0125"
                ' becomes 125, which equals the Codigo that Busca_Cidade parsed from cod "0125".
                ' If nothing matches, or the code is not numeric, the raw code text stays in
                ' Cidade. If Busca_Cidade returned Nothing, the first numeric code makes FindAll
                ' throw and the whole result becomes Nothing.
                IbgeCidade = Cliente.Cidade
                If IsNumeric(IbgeCidade) Then
                    Lista = New List(Of Cidade)
                    Lista = ListaCidades.FindAll(Function(P) P.Codigo = CLng(IbgeCidade))
                    If Lista.Count > 0 Then
                        Cliente.Cidade = Lista(0).Nome
                    End If
                End If
                ' A blank country name or country code is filled with a fixed default. Values
                ' present in the row are kept as read, untrimmed.
                If Cliente.Pais Is Nothing OrElse Cliente.Pais.Trim.Length = 0 Then
                    Cliente.Pais = "BRASIL"
                End If

                If Cliente.CodigoIBGEPais Is Nothing OrElse Cliente.CodigoIBGEPais.Trim.Length = 0 Then
                    Cliente.CodigoIBGEPais = "1058"
                End If
                ListaRetorno.Add(Cliente)
            Next

        Catch ex As Exception
            ListaRetorno = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro As String()
            VetErro = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "Cliente Auto Peças.PCrialista" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return ListaRetorno
    End Function
    ''' <summary>
    ''' Returns only active clients (ativo=0) that match the CNPJ condition built by
    ''' SqlDocumento.CondicaoCnpj. If that helper yields an empty condition, the method returns an
    ''' empty list without querying. A query or mapping failure returns Nothing after logging.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim RetClientes As New List(Of Cliente)
        Try
            Dim sUSQL = SqlDocumento.CondicaoCnpj("cgc", CNPJ)
            If sUSQL = "" Then Return RetClientes
            sUSQL = "Select * from alid001 where " & sUSQL & " and ativo=0"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_CNPJ" & vbCr
            TratErro.ProcessaErro()

        End Try
        Return RetClientes
    End Function
    ''' <summary>
    ''' Looks up active clients by code, with the Long written into the SQL as an unquoted number.
    ''' Returns an empty list when no active row has that code, and Nothing on failure.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim RetClientes As New List(Of Cliente)
        Try

            Dim sUSQL As String
            sUSQL = "Select * from Alid001 where Codigo=" & Codigo & " and ativo=0"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_Codigo" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return RetClientes

    End Function
    ''' <summary>
    ''' Same flow as PesquisaCliente_CNPJ, but the condition comes from SqlDocumento.CondicaoCpf on
    ''' the CPF column. An empty condition gives an empty list without a query.
    ''' </summary>
    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CPF
        Dim RetClientes As New List(Of Cliente)
        Try
            Dim sUSQL = SqlDocumento.CondicaoCpf("CPF", CPF)
            If sUSQL = "" Then Return RetClientes
            sUSQL = "Select * from Alid001 where " & sUSQL & " and ativo=0"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_CPF" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return RetClientes
    End Function
    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim RetClientes As New List(Of Cliente)
        Try
            Dim sUsql As String
            ' Upper-cases the name and matches it as a prefix of RAZAOSOC, so "sil" becomes like
            ' 'SIL%'. TrataAspas doubles quotes, but % and _ in the input keep their LIKE meaning.
            ' A Nothing name throws on ToUpper, and the method returns Nothing.
            sUsql = "Select * from Alid001 where RAZAOSOC like '" & TrataAspas(Nome.ToUpper) & "%'  and ativo=0"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUsql, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_Nome" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return RetClientes
    End Function
    ''' <summary>
    ''' Loads every active client sorted by RAZAOSOC, or returns Nothing on failure.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim RetClientes As New List(Of Cliente)
        Try
            Dim sUsql As String
            sUsql = "Select * from Alid001 where ativo=0 order by RAZAOSOC"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUsql, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_Todos" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return RetClientes
    End Function

    ''' <summary>
    ''' Brings alid005 in line with the Municipios table. A matching city by name and state (or with
    ''' no state yet) gets its state and IBGE codes updated. An unmatched municipality is inserted
    ''' with the next 4-digit cod.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        Try
            Dim ListaCidades As New List(Of DadosCidade)
            Dim objItem As DadosCidade
            ' The cursor goes back to Default at the end of the Try block and again in the catch.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Fills Variaveis.Estados, which the state lookup inside the Municipios loop reads, so
            ' this call must come before that loop.
            Variaveis.CarregaEstados()

            Dim sSQL As String = "Select * from alid005 order by cod"
            Using acesso = InciciaAcessoBase()
                Using ds As DataSet = acesso.ObtemDataset(sSQL, "")
                    ' Builds an in-memory copy of alid005 in cod order. Upper-case accented vowels
                    ' are mapped to plain letters by hand, so "SÃO PAULO" is stored as "SAO
                    ' PAULO". Lower-case accents and Ç are left as they are.
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        objItem.Cod = CStr(ds.Tables(0).Rows(i).Item("Cod"))
                        objItem.Nome = ds.Tables(0).Rows(i).Item("nome").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                        objItem.Nome = objItem.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                        objItem.Nome = objItem.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                        objItem.Nome = objItem.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                        objItem.Nome = objItem.Nome.ToString.Replace("Ú", "U").Replace("Û", "U")
                        objItem.Estado = ds.Tables(0).Rows(i).Item("estado").ToString
                        ListaCidades.Add(objItem)
                    Next
                End Using

                sSQL = "select * from Municipios order by Municipio"
                Using ds As DataSet = acesso.ObtemDataset(sSQL, "")
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        Dim Encontrou As Boolean = False
                        Dim Nome As String
                        Nome = ds.Tables(0).Rows(i).Item("Municipio").ToString
                        Dim Cod As String = ""

                        ' A city with no stored state matches a municipality of the same name in
                        ' any state. It is therefore claimed by the first such municipality in
                        ' Municipio order, and the update then writes that municipality's state
                        ' into it.
                        For C = 0 To ListaCidades.Count - 1
                            ' Case-insensitive exact comparison; the first match wins. Upper-case
                            ' accented vowels are ignored on both sides.
                            If Util.SemAcentos(Nome).Equals(Util.SemAcentos(ListaCidades(C).Nome)) AndAlso (ListaCidades(C).Estado & "" = "" OrElse ListaCidades(C).Estado.ToUpper = ds.Tables(0).Rows(i).Item("Unidade Federativa").ToString.ToUpper) Then
                                Cod = ListaCidades(C).Cod.ToString
                                Encontrou = True
                                Exit For
                            End If
                        Next

                        Dim CodigoIBGEEstado As String = ""
                        Dim Estado As String = ""
                        For e = 0 To Variaveis.Estados.Count - 1
                            ' The cell object is compared with Equals against the state's
                            ' upper-cased Nome. On a string cell this is an exact, case-sensitive
                            ' comparison, so the cell must already be upper case. If no state
                            ' matches, Estado and CodigoIBGEEstado stay empty and are written that
                            ' way.
                            If ds.Tables(0).Rows(i).Item("Unidade Federativa").Equals(Variaveis.Estados.Item(e).Nome.ToUpper) Then
                                Estado = CStr(ds.Tables(0).Rows(i).Item("Unidade Federativa"))
                                CodigoIBGEEstado = Variaveis.Estados.Item(e).Codigo
                                Exit For
                            End If
                        Next
                        ' A new cod continues from the last item of ListaCidades. That item holds
                        ' the highest cod when all cods share the same padding, because the list
                        ' was loaded in cod order and each insert appends its own item. So a last
                        ' cod of "0125" gives "0126", and the next insert gives "0127". Right(…,
                        ' 4) keeps only four digits, so 10000 becomes "0000". If alid005 is empty,
                        ' the last-item index is -1, which throws and ends the run in the catch.
                        Dim Codigo As String

                        ' A matched city has its state and both IBGE codes overwritten with the
                        ' municipality's values. Its name and cod are kept.
                        If Encontrou Then
                            'Alterando o estado, em novas situações podemos incluir o IBGE de Estado e Municipio
                            sSQL = "Update alid005 set ESTADO='" _
                                & ds.Tables(0).Rows(i).Item("Unidade Federativa").ToString & "',CodigoIBGEMunicipio='" _
                                & ds.Tables(0).Rows(i).Item("Codigo do Municipio").ToString & "',CodigoIBGEEstado='" _
                                & CodigoIBGEEstado & "' Where cod='" & Cod & "'"


                        Else
                            'Encontrou o ultimo registro
                            Codigo = Right("0000" & CStr(CLng(ListaCidades(ListaCidades.Count - 1).Cod) + 1), 4)
                            sSQL = "Insert into alid005 (Estado,CodigoIBGEMunicipio,CodigoIBGEEstado,cod,Nome) values('" _
                                     & ds.Tables(0).Rows(i).Item("Unidade Federativa").ToString & "','" _
                                     & ds.Tables(0).Rows(i).Item("Codigo do Municipio").ToString & "','" _
                                     & CodigoIBGEEstado & "','" _
                                     & Codigo & "','" _
                                     & ds.Tables(0).Rows(i).Item("Municipio").ToString.Replace("'", "''") & "')"
                            ' The inserted city is appended so that later municipalities with the
                            ' same name and state match it. Its name gets the same accent mapping
                            ' as the loaded rows, plus doubled quotes. Its state is the one found
                            ' in Variaveis.Estados, or empty if none matched.
                            objItem.Cod = Codigo
                            objItem.Nome = ds.Tables(0).Rows(i).Item("Municipio").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                            objItem.Nome = objItem.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                            objItem.Nome = objItem.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                            objItem.Nome = objItem.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                            objItem.Nome = objItem.Nome.ToString.Replace("Ú", "U").Replace("Û", "U").Replace("'", "''")
                            objItem.Estado = Estado
                            ListaCidades.Add(objItem)

                        End If
                        ' Each statement runs as soon as it is built, one per municipality. A
                        ' failure partway through leaves the earlier updates and inserts in place.
                        acesso.ExecutaSql(sSQL, False, 0, False)
                    Next

                End Using

            End Using
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim TratErro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteSelvinix.AlteraCreditoCliente" & vbCr
            If VetErro.Length > 1 Then TratErro.LinhaErro = CInt(Val(VetErro(1)))
            TratErro.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the name of the alid005 row whose cod equals the code padded to four digits. "7"
    ''' looks up "0007", and a longer code such as "12345" is cut to "2345". Any failure is
    ''' swallowed, and the method returns an empty string, as it does when no row is found.
    ''' </summary>
    Private Function Busca_CidadeCodigo(ByVal Codigo As String) As String

        Dim Cidade As String = ""
        Try
            Dim sUSQL As String
            sUSQL = "Select * from Alid005 where cod='" & TrataAspas(Right("0000" & Codigo, 4)) & "'"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    If ds.Tables(0).Rows.Count > 0 Then
                        Cidade = ds.Tables(0).Rows(0).Item("Nome").ToString
                    End If
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return Cidade
    End Function
    ''' <summary>
    ''' Chooses one of three queries. A non-empty CodIbgeCidade filters on codigoIBGEMunicipio alone
    ''' and ignores the other arguments. Otherwise a positive Codigo adds an exact match on its
    ''' four-digit padded cod, and Estado and Cidade always act as prefix filters. With all filters
    ''' empty, the conditions become like '%', which return every row whose estado and nome are not
    ''' NULL.
    ''' </summary>
    Public Function Busca_Cidade(ByVal Codigo As Long,
                                 Optional Estado As String = "",
                                 Optional Cidade As String = "",
                                 Optional ByVal CodIbgeCidade As String = "") As List(Of Cidade) Implements Icliente.Busca_Cidade
        Dim Lista As New List(Of Cidade)
        Dim CidadeRet As Cidade
        Try
            ' Quotes are doubled before these values enter the SQL, and Nothing is treated as an
            ' empty string.
            Dim lcEstado = If(Estado, "").Replace("'", "''")
            Dim lcCidade = If(Cidade, "").Replace("'", "''")
            Dim lcCodIbgeCidade = If(CodIbgeCidade, "").Replace("'", "''")
            Dim sUSQL As String = ""
            If CodIbgeCidade.Length = 0 Then
                If Codigo > 0 Then
                    sUSQL = "Select * from Alid005 where cod='" & Right("0000" & Codigo, 4) & "' and estado like '" & lcEstado & "%' and nome like '" & lcCidade & "%'"
                Else
                    sUSQL = "Select * from Alid005 where estado like '" & lcEstado & "%' and nome like '" & lcCidade & "%'"
                End If
            Else
                sUSQL = "Select * from Alid005 where codigoIBGEMunicipio = '" & lcCodIbgeCidade & "'"
            End If

            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        CidadeRet = New Cidade
                        ' Cod is parsed to a Long, so its padding is lost: "0042" becomes 42. A
                        ' non-numeric cod throws, and the method returns Nothing after logging.
                        CidadeRet.Codigo = CLng(ds.Tables(0).Rows(i).Item("Cod").ToString)
                        CidadeRet.Estado = ds.Tables(0).Rows(i).Item("Estado").ToString()
                        CidadeRet.IBGECidade = ds.Tables(0).Rows(i).Item("CodigoIBGEMunicipio").ToString()
                        CidadeRet.IBGEEstado = ds.Tables(0).Rows(i).Item("CodigoIBGEEstado").ToString()
                        CidadeRet.Nome = ds.Tables(0).Rows(i).Item("nome").ToString
                        Lista.Add(CidadeRet)
                    Next
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_Todos" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Overwrites the alid001 row identified by cliente.Codigo with the truncated field values and
    ''' sets Ativo to -1. Returns True only when ExecutaSql reports success. Any exception is
    ''' discarded without logging, and False is returned.
    ''' </summary>
    Public Function Alterar(ByVal cliente As Cliente) As Boolean Implements Icliente.Alterar
        Try
            Dim Retorno As Boolean
            Dim sUsql As String
            Dim Dados As String

            ' The argument is replaced by TruncaCamposClienteNFe's result before any field is
            ' read, so every value written comes from what that call returns.
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)

            sUsql = "update Alid001 Set "

            Dados = "RAZAOSOC='" & TrataAspas(cliente.Nome) & "',"
            Dados = Dados & "CGC='" & TrataAspas(cliente.CNPJ) & "',"
            Dados = Dados & "CPF='" & TrataAspas(cliente.CPF) & "',"
            Dados = Dados & "END='" & TrataAspas(cliente.Endereco) & "',"
            Dados = Dados & "Numero='" & TrataAspas(cliente.Numero) & "',"
            Dados = Dados & "Bairro='" & TrataAspas(cliente.Bairro) & "',"
            Dados = Dados & "Cidade='" & TrataAspas(cliente.Cidade) & "',"
            Dados = Dados & "ESTADO='" & TrataAspas(cliente.Estado) & "',"
            Dados = Dados & "CEP='" & TrataAspas(cliente.CEP) & "',"
            Dados = Dados & "Fone1='" & TrataAspas(cliente.Telefone) & "',"
            Dados = Dados & "Fone2='" & TrataAspas(cliente.Telefone2) & "',"
            Dados = Dados & "INSCEST='" & TrataAspas(cliente.InscricaoEstaduas) & "',"
            Dados = Dados & "Ativo=-1,"
            Dados = Dados & "FANTASIA='" & TrataAspas(cliente.Fantasia) & "',"
            Dados = Dados & "Email='" & TrataAspas(cliente.Email) & "',"
            Dados = Dados & "codCidade='" & TrataAspas(cliente.CodCidade) & "',"
            Dados = Dados & "Complemento='" & TrataAspas(cliente.Complemento) & "',"
            Dados = Dados & "CodigoIBGEPais='" & TrataAspas(cliente.CodigoIBGEPais) & "',"
            Dados = Dados & "Pais='" & TrataAspas(cliente.Pais) & "'"
            ' The key is appended as an unquoted number.
            Dados = Dados & String.Concat(" Where Codigo=", cliente.Codigo)

            sUsql = sUsql & Dados

            Using AcessoBanco = InciciaAcessoBase()

                If AcessoBanco.ExecutaSql(sUsql, False, 0, False) Then
                    Retorno = True
                End If
            End Using
            Return Retorno
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Inserts a new alid001 row with Ativo -1 from the truncated client, without supplying Codigo.
    ''' The value list must stay in the same order as the column list; Pais comes before
    ''' CodigoIBGEPais in both. Like Alterar, it returns True only on ExecutaSql success and turns
    ''' any exception into False.
    ''' </summary>
    Public Function Incluir(ByVal cliente As Cliente) As Boolean Implements Icliente.Incluir
        Try
            cliente = UtilNFe.TruncaCamposClienteNFe(cliente)
            Dim Retorno As Boolean
            Dim sUsql As String
            Dim Campos As String
            Dim Dados As String
            Campos = "Insert into Alid001 (RAZAOSOC,CGC,CPF,END,Numero,Bairro,Cidade,ESTADO,CEP,Fone1,Fone2,"
            Campos = Campos & "INSCEST,Ativo,fantasia,email,CodCidade,complemento,Pais,CodigoIBGEPais)"
            Dados = " Values("
            Dados = Dados & "'" & TrataAspas(cliente.Nome) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.CNPJ) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.CPF) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Endereco) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Numero) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Bairro) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Cidade) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Estado) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.CEP) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Telefone) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Telefone2) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.InscricaoEstaduas) & "',"
            Dados = Dados & "-1,"
            Dados = Dados & "'" & TrataAspas(cliente.Fantasia) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Email) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.CodCidade) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Complemento) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.Pais) & "',"
            Dados = Dados & "'" & TrataAspas(cliente.CodigoIBGEPais) & "')"
            sUsql = Campos & Dados

            Using AcessoBanco = InciciaAcessoBase()
                If AcessoBanco.ExecutaSql(sUsql, False, 0, False) Then
                    Retorno = True
                End If
            End Using

            Return Retorno
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Adds a city to alid005 under the next free cod and returns that cod, or an empty string when
    ''' ExecutaSql reports failure. There is no Try block, so a failed connection or a non-numeric
    ''' top cod reaches the caller as an exception.
    ''' </summary>
    Public Function IncluirCidade(ByVal cidade As Cidade) As String Implements Icliente.IncluirCidade
        Dim Retorno As String = ""
        Dim sUsql As String
        Dim Campos As String
        Dim Dados As String
        Dim CodCliente As String = ""
        ' Cod is sorted as stored text. When every value is padded to four digits, this order
        ' matches numeric order.
        sUsql = "Select cod from alid005 order by cod desc"

        'Busca Codigo na tabelas Clientes
        Using AcessoBanco = InciciaAcessoBase()
            Using ds = AcessoBanco.ObtemDataset(sUsql, "")
                If ds.Tables(0).Rows.Count > 0 Then
                    ' Next code is the highest existing cod + 1, left-padded to 4 digits: "0125"
                    ' gives "0126". An empty table starts at "1". A non-numeric top cod makes CInt throw.
                    CodCliente = Right("0000" & (CInt(ds.Tables(0).Rows(0).Item("Cod").ToString) + 1).ToString, 4)
                Else
                    CodCliente = CStr(1)
                End If
            End Using
            Campos = "Insert into Alid005 (Cod,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado) values("
            Dados = ""
            ' The code is quoted like the other values, so its padding is kept.
            Dados = "'" & CodCliente & "',"
            ' The name's quotes are doubled directly, so a Nothing name throws. The other fields
            ' go through TrataAspas, which accepts Nothing as empty.
            Dados = Dados & "'" & cidade.Nome.Replace("'", "''") & "',"
            Dados = Dados & "'" & TrataAspas(cidade.Estado) & "',"
            Dados = Dados & "'" & TrataAspas(cidade.IBGECidade) & "',"
            Dados = Dados & "'" & TrataAspas(cidade.IBGEEstado) & "')"
            sUsql = Campos & Dados
            ' The insert runs on the same connection that was opened for the lookup.
            If AcessoBanco.ExecutaSql(sUsql, False, 0, False) Then
                Retorno = CodCliente
            Else
                Return ""
            End If
        End Using
        Return Retorno
    End Function
    Public Function Gravar_DadosNF(Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
    End Function
    Public Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Dim RetClientes As New List(Of Cliente)
        Try

            Dim sUSQL As String
            ' Queries tblCliente by the CodUsuario text instead of alid001, with no ativo filter.
            ' The rows still pass through CriaLista, so tblCliente must expose the column names
            ' CriaLista reads, or the result is Nothing.
            sUSQL = "Select * from tblCliente where CodUsuario='" & TrataAspas(Codigo) & "'"
            Using AcessoBanco = InciciaAcessoBase()
                Using ds = AcessoBanco.ObtemDataset(sUSQL, "")
                    RetClientes = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            RetClientes = Nothing
            Dim TratErro = TratamentoErro.IniciaControleErro()
            Dim VetErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TratErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TratErro.Metodo = "ClienteFenravan.PesquisaCliente_Codigo" & vbCr
            TratErro.ProcessaErro()
        End Try
        Return RetClientes
    End Function

    ''' <summary>
    ''' Builds an AND of only the non-empty filters. Nome is a prefix match, or matches anywhere
    ''' when QualquerParte is True, and the rest are exact.
    ''' With no filter, every row is returned. On error, the rows gathered so far are returned after
    ''' the error is logged and raised.
    ''' </summary>
    Public Function Pesquisa(Optional ByVal IdCliente As String = "",
                             Optional ByVal Nome As String = "",
                             Optional ByVal Cnpj As String = "",
                             Optional ByVal CPF As String = "",
                             Optional QualquerParte As Boolean = False,
                             Optional ByVal Cidade As String = "",
                             Optional ByVal Bairro As String = "",
                             Optional ByVal Fantasia As String = "",
                             Optional ByVal LcCabecalho As Boolean = False,
                             Optional ByVal LcDadosCupom As Boolean = False) As List(Of Cliente) Implements Icliente.Pesquisa
        Dim RetClientes As New List(Of Cliente)
        Try

            ' A code of "0" counts as no code filter. A non-numeric IdCliente makes CLng throw
            ' below, so the method returns an empty list after the error is logged and raised.
            If IdCliente = "0" Then IdCliente = ""
            Dim sUsql As String

            ' LcCabecalho selects only CODIGO and RAZAOSOC, and the mapping loop then fills just
            ' Codigo and Nome. Both selects read with the nolock hint and, unlike the
            ' PesquisaCliente_* searches, apply no ativo filter.
            If LcCabecalho = True Then
                sUsql = "Select CODIGO,RAZAOSOC from alid001(nolock) "
            Else
                sUsql = "Select CODIGO,RAZAOSOC,CGC,cpf,BAIRRO,CEP,ESTADO,Numero,Complemento,[END],INSCEST,"
                sUsql = sUsql & "rg,Cidade,FONE1"
                sUsql = sUsql & " From alid001(nolock)"
            End If

            Dim ComplementoDaPesquisa As String = ""
            If IdCliente.Length > 0 AndAlso CLng(IdCliente) > 0 Then
                ComplementoDaPesquisa = "CODIGO=" & IdCliente.ToString
            End If
            If Nome.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ' For example, Nome "ANA", QualquerParte True and Cidade "Centro" produce "
                ' RAZAOSOC like '%ANA%' and  Cidade='Centro'". The double space comes from the
                ' joiner plus each clause's own leading space.
                ComplementoDaPesquisa = ComplementoDaPesquisa & " RAZAOSOC like '" & If(QualquerParte, "%", "") & TrataAspas(Nome) & "%'"
            End If
            If Cidade.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ComplementoDaPesquisa = ComplementoDaPesquisa & " Cidade='" & TrataAspas(Cidade) & "'"
            End If
            If Cnpj.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ComplementoDaPesquisa = ComplementoDaPesquisa & " CGC='" & TrataAspas(Cnpj) & "'"
            End If
            If CPF.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ComplementoDaPesquisa = ComplementoDaPesquisa & " cpf='" & TrataAspas(CPF) & "'"
            End If
            If Bairro.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ComplementoDaPesquisa = ComplementoDaPesquisa & " Bairro='" & TrataAspas(Bairro) & "'"
            End If
            If Fantasia.Length > 0 Then
                If ComplementoDaPesquisa.Length > 0 Then ComplementoDaPesquisa = ComplementoDaPesquisa & " and "
                ComplementoDaPesquisa = ComplementoDaPesquisa & " Fantasia='" & TrataAspas(Fantasia) & "'"
            End If
            If (ComplementoDaPesquisa.Length > 0) Then sUsql = sUsql & " where " & ComplementoDaPesquisa
            ' A fresh connection is taken per call and kept in ClAcesso. Its project and system
            ' names come from the UtilNFe settings when they are set, and otherwise from the
            ' AcessoDados.Utilitarios defaults.
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            Dim cliente As Cliente = New Cliente()
            Using Sqr As DataSet = ClAcesso.ObtemDataset(sUsql, "")
                For Cont As Integer = 0 To Sqr.Tables(0).Rows.Count - 1
                    cliente = New Cliente()
                    ' CODIGO text is assigned to Codigo through implicit conversion, so an empty
                    ' or non-numeric value throws.
                    cliente.Codigo = Sqr.Tables(0).Rows(Cont).Item("CODIGO").ToString()
                    cliente.Nome = Sqr.Tables(0).Rows(Cont).Item("RAZAOSOC").ToString()
                    If LcCabecalho = False Then
                        cliente.CNPJ = Sqr.Tables(0).Rows(Cont).Item("CGC").ToString()
                        cliente.CPF = Sqr.Tables(0).Rows(Cont).Item("cpf").ToString()
                        cliente.Bairro = Sqr.Tables(0).Rows(Cont).Item("BAIRRO").ToString()
                        cliente.CEP = Sqr.Tables(0).Rows(Cont).Item("CEP").ToString()
                        cliente.Estado = Sqr.Tables(0).Rows(Cont).Item("ESTADO").ToString()
                        cliente.Numero = Sqr.Tables(0).Rows(Cont).Item("Numero").ToString()
                        cliente.Complemento = Sqr.Tables(0).Rows(Cont).Item("Complemento").ToString()
                        cliente.Endereco = Sqr.Tables(0).Rows(Cont).Item("END").ToString()
                        cliente.InscricaoEstadual = Sqr.Tables(0).Rows(Cont).Item("INSCEST").ToString()
                        cliente.rg = Sqr.Tables(0).Rows(Cont).Item("rg").ToString()
                        cliente.CodCidade = 0
                        cliente.Cidade = Sqr.Tables(0).Rows(Cont).Item("Cidade").ToString()
                        cliente.Fone1 = Sqr.Tables(0).Rows(Cont).Item("FONE1").ToString().Replace(" ", "")
                        cliente.RendaFamiliar = 0
                        ' A client counts as a natural person when CPF still has characters after
                        ' removing dots, dashes, slashes and spaces. Otherwise it is flagged as a
                        ' legal entity. For example, " . - " strips to empty and gives Juridico
                        ' True, as does an empty CPF.
                        If cliente.CPF.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim.Length > 0 Then
                            cliente.Juridico = False
                            cliente.Fisico = True
                        Else
                            cliente.Juridico = True
                            cliente.Fisico = False
                        End If
                    End If
                    RetClientes.Add(cliente)
                Next
                ' The connection is disposed here only when no transaction is active; otherwise it
                ' stays open after the method returns.
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                    Sqr.Dispose()
                End If
            End Using
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
            Dim objCE As ControleErro = New ControleErro()
            objCE.ErroOcorrido("BeltaRex", "ClienteFenroTro", ex.Message, "", "Pesquisa")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return RetClientes
    End Function
    ''' <summary>
    ''' Codigo 0 selects an insert; any other value updates the row with that Codigo. Unlike
    ''' Incluir, neither branch truncates fields or sets Ativo. Nome, Bairro, Endereco, Complemento,
    ''' contato, Fantasia, Pai and mae are escaped by calling Replace on the value itself, so each
    ''' must be non-Nothing. A Nothing value throws, the error is logged and raised through
    ''' AdoCliente_Erro, and False is returned.
    ''' </summary>
    Public Function Gravar(ByVal Cliente As Percistencia.Cliente) As Boolean Implements Icliente.Gravar
        Dim Retorno As Boolean = False
        Try
            Dim sUSQL As String
            If Cliente.Codigo = 0 Then
                sUSQL = "insert into alid001(RAZAOSOC,CGC,CPF,Bairro,End,CEP,ESTADO,Complemento,INSCEST,"
                sUSQL = sUSQL & "rg,codcidade,Fone1,Fone2,Fax,email,Contato,fantasia,Pai,mae,LimiteCredito"
                sUSQL = sUSQL & ")Values("
                sUSQL = sUSQL & "'" & Cliente.Nome.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.CNPJ) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.CPF) & "',"
                sUSQL = sUSQL & "'" & Cliente.Bairro.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & Cliente.Endereco.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.CEP) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.Estado) & "',"
                sUSQL = sUSQL & "'" & Cliente.Complemento.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.InscricaoEstadual) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.rg) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.CodCidade) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.Fone1) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.Fone2) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.Fax) & "',"
                sUSQL = sUSQL & "'" & TrataAspas(Cliente.Email) & "',"
                sUSQL = sUSQL & "'" & Cliente.contato.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & Cliente.Fantasia.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & Cliente.Pai.Replace("'", "''") & "',"
                sUSQL = sUSQL & "'" & Cliente.mae.Replace("'", "''") & "',"
                ' LimiteCredito is written as an unquoted number. ToString follows the current
                ' culture, and swapping commas for dots gives SQL a decimal point, so 1500.5
                ' printed as "1500,5" becomes "1500.5".
                sUSQL = sUSQL & "" & Cliente.LimiteCredito.ToString.Replace(",", ".") & ")"
            Else
                sUSQL = "Update alid001 set "
                sUSQL = sUSQL & "RAZAOSOC='" & Cliente.Nome.Replace("'", "''") & "',"
                sUSQL = sUSQL & "CGC='" & TrataAspas(Cliente.CNPJ) & "',"
                sUSQL = sUSQL & "CPF='" & TrataAspas(Cliente.CPF) & "',"
                sUSQL = sUSQL & "Bairro='" & Cliente.Bairro.Replace("'", "''") & "',"
                sUSQL = sUSQL & "End='" & Cliente.Endereco.Replace("'", "''") & "',"
                sUSQL = sUSQL & "CEP='" & TrataAspas(Cliente.CEP) & "',"
                sUSQL = sUSQL & "Estado='" & TrataAspas(Cliente.Estado) & "',"
                sUSQL = sUSQL & "Complemento='" & Cliente.Complemento.Replace("'", "''") & "',"
                sUSQL = sUSQL & "INSCEST='" & TrataAspas(Cliente.InscricaoEstadual) & "',"
                sUSQL = sUSQL & "rg='" & TrataAspas(Cliente.rg) & "',"
                sUSQL = sUSQL & "codcidade='" & TrataAspas(Cliente.CodCidade) & "',"
                sUSQL = sUSQL & "Fone1='" & TrataAspas(Cliente.Fone1) & "',"
                sUSQL = sUSQL & "Fone2='" & TrataAspas(Cliente.Fone2) & "',"
                sUSQL = sUSQL & "Fax='" & TrataAspas(Cliente.Fax) & "',"
                sUSQL = sUSQL & "email='" & TrataAspas(Cliente.Email) & "',"
                sUSQL = sUSQL & "Contato='" & Cliente.contato.Replace("'", "''") & "',"
                sUSQL = sUSQL & "fantasia='" & Cliente.Fantasia.Replace("'", "''") & "',"
                sUSQL = sUSQL & "Pai='" & Cliente.Pai.Replace("'", "''") & "',"
                sUSQL = sUSQL & "mae='" & Cliente.mae.Replace("'", "''") & "',"
                sUSQL = sUSQL & "LimiteCredito=" & Cliente.LimiteCredito.ToString.Replace(",", ".")
                sUSQL = sUSQL & " Where Codigo=" & Cliente.Codigo.ToString
            End If

            ' Connection setup is the same as in Pesquisa. True is returned only when ExecutaSql
            ' reports success.
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            If ClAcesso.ExecutaSql(sUSQL, False, 0, False) Then
                Retorno = True
            End If
            If Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
            Dim objCE As ControleErro = New ControleErro()
            objCE.ErroOcorrido("BeltaRex", "ClienteFenroTro", ex.Message, "", "Gravar")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function
    Public Function Excluir(ByVal Codigo As String) As Boolean Implements Icliente.Excluir
        Dim Retorno As Boolean = False
        Try
            Dim sUSQL As String
            ' Removes the row outright rather than changing ativo, matching CODIGO against the
            ' quoted text. Returns ExecutaSql's result, or False after logging and raising
            ' AdoCliente_Erro on an exception.
            sUSQL = "Delete" & " From alid001 where CODIGO='" & TrataAspas(Codigo) & "'"
            ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
            If ClAcesso.ExecutaSql(sUSQL, False, 0, False) Then
                Retorno = True
            End If
            If Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
            Dim objCE As ControleErro = New ControleErro()
            objCE.ErroOcorrido("BeltaRex", "ClienteFenroTro", ex.Message, "", "Excluir")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the Nome of the alid005 row whose Cod equals the given text exactly, with no
    ''' padding, so "7" does not find "0007". An empty code returns "" without a query. A Nothing
    ''' code throws on Length, and the error is logged and raised.
    ''' </summary>
    Public Function BuscaCidade(ByVal lcCodCidade As String) As String
        Dim Retorno As String = ""
        Try
            If lcCodCidade.Length > 0 Then
                Dim SUSQL As String
                SUSQL = "Select * from alid005 where Cod='" & TrataAspas(lcCodCidade) & "'"
                ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
                Using ADR As IDataReader = ClAcesso.ObtemDataRead(SUSQL, False)
                ' Every row is read, so when several rows share the code the last row's Nome wins.
                ' No row leaves the empty default.
                While ADR.Read
                    Retorno = ADR.Item("Nome").ToString
                End While
                ' The connection is disposed only when no transaction is active. The reader is
                ' always closed when the Using block ends.
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                    If ADR IsNot Nothing Then
                        ADR.Close()
                    End If
                End If
                End Using
            End If
        Catch ex As Exception
            If ClAcesso IsNot Nothing AndAlso Not ClAcesso.TransacaoEstaAtiva Then
                ClAcesso.Dispose()
            End If
            Dim objCE As ControleErro = New ControleErro()
            objCE.ErroOcorrido("BeltaRex", "ClienteFenroTro", ex.Message, "", "BuscaCidade")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Doubles single quotes for SQL string literals and treats Nothing as empty, so "Bar 'X'"
    ''' becomes "Bar ''X''".
    ''' </summary>
    Private Shared Function TrataAspas(ByVal Valor As String) As String
        Return If(Valor, "").Replace("'", "''")
    End Function
End Class
