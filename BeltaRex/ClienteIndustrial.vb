' Implements Icliente for industrial clients: it reads clients and cities through a shared
' AcessoDadosST, maps rows into Percistencia.Cliente and Percistencia.Cidade objects, adds to a
' client's used credit, and reconciles the cidade table with the Municipios table. Each method
' that queries calls InciciaAcessoBase first, so the ClAcesso field exists before use. The client
' searches build a SELECT and pass the DataSet to CriaLista, which maps each row and then calls
' Busca_Cidade(0) to replace stored city codes with city names. Failures go to TratamentoErro and
' a message box, and the search methods then return Nothing; an empty list means no rows or no
' usable condition.
Imports AcessoDados
Imports System.Windows.Forms

Partial Public Class ClienteIndustrial
    Implements Icliente
    ''' <summary>
    ''' Connection object shared by every method in the class. It stays Nothing until
    ''' InciciaAcessoBase first runs and is then reused for all later reads.
    ''' </summary>
    Private ClAcesso As AcessoDadosST


    ''' <summary>
    ''' Inicia o objeto de acesso a base de dados
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            ' The Nothing check makes repeated calls cheap: IniciaBase runs only on the first
            ' call, so every method can call this before touching ClAcesso.
            If ClAcesso Is Nothing Then
                ClAcesso = IniciaBase(Nothing)
            End If
        Catch ex As Exception

            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro

            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr

            Tratamento.Metodo = "ClienteFabrica.InciciaAcessoBase" & vbCr

            If privDescricaoErro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(privDescricaoErro(1)))

            Tratamento.ProcessaErro()

        End Try
    End Sub

    ''' <summary>
    ''' Working copy of one cidade row. Nome holds the name with upper-case accents replaced, and
    ''' Cod holds the table code as text.
    ''' </summary>
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure

    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        ' In-memory mirror of the cidade table. Rows inserted during the run are appended, so
        ' later Municipios rows can match them and new codes keep counting up from the last entry.
        Dim ListaStCidade As New List(Of DadosCidade)

        Dim DrCidade As DataSet
        Dim DrMunicipio As DataSet
        Dim StSql As String
        Dim StCod As String
        Dim StCidadeCod As String
        Dim StEstadoUf As String
        Dim StEstadoCodIBGE As String
        Dim ix As Integer
        Dim InCidade As Integer
        Dim StNovoCod As String
        Dim BlEncontrou As Boolean
        Try
            InciciaAcessoBase()

            Dim StCidade As New DadosCidade
            'carrega a listagem de cidades Na Lista

            Cursor.Current = Cursors.WaitCursor
            ' Fills Estados, which the UF lookup inside the Municipios loop reads for the IBGE
            ' state code. It has to run before that loop.
            CarregaEstados()
            ' Ordering by cod makes the last list entry the one whose code is incremented when a
            ' new cidade is inserted.
            StSql = "Select * from cidade order by cod"
            DrCidade = ClAcesso.ObtemDataset(StSql, "")
            For ix = 0 To DrCidade.Tables(0).Rows.Count - 1
                StCidade.Cod = DrCidade.Tables(0).Rows(ix)("Cod")
                ' Only upper-case accented letters are replaced here. The comparison below
                ' ignores them on both sides.
                StCidade.Nome = DrCidade.Tables(0).Rows(ix)("nome").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                StCidade.Nome = StCidade.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                StCidade.Nome = StCidade.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                StCidade.Nome = StCidade.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                StCidade.Nome = StCidade.Nome.ToString.Replace("Ú", "U").Replace("Û", "U")

                StCidade.Estado = DrCidade.Tables(0).Rows(ix)("estado").ToString
                ' DadosCidade is a Structure, so Add stores a copy. Reusing StCidade on the next
                ' row leaves the earlier entries unchanged.
                ListaStCidade.Add(StCidade)
            Next

            'percorre lista de municipios

            StSql = "select * from Municipios order by Municipio"
            DrMunicipio = ClAcesso.ObtemDataset(StSql, "")
            ' For each municipio, the code either updates the matching cidade or inserts a new
            ' one. It then runs one SQL statement, so every Municipios row produces exactly one
            ' write.
            For ix = 0 To DrMunicipio.Tables(0).Rows.Count - 1
                BlEncontrou = False
                Dim StCidadeMunicipio As String = DrMunicipio.Tables(0).Rows(ix)("Municipio").ToString

                ' Cleared per municipio so a match from the previous row cannot leak into the
                ' WHERE clause of this row.
                StCidadeCod = ""

                'Percorre Lista de Cidade do Selvinix
                For InCidade = 0 To ListaStCidade.Count - 1
                    ' Cities are matched on name and estado (or a cidade with no estado yet). The
                    ' first cidade that matches takes the IBGE codes.
                    If Util.SemAcentos(StCidadeMunicipio).Equals(Util.SemAcentos(ListaStCidade(InCidade).Nome)) AndAlso (ListaStCidade(InCidade).Estado & "" = "" OrElse ListaStCidade(InCidade).Estado.ToUpper = DrMunicipio.Tables(0).Rows(ix)("Unidade Federativa").ToString.ToUpper) Then
                        StCidadeCod = ListaStCidade(InCidade).Cod.ToString
                        BlEncontrou = True
                        Exit For
                    End If
                Next

                ' Reset per row. When the UF is not found in Estados, both values stay empty and
                ' an empty CodigoIBGEEstado is written.
                StEstadoCodIBGE = ""
                StEstadoUf = ""
                'busca cod IBGE Uf
                Dim nIndEstado As Integer
                For nIndEstado = 0 To Estados.Count - 1
                    ' Equals compares the cell value exactly against the upper-cased Estados name.
                    ' The UF in Municipios must therefore already be upper case for the lookup to
                    ' succeed.
                    If DrMunicipio.Tables(0).Rows(ix)("Unidade Federativa").Equals(Estados(nIndEstado).Nome.ToUpper) Then
                        StEstadoUf = DrMunicipio.Tables(0).Rows(ix)("Unidade Federativa")
                        StEstadoCodIBGE = Estados(nIndEstado).Codigo
                        Exit For
                    End If
                Next

                'ja contem o Estado, Apenas atualiza a tabela de cidade
                If BlEncontrou Then
                    ' An existing cidade keeps its cod and name. Only ESTADO and the two IBGE
                    ' codes are overwritten with the Municipios values.
                    StSql = "Update cidade set ESTADO='" & DrMunicipio.Tables(0).Rows(ix)("Unidade Federativa").ToString & "'," & _
                                "CodigoIBGEMunicipio='" & DrMunicipio.Tables(0).Rows(ix)("Codigo do Municipio").ToString & "'," & _
                                "CodigoIBGEEstado='" & StEstadoCodIBGE & "' Where cod='" & StCidadeCod & "'"
                Else

                    ' Next code is one more than the last list entry, left-padded and cut to four
                    ' characters: "0123" becomes 123 + 1 = 124, then "0000124", then "0124". With
                    ' an empty cidade table, index -1 raises and the Catch reports it.
                    StNovoCod = Right("0000" & CStr(CLng(ListaStCidade(ListaStCidade.Count - 1).Cod) + 1), 4)

                    StSql = "Insert into cidade (Estado,CodigoIBGEMunicipio,CodigoIBGEEstado,cod,Nome) values(" & _
                            "'" & DrMunicipio.Tables(0).Rows(ix)("Unidade Federativa").ToString & "'," & _
                            "'" & DrMunicipio.Tables(0).Rows(ix)("Codigo do Municipio").ToString & "'," & _
                            "'" & StEstadoCodIBGE & "'," & _
                            "'" & StNovoCod & "'," & _
                            "'" & DrMunicipio.Tables(0).Rows(ix)("Municipio").ToString.Replace("'", "''") & "')"
                    'Atualiza a lista com os dados da cidade inserida
                    StCidade.Cod = StNovoCod
                    ' The inserted name is normalised the same way as the loaded names, so a later
                    ' municipio with the same name and UF matches this new entry instead of
                    ' inserting again.
                    StCidade.Nome = DrMunicipio.Tables(0).Rows(ix)("Municipio").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                    StCidade.Nome = StCidade.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                    StCidade.Nome = StCidade.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                    StCidade.Nome = StCidade.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                    StCidade.Nome = StCidade.Nome.ToString.Replace("Ú", "U").Replace("Û", "U").Replace("'", "''")
                    ' StEstadoUf is empty when the UF was not found in Estados. An entry with an
                    ' empty Estado matches later municipios of any UF in the name test above.
                    StCidade.Estado = StEstadoUf
                    ListaStCidade.Add(StCidade)

                End If

                ' Writes go through Variaveis.ClAcessoAccess, while the reads above use ClAcesso.
                Variaveis.ClAcessoAccess.ExecutaSql(StSql, False, 0)
            Next

            Cursor.Current = Cursors.Default
            MsgBox("Operação Terminada.", MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            ' The cursor is restored before the error dialogs, so the wait cursor does not stay on
            ' screen while they are shown.
            Cursor.Current = Cursors.Default
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.AlteraCreditoCliente" & vbCr
            If privDescricaoErro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(privDescricaoErro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Acertando as Cidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try

    End Sub


    ''' <summary>
    ''' Propria pra classe industrial
    ''' </summary>
    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente


        ' No return value is assigned on any path, so the function yields the Boolean default
        ' False whether or not the update ran.
        Try
            InciciaAcessoBase()

            ' The value is added to the stored CreditoUtilizado, not assigned to it. The text
            ' conversion depends on the current culture: under a comma-decimal culture, 12,5
            ' formats as "12,5"; "." is removed and "," becomes ".", giving "12.5" in the SQL.
            Dim StSql As String = "update Cliente set CreditoUtilizado=CreditoUtilizado+" & ValorCredito.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CStr(Codigo)
            ClAcesso.ExecutaSql(StSql)
        Catch ex As Exception

            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro

            Dim privDescricaoErro As String()

            ' The literal 1 is CompareMethod.Text. Since the text is already upper-cased, the
            ' split matches "LINE" just as the Binary form in the other handlers does.
            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , 1)

            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf

            Tratamento.Metodo = "ClientefABRICA.AlteraCreditoCliente" & vbCrLf

            If privDescricaoErro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(privDescricaoErro(1)))

            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try

    End Function


    ''' <summary>
    ''' Retorna o Nome da Cidade Passando o Codigo
    ''' </summary>
    ''' <remarks>Indmstria</remarks>
    Private Function Busca_CidadeCodigo(Codigo As String) As String
        ' Stays "" when no row is found or any error occurs, because the Catch below is empty.
        Busca_CidadeCodigo = ""
        Try
            Dim stSql As String = ""
            Dim DrRetorno As DataSet

            InciciaAcessoBase()

            ' The string Codigo is compared numerically with 0. A non-numeric code raises a
            ' conversion error, which is swallowed, and the result is "".
            If Codigo > 0 Then
                stSql = "Select * from cidade where codigo=" & Codigo
            Else
                ' With a code of 0 or less there is no filter, and the name of whichever row comes
                ' back first is returned.
                stSql = "Select * from cidade "
            End If

            DrRetorno = ClAcesso.ObtemDataset(stSql, "")

            If DrRetorno.Tables(0).Rows.Count > 0 Then
                Busca_CidadeCodigo = DrRetorno.Tables(0).Rows(0)("Nome").ToString
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Builds one Percistencia.Cliente per row in row order, then resolves city codes to names.
    ''' Returns Nothing after showing the error if any column is missing or fails to convert.
    ''' </summary>
    Private Function CriaLista(DrCliente As DataSet) As List(Of Percistencia.Cliente)
        CriaLista = New List(Of Percistencia.Cliente)
        ' Holds the name of the column being read, so the error message can say which field
        ' failed.
        Dim stCampo As String = ""
        Try
            For Ln As Integer = 0 To DrCliente.Tables(0).Rows.Count - 1
                Dim stCliente As New Percistencia.Cliente

                stCampo = "Codigo"

                ' Converting through CLng strips leading zeros and spaces, so "00042" becomes
                ' "42". An empty Codigo raises an error.
                stCliente.Codigo = CStr(CLng(DrCliente.Tables(0).Rows(Ln)("Codigo").ToString))

                stCampo = "RazaoSoc"

                stCliente.Nome = DrCliente.Tables(0).Rows(Ln)("RAZAOSOC").ToString

                stCampo = "Cgc"

                stCliente.CNPJ = DrCliente.Tables(0).Rows(Ln)("cgc").ToString

                stCampo = "CPF"

                stCliente.CPF = DrCliente.Tables(0).Rows(Ln)("CPF").ToString

                stCampo = "Bairro"

                stCliente.Bairro = DrCliente.Tables(0).Rows(Ln)("Bairro").ToString

                stCampo = "CEP"

                stCliente.CEP = DrCliente.Tables(0).Rows(Ln)("CEP").ToString

                stCampo = "Estado"

                stCliente.Estado = DrCliente.Tables(0).Rows(Ln)("estado").ToString

                stCampo = "Numero"

                stCliente.Numero = DrCliente.Tables(0).Rows(Ln)("numero").ToString

                stCampo = "End"

                stCliente.Endereco = DrCliente.Tables(0).Rows(Ln)("END").ToString

                stCampo = "Complemento"

                stCliente.Complemento = DrCliente.Tables(0).Rows(Ln)("Complemento").ToString

                stCampo = "INSCEST"
                stCliente.InscricaoEstaduas = DrCliente.Tables(0).Rows(Ln)("INSCEST").ToString


                stCampo = "LimiteCredito"
                ' CSng parses with the current culture. An empty or null LimiteCredito raises an
                ' error, and stCampo then names this field.
                stCliente.LimiteCredito = CSng(DrCliente.Tables(0).Rows(Ln)("LimiteCredito").ToString)

                stCampo = "CreditoUtilizado"
                stCliente.LimiteUtilizado = CSng(DrCliente.Tables(0).Rows(Ln)("CreditoUtilizado").ToString)

                stCampo = "Fone1"
                stCliente.Telefone = DrCliente.Tables(0).Rows(Ln)("fone1").ToString

                stCampo = "Email"
                stCliente.Email = DrCliente.Tables(0).Rows(Ln)("email").ToString
                stCliente.Suframa = ""
                ' The field label includes the raw city code, so a failure here shows which code
                ' was being read.
                stCampo = "Buscacidade=" & DrCliente.Tables(0).Rows(Ln)("cidade").ToString
                ' Holds the city code for now. The loop after all rows are read replaces it with
                ' the city name.
                stCliente.Cidade = DrCliente.Tables(0).Rows(Ln)("Cidade").ToString

                stCliente.Pais = "BRASIL"
                stCliente.CodigoIBGEPais = "1058"
                ' Compared after Trim and ToUpper, so any casing of "3 - Não Contribuinte" is
                ' stored as "9 - Não Contribuinte". Every other value is kept as read.
                If DrCliente.Tables(0).Rows(Ln)("TipoContribuinte").ToString.Trim.ToUpper = "3 - Não Contribuinte".ToUpper Then
                    stCliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    stCliente.TipoContribuinte = DrCliente.Tables(0).Rows(Ln)("TipoContribuinte").ToString
                End If
                stCliente.InscricaoSuframa = DrCliente.Tables(0).Rows(Ln)("InscricaoSuframa").ToString
                stCliente.InscricaoMunicipal = DrCliente.Tables(0).Rows(Ln)("InscricaoMunicipal").ToString

                ' temporariamente no SolutionERP (atá que alterem nas demais classes...)
                If DrCliente.Tables(0).Columns.Contains("EmailFinanceiro") Then
                    stCliente.EmailFinanceiro = DrCliente.Tables(0).Rows(Ln)("EmailFinanceiro").ToString
                Else
                    stCliente.EmailFinanceiro = ""
                End If

                ' Set to True for every client mapped here, whatever the row contains.
                stCliente.NaoCobrarBoleto = True

                If stCliente.Pais Is Nothing OrElse stCliente.Pais.Trim.Length = 0 Then
                    stCliente.Pais = "BRASIL"
                End If

                If stCliente.CodigoIBGEPais Is Nothing OrElse stCliente.CodigoIBGEPais.Trim.Length = 0 Then
                    stCliente.CodigoIBGEPais = "1058"
                End If

                CriaLista.Add(stCliente)
            Next

            Dim Cidade As List(Of Percistencia.Cidade)

            ' Passing 0 loads every city (no code filter, empty prefix filters), so one query
            ' serves all clients in the list.
            Cidade = Busca_Cidade(0)

            For LnC As Integer = 0 To CriaLista.Count - 1
                For LnI = 0 To Cidade.Count - 1
                    ' The string city code is compared with the Long Codigo numerically, so "007"
                    ' matches city 7. A client whose code matches no city keeps the code as its
                    ' Cidade.
                    If CriaLista.Item(LnC).Cidade = Cidade(LnI).Codigo Then
                        CriaLista.Item(LnC).Cidade = Cidade(LnI).Nome
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception

            MsgBox("Ocorreu o seguinte erro criando a Lista de Cliente:" & vbCr & " no campo " & stCampo & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")
            ' Callers assign this result directly, so a mapping failure reaches them as Nothing
            ' even though their own Catch never runs.
            CriaLista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFABRICA.PCrialista" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Cliente: no campo " & stCampo & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try

    End Function

    ''' <summary>
    ''' Retorna um Dr com os Clientes do Industrial filtrando pelo CNPJ
    ''' </summary>
    ''' <remarks>CLASSE INDUSTRIAL</remarks>
    Public Function PesquisaCliente_CNPJ(CNPJ As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CNPJ
        PesquisaCliente_CNPJ = New List(Of Percistencia.Cliente)
        Try

            ' CondicaoCnpj builds the WHERE condition on column cgc. An empty result means no
            ' search is possible, and an empty list is returned without opening the connection.
            Dim stSql As String = SqlDocumento.CondicaoCnpj("cgc", CNPJ)
            If stSql = "" Then
                Return PesquisaCliente_CNPJ
            End If
            Dim DrRetorno As DataSet

            InciciaAcessoBase()

            stSql = "Select * from Cliente where " & stSql

            DrRetorno = ClAcesso.ObtemDataset(stSql, "")

            ' An empty DataSet gives an empty list, and a CriaLista failure gives Nothing.
            PesquisaCliente_CNPJ = CriaLista(DrRetorno)
        Catch ex As Exception
            ' On any error the caller receives Nothing, not the empty list created at the start.
            PesquisaCliente_CNPJ = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_CNPJ" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
    End Function

    ''' <summary>
    ''' Retorna um Dr com o Cliente do Industrial filtrando pelo Codigo
    ''' </summary>
    ''' <remarks>Classe Industrial</remarks>
    Public Function PesquisaCliente_Codigo(Codigo As Long) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Codigo
        PesquisaCliente_Codigo = New List(Of Percistencia.Cliente)
        Try
            InciciaAcessoBase()

            ' Codigo is a Long, so the concatenated text is always a plain number. A code with no
            ' client gives an empty list.
            Dim stSql As String = "Select * from Cliente where Codigo=" & CStr(Codigo)
            Dim DrRetorno As DataSet = ClAcesso.ObtemDataset(stSql, "")

            PesquisaCliente_Codigo = CriaLista(DrRetorno)
        Catch ex As Exception
            PesquisaCliente_Codigo = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_Codigo" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
    End Function


    ''' <summary>
    ''' Retonar um Dr com clientes do Industrial filtrando pelo CPF
    ''' </summary>
    ''' <remarks>Apenas na Classe Indusrtial</remarks>
    Public Function PesquisaCliente_CPF(CPF As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CPF
        PesquisaCliente_CPF = New List(Of Percistencia.Cliente)
        Try
            ' Same pattern as the CNPJ search: an empty condition from CondicaoCpf returns the
            ' empty list and runs no query.
            Dim stSql As String = SqlDocumento.CondicaoCpf("CPF", CPF)
            If stSql = "" Then
                Return PesquisaCliente_CPF
            End If
            Dim DrRetorno As DataSet

            InciciaAcessoBase()

            stSql = "Select * from Cliente where " & stSql

            DrRetorno = ClAcesso.ObtemDataset(stSql, "")

            PesquisaCliente_CPF = CriaLista(DrRetorno)
        Catch ex As Exception
            PesquisaCliente_CPF = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_CPF" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
    End Function

    ''' <summary>
    ''' Retorna um Dr com os clientes do Industria filtrando pelo Nome
    ''' </summary>
    ''' <remarks>Classe Industrial</remarks>
    Public Function PesquisaCliente_Nome(Nome As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Nome
        PesquisaCliente_Nome = New List(Of Percistencia.Cliente)
        Try
            InciciaAcessoBase()

            ' Prefix search on the upper-cased name with quotes doubled. For example, "d'avila"
            ' becomes RAZAOSOC like 'D''AVILA%'.
            Dim stSql As String = "Select * from Cliente where RAZAOSOC like '" & Nome.ToUpper.Replace("'", "''") & "%'"
            Dim DrRetorno As DataSet = ClAcesso.ObtemDataset(stSql, "")

            PesquisaCliente_Nome = CriaLista(DrRetorno)
        Catch ex As Exception
            PesquisaCliente_Nome = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_Nome" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
    End Function

    ''' <summary>
    ''' Retorna Um Dr com Todos os deles
    ''' </summary>
    ''' <remarks>Classe Industrial</remarks>
    Public Function PesquisaCliente_Todos() As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_Todos
        PesquisaCliente_Todos = New List(Of Percistencia.Cliente)
        Try
            InciciaAcessoBase()

            ' Rows come back ordered by RAZAOSOC, and CriaLista keeps that order in the list.
            Dim stSql As String = "Select * from Cliente order by RAZAOSOC"
            Dim DrRetorno As DataSet = ClAcesso.ObtemDataset(stSql, "")

            PesquisaCliente_Todos = CriaLista(DrRetorno)
        Catch ex As Exception
            PesquisaCliente_Todos = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_Todos" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro alterando o Credito do Cliente")

        End Try
    End Function

    ''' <summary>
    ''' Retorna a lista de cidades filtrando pelo Codigo, Estado e Nome
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "", Optional Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Percistencia.Cidade) Implements Icliente.Busca_Cidade
        ' An empty list means no city matched. Nothing means the query or the row mapping failed.
        Busca_Cidade = New List(Of Percistencia.Cidade)
        Try

            InciciaAcessoBase()

            Dim DrRetorno As DataSet
            ' Concatenating with "" turns a Nothing argument into "". Doubling single quotes keeps
            ' names such as D'Oeste inside the SQL literal.
            Dim StUf As String = (Estado & "").Replace("'", "''")
            Dim StCidade As String = (Cidade & "").Replace("'", "''")
            Dim stSql As String = ""
            'montar where de pesquisa

            If Codigo > 0 Then
                ' A positive Codigo adds an exact code test to the UF and name prefix filters.
                stSql = "Select * from cidade where codIGO=" & CStr(Codigo) & " and estado like '" & StUf & "%' and nome like '" & StCidade & "%'"
            Else
                ' With empty Estado and Cidade the patterns become '%', which returns every city
                ' that has non-null estado and nome.
                stSql = "Select * from cidade where estado like '" & StUf & "%' and nome like '" & StCidade & "%'"
            End If

            DrRetorno = ClAcesso.ObtemDataset(stSql, "")

            For Ln As Integer = 0 To DrRetorno.Tables(0).Rows.Count - 1
                Dim Cidade1 As New Percistencia.Cidade
                ' CLng raises an error on an empty or non-numeric CODIGO, which ends the whole
                ' search with Nothing.
                Cidade1.Codigo = CLng(DrRetorno.Tables(0).Rows(Ln)("CodIGO").ToString)
                Cidade1.Estado = DrRetorno.Tables(0).Rows(Ln)("Estado").ToString
                Cidade1.IBGECidade = DrRetorno.Tables(0).Rows(Ln)("CodigoIBGEMunicipio").ToString
                Cidade1.IBGEEstado = DrRetorno.Tables(0).Rows(Ln)("CodigoIBGEEstado").ToString
                Cidade1.Nome = DrRetorno.Tables(0).Rows(Ln)("nome").ToString
                Busca_Cidade.Add(Cidade1)
            Next

        Catch ex As Exception

            Busca_Cidade = Nothing

            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim privDescricaoErro As String()

            privDescricaoErro = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)

            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "ClienteFabrica.PesquisaCliente_Todos" & vbCr
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando as cidades:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Buscando cidades")
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for any code, so callers must handle Nothing rather than an empty list.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Percistencia.Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Return Nothing
    End Function

End Class
