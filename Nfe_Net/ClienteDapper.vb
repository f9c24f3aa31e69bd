' Reads, searches, inserts, updates and deletes rows of tblCliente through Dapper, using the
' connection and transaction held by AdoBase. Both search methods build a parameterised WHERE
' clause from whichever filters are non-empty, run the query as dynamic rows, and hand those rows
' to CriaLista, which turns each one into a cliente. Incluir and Alterar map cliente properties
' back to columns by parameter name, several of them under names that differ from the columns.
' None of the data methods lets an exception escape: each stores a message in Erro and returns
' False, an empty or partial list, or Nothing, so callers must check both the result and Erro.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports BeltaRex

Public Class ClienteDapper
    Inherits AdoBase

    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Holds the message of the most recent failure. Only the initializer sets it to empty, and no
    ''' method clears it on success, so a message can remain from an earlier call. Lista,
    ''' PesquisarClientes, CriaLista and Excluir store ex.Message, while Incluir and Alterar store
    ''' ex.ToString, which includes the stack trace.
    ''' </summary>
    Public Property Erro As String = ""

    ''' <summary>
    ''' The connection and transaction are handed to AdoBase, and every query here passes Transacao so
    ''' it joins that transaction.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)


    End Sub

    ''' <summary>
    ''' Turns each dynamic row into a cliente by reading columns by name through UtilNFe. Several
    ''' properties are filled from columns with different names, for example Estado from UF,
    ''' Endereco from Rua and LimiteUtilizado from CreditoUtilizado. These pairings match the
    ''' parameter-to-column pairs that Incluir and Alterar use to write the values back.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of cliente)
        Dim Lista As New List(Of cliente)
        Try
            For Each Reg As IDictionary(Of String, Object) In dados
                Dim Item As New cliente

                Item.Codigo = UtilNFe.GetValorInteiro(Reg, "CodCliente")
                Item.Nome = UtilNFe.GetValorString(Reg, "NomeCliente")

                Item.CPF = UtilNFe.GetValorString(Reg, "CPF")
                Item.Bairro = UtilNFe.GetValorString(Reg, "Bairro")
                Item.CEP = UtilNFe.GetValorString(Reg, "CEP")
                Item.Estado = UtilNFe.GetValorString(Reg, "UF")
                Item.Numero = UtilNFe.GetValorString(Reg, "Numero")
                Item.Complemento = UtilNFe.GetValorString(Reg, "Complemento")
                Item.Endereco = UtilNFe.GetValorString(Reg, "Rua")
                Item.TipoCliente = UtilNFe.GetValorString(Reg, "TipoCliente")
                ' CPF always holds the cpf column. When TipoCliente is not exactly "Físico",
                ' including empty, CNPJ is filled from the CGC column, so a save writes each value
                ' back to its own column.
                If Item.TipoCliente = "Físico" Then
                    Item.CPF = UtilNFe.GetValorString(Reg, "cpf")
                Else
                    Item.CNPJ = UtilNFe.GetValorString(Reg, "CGC")
                End If
                Item.InscricaoEstadual = UtilNFe.GetValorString(Reg, "IE")
                Item.Cidade = UtilNFe.GetValorString(Reg, "Cidade")
                ' Both credit values are read as strings first, so that an empty or non-numeric
                ' column value becomes 0 instead of throwing and ending the whole loop.
                Dim Limite As String = UtilNFe.GetValorString(Reg, "LimiteCredito")
                Dim Usado As String = UtilNFe.GetValorString(Reg, "CreditoUtilizado")

                ' Worked example: an empty string gives 0, a value that IsNumeric rejects, such as
                ' "abc", gives 0, and "250" gives 250. IsNumeric and CSng both follow the current
                ' culture's number format.
                If Limite.Length = 0 Then
                    Item.LimiteCredito = 0
                Else
                    If IsNumeric(Limite) Then
                        Item.LimiteCredito = CSng(Limite)
                    Else
                        Item.LimiteCredito = 0
                    End If
                End If
                If Usado.Length = 0 Then
                    Item.LimiteUtilizado = 0
                Else
                    If IsNumeric(Usado) Then
                        ' Only the used credit is rounded to two decimals, so a value that parses
                        ' as 10.456 is stored as 10.46. The limit itself is kept as parsed.
                        Item.LimiteUtilizado = Math.Round(CDbl(Usado), 2)
                    Else
                        Item.LimiteUtilizado = 0
                    End If
                End If
                Item.Telefone = UtilNFe.GetValorString(Reg, "Fone1")
                Item.Email = UtilNFe.GetValorString(Reg, "email")

                Item.RetemICMS = UtilNFe.GetValorBool(Reg, "RetemImposto")
                ' INSS is filled from the ICMS column. Incluir and Alterar write INSS back to the
                ' Icms column, so a value loaded here is saved to the same column it came from.
                Item.INSS = CSng(UtilNFe.GetValorDecimal(Reg, "ICMS"))
                Item.ISSQN = CSng(UtilNFe.GetValorDecimal(Reg, "ISSQN"))
                Item.ValorServico = CSng(UtilNFe.GetValorDecimal(Reg, "ValorContrato"))
                Item.Servico = UtilNFe.GetValorString(Reg, "Servico")
                Item.DataNascimento = UtilNFe.GetValorString(Reg, "DataNasc")
                Item.Contato = UtilNFe.GetValorString(Reg, "Contato")
                Item.rg = UtilNFe.GetValorString(Reg, "Rg")
                Item.fone1 = UtilNFe.GetValorString(Reg, "fone1")
                Item.fone2 = UtilNFe.GetValorString(Reg, "fone2")
                Item.fax = UtilNFe.GetValorString(Reg, "fax")
                Item.foneC = UtilNFe.GetValorString(Reg, "Fone1C")
                ' enderecoC and ruaC are both filled from the ruaC column. Only enderecoC is
                ' written back, to ruaC, by Incluir and Alterar.
                Item.enderecoC = UtilNFe.GetValorString(Reg, "ruaC")
                Item.ruaC = UtilNFe.GetValorString(Reg, "ruaC")
                Item.complementoC = UtilNFe.GetValorString(Reg, "complementoC")
                Item.bairroC = UtilNFe.GetValorString(Reg, "bairroC")
                Item.cidadeC = UtilNFe.GetValorString(Reg, "cidadeC")
                Item.estadoC = UtilNFe.GetValorString(Reg, "UFC")
                Item.cepC = UtilNFe.GetValorString(Reg, "cepC")
                Item.fantasia = UtilNFe.GetValorString(Reg, "fantasia")
                Item.Ativo = UtilNFe.GetValorBool(Reg, "Ativo")
                Item.Dia = UtilNFe.GetValorInteiro(Reg, "Dia")
                Item.Tempo = UtilNFe.GetValorString(Reg, "Tempo")

                Item.Pais = UtilNFe.GetValorString(Reg, "Pais")
                Item.CodigoIBGEPais = UtilNFe.GetValorString(Reg, "CodigoIBGEPais")
                Item.CodCidade = UtilNFe.GetValorString(Reg, "CodCidade")
                Item.TipoContribuinte = UtilNFe.GetValorString(Reg, "TipoContribuinte")
                Item.EmailFinanceiro = UtilNFe.GetValorString(Reg, "EmailFinanceiro")
                Item.inscricaosuframa = UtilNFe.GetValorString(Reg, "inscricaosuframa")

                Lista.Add(Item)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Each filter is applied only when it is set: Codigo must be above 0 and strings must be
    ''' non-empty, and all active filters are combined with AND. Text filters use a contains match;
    ''' for example, Nome "Silva" becomes the pattern "%Silva%". If the query fails, the result is
    ''' an empty list and Erro holds the message.
    ''' </summary>
    Public Function Lista(Optional Codigo As Integer = 0, Optional Nome As String = "", Optional Bairro As String = "", Optional Cidade As String = "", Optional Fisico As Boolean = False, Optional Juridico As Boolean = False, Optional Cnpj As String = "", Optional CPF As String = "") As List(Of cliente)
        Dim Clientes As New List(Of cliente)
        Try

            Dim Sql As String = "Select * FROM tblCliente"
            Dim Parametros As New DynamicParameters
            Dim Condicoes As New List(Of String)
            If Codigo > 0 Then
                Condicoes.Add("CodCliente = @Codigo")
                Parametros.Add("Codigo", Codigo)
            End If
            If Nome.Length > 0 Then
                Condicoes.Add("NomeCliente LIKE @Nome")
                Parametros.Add("Nome", "%" & Nome & "%")
            End If


            If Bairro.Length > 0 Then
                Condicoes.Add("Bairro LIKE @Bairro")
                Parametros.Add("Bairro", "%" & Bairro & "%")
            End If

            If Cidade.Length > 0 Then
                Condicoes.Add("Cidade LIKE @Cidade")
                Parametros.Add("Cidade", "%" & Cidade & "%")
            End If

            If CPF.Length > 0 Then
                ' Dots, slashes and dashes are stripped from both the input and the stored column,
                ' so "111.222.333-44" matches a row stored as "11122233344" and the other way
                ' round. Characters such as spaces are not stripped and still have to match.
                Dim CPFAux As String = CPF.Replace(".", "").Replace("/", "").Replace("-", "")
                Condicoes.Add("Replace(Replace(Replace(cpf,'.',''),'/',''),'-','') = @CPF")
                Parametros.Add("CPF", CPFAux)
            End If

            If Cnpj.Length > 0 Then
                Dim CnpjAux As String = Cnpj.Replace(".", "").Replace("/", "").Replace("-", "")
                Condicoes.Add("Replace(Replace(Replace(cgc,'.',''),'/',''),'-','') = @Cnpj")
                Parametros.Add("Cnpj", CnpjAux)
            End If

            ' With both flags set, rows of either type match. With only one set, only that type
            ' matches. With neither set, TipoCliente is not filtered at all, so rows of any other
            ' type, or with an empty type, are included.
            If Fisico And Juridico Then
                Condicoes.Add("(TipoCliente = 'Físico' OR TipoCliente = 'Jurídico')")

            Else
                If Fisico Then
                    Condicoes.Add("TipoCliente = 'Físico'")

                End If
                If Juridico Then
                    Condicoes.Add("TipoCliente = 'Jurídico'")
                End If
            End If

            If Condicoes.Count > 0 Then
                Sql &= " WHERE " & String.Join(" AND ", Condicoes)
            End If

            Sql &= " ORDER BY NomeCliente"
            ' Dapper's non-generic Query returns dynamic rows that implement IDictionary(Of
            ' String, Object), which is the shape CriaLista reads. Passing Transacao keeps the
            ' read inside the transaction owned by AdoBase.
            Dim Dados = Me.Conexao.Query(Sql, Parametros, transaction:=Me.Transacao).Cast(Of IDictionary(Of String, Object))()

            Clientes = CriaLista(Dados)

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Clientes
    End Function

    ''' <summary>
    ''' Works like Lista but also filters on fantasia and Rua and takes Codigo as a string. Unlike
    ''' Lista, it applies no ORDER BY, and on failure it returns Nothing instead of an empty list,
    ''' so callers must test for Nothing.
    ''' </summary>
    Public Function PesquisarClientes(Optional Nome As String = "", Optional Fantasia As String = "", Optional Endereco As String = "", Optional Bairro As String = "", Optional Cidade As String = "",
    Optional Codigo As String = "", Optional Contrato As Boolean = False, Optional Avulso As Boolean = False) As List(Of cliente)
        Dim Lista As New List(Of cliente)

        Try
            Dim Sql As String = "SELECT * FROM tblCliente"
            Dim Parametros As New DynamicParameters
            Dim Condicoes As New List(Of String)

            ' The Codigo filter is skipped when the text is empty or not numeric, so a code such
            ' as "12a" returns the unfiltered search instead of an error.
            If IsNumeric(Codigo) AndAlso Codigo.Length > 0 Then
                Condicoes.Add("CodCliente = @Codigo")
                Parametros.Add("Codigo", CLng(Codigo))
            End If

            If Nome.Length > 0 Then
                Condicoes.Add("NomeCliente LIKE @Nome")
                Parametros.Add("Nome", "%" & Nome & "%")
            End If

            If Fantasia.Length > 0 Then
                Condicoes.Add("fantasia LIKE @Fantasia")
                Parametros.Add("Fantasia", "%" & Fantasia & "%")

            End If

            If Endereco.Length > 0 Then
                Condicoes.Add("Rua LIKE @Endereco")
                Parametros.Add("Endereco", "%" & Endereco & "%")
            End If

            If Bairro.Length > 0 Then
                Condicoes.Add("Bairro LIKE @Bairro")
                Parametros.Add("Bairro", "%" & Bairro & "%")
            End If

            If Cidade.Length > 0 Then
                Condicoes.Add("Cidade LIKE @Cidade")
                Parametros.Add("Cidade", "%" & Cidade & "%")

            End If

            ' Passing False for a flag adds no condition at all, so these parameters can narrow
            ' the results to Contrato or Avulso rows but can never select rows where those columns
            ' are false. With both flags set, a row matches if either column is true.
            If Avulso And Contrato Then
                Condicoes.Add("(Contrato = @Contrato OR Avulso = @Avulso)")
                Parametros.Add("Contrato", Contrato)
                Parametros.Add("Avulso", Avulso)
            Else

                If Avulso Then
                    Condicoes.Add("Avulso = @Avulso")
                    Parametros.Add("Avulso", Avulso)
                End If

                If Contrato Then
                    Condicoes.Add("Contrato = @Contrato")
                    Parametros.Add("Contrato", Contrato)

                End If
            End If

            If Condicoes.Count > 0 Then
                Sql &= " WHERE " & String.Join(" AND ", Condicoes)
            End If

            Dim Dados = Me.Conexao.Query(Sql, Parametros, transaction:=Me.Transacao).Cast(Of IDictionary(Of String, Object))()


            Lista = CriaLista(Dados)
        Catch ex As Exception
            ' Setting Lista to Nothing also discards any partial list, so a failed search never
            ' returns rows.
            Lista = Nothing
            Erro = ex.Message
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Inserts one client and returns True when at least one row is affected. CodCliente is not in
    ''' the column list and Cliente.Codigo is not sent or read back, so after a successful insert
    ''' the object does not carry the new row's code.
    ''' </summary>
    Public Function Incluir(Cliente As cliente) As Boolean
        Dim Retorno As Boolean = False
        Try

            ' The parameter names follow cliente properties rather than columns. For example,
            ' @CNPJ goes to cgc, @Endereco to rua, @Estado to uf, @RetemICMS to RetemImposto and
            ' @ValorServico to ValorContrato. The VALUES list must stay in the same order as the
            ' column list.
            Dim Sql As String = "INSERT INTO tblCliente (NomeCliente,cgc,CPF,rua,IE,LimiteCredito,CreditoUtilizado,Numero,Complemento,Bairro,Cidade,uf,CEP,Email,TipoCliente,RetemImposto,Icms,ISSQN,Servico,ValorContrato,ObsServico,DataNasc,Contato,rg,fone1,fone2,fax,fone1C,ruaC,complementoC,bairroC,cidadeC,UFC,cepC,Tempo,Dia,NFMensal,Recibo,Boleto,Contrato,Avulso,fantasia,Pais,CodigoIBGEPais,CodCidade,TipoContribuinte,EmailFinanceiro,inscricaosuframa) VALUES (@Nome,@CNPJ,@CPF,@Endereco,@InscricaoEstadual,@LimiteCredito,@LimiteUtilizado,@Numero,@Complemento,@Bairro,@Cidade,@Estado,@CEP,@Email,@TipoCliente,@RetemICMS,@INSS,@ISSQN,@Servico,@ValorServico,@ObsServico,@DataNascimento,@Contato,@rg,@fone1,@fone2,@fax,@foneC,@enderecoC,@complementoC,@bairroC,@cidadeC,@estadoC,@cepC,@Tempo,@Dia,@NFMensal,@Recibo,@Boleto,@Contrato,@Avulso,@fantasia,@Pais,@CodigoIBGEPais,@CodCidade,@TipoContribuinte,@EmailFinanceiro,@inscricaosuframa)"
            Dim Parametros As New DynamicParameters
            Parametros.Add("Nome", Cliente.Nome)
            Parametros.Add("CNPJ", Cliente.CNPJ)
            Parametros.Add("CPF", Cliente.CPF)
            Parametros.Add("Endereco", Cliente.Endereco)
            Parametros.Add("InscricaoEstadual", Cliente.InscricaoEstadual)
            Parametros.Add("LimiteCredito", Cliente.LimiteCredito)
            Parametros.Add("LimiteUtilizado", Cliente.LimiteUtilizado)
            Parametros.Add("Numero", Cliente.Numero)
            Parametros.Add("Complemento", Cliente.Complemento)
            Parametros.Add("Bairro", Cliente.Bairro)
            Parametros.Add("Cidade", Cliente.Cidade)
            Parametros.Add("Estado", Cliente.Estado)
            Parametros.Add("CEP", Cliente.CEP)
            Parametros.Add("Email", Cliente.Email)
            Parametros.Add("TipoCliente", Cliente.TipoCliente)
            Parametros.Add("RetemICMS", Cliente.RetemICMS)
            Parametros.Add("INSS", Cliente.INSS)
            Parametros.Add("ISSQN", Cliente.ISSQN)
            Parametros.Add("Servico", Cliente.Servico)
            Parametros.Add("ValorServico", Cliente.ValorServico)
            Parametros.Add("ObsServico", Cliente.ObsServico)
            ' A value that is not a date is not converted and DataNasc gets NULL; only valid dates
            ' reach the column as a Date.
            Parametros.Add("DataNascimento", If(IsDate(Cliente.DataNascimento), CObj(CDate(Cliente.DataNascimento)), Nothing))
            Parametros.Add("Contato", Cliente.Contato)
            Parametros.Add("rg", Cliente.rg)
            Parametros.Add("fone1", Cliente.fone1)
            Parametros.Add("fone2", Cliente.fone2)
            Parametros.Add("fax", Cliente.fax)
            Parametros.Add("foneC", Cliente.foneC)
            Parametros.Add("enderecoC", Cliente.enderecoC)
            Parametros.Add("complementoC", Cliente.complementoC)
            Parametros.Add("bairroC", Cliente.bairroC)
            Parametros.Add("cidadeC", Cliente.cidadeC)
            Parametros.Add("estadoC", Cliente.estadoC)
            Parametros.Add("cepC", Cliente.cepC)
            Parametros.Add("Tempo", Cliente.Tempo)
            Parametros.Add("Dia", Cliente.Dia)
            Parametros.Add("NFMensal", Cliente.NFMensal)
            Parametros.Add("Recibo", Cliente.Recibo)
            Parametros.Add("Boleto", Cliente.Boleto)
            Parametros.Add("Contrato", Cliente.Contrato)
            Parametros.Add("Avulso", Cliente.Avulso)
            Parametros.Add("fantasia", Cliente.fantasia)

            Parametros.Add("Pais", Cliente.Pais)
            Parametros.Add("CodigoIBGEPais", Cliente.CodigoIBGEPais)
            Parametros.Add("CodCidade", Cliente.CodCidade)
            Parametros.Add("TipoContribuinte", Cliente.TipoContribuinte)
            Parametros.Add("EmailFinanceiro", Cliente.EmailFinanceiro)
            Parametros.Add("inscricaosuframa", Cliente.inscricaosuframa)

            ' Execute returns the affected row count. Any count above zero is treated as success.
            Dim Linhas As Integer = Me.Conexao.Execute(Sql, Parametros, transaction:=Me.Transacao)
            If Linhas > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.ToString
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Updates the row whose CodCliente equals Cliente.Codigo and returns False when no row
    ''' matches, for example when Codigo is 0. Dia, NFMensal, Recibo, Boleto, Contrato and Avulso
    ''' are not in the SET list, so those columns keep their stored values. ObsServico is written
    ''' here but is not filled by CriaLista, so it must be set on the object before saving.
    ''' </summary>
    Public Function Alterar(Cliente As cliente) As Boolean
        Dim Retorno As Boolean = False
        Try

            ' Apart from the omitted columns, this uses the same parameter-to-column pairs as the
            ' insert, so a property saved by Incluir is updated in the same column here.
            Dim Sql As String = "UPDATE tblCliente SET NomeCliente=@Nome,fantasia=@fantasia,cgc=@CNPJ,CPF=@CPF,rua=@Endereco,IE=@InscricaoEstadual,LimiteCredito=@LimiteCredito,CreditoUtilizado=@LimiteUtilizado,Numero=@Numero,Complemento=@Complemento,Bairro=@Bairro,Cidade=@Cidade,uf=@Estado,CEP=@CEP,Email=@Email,TipoCliente=@TipoCliente,RetemImposto=@RetemICMS,Icms=@INSS,ISSQN=@ISSQN,Servico=@Servico,TipoContribuinte=@TipoContribuinte,ValorContrato=@ValorServico,ObsServico=@ObsServico,DataNasc=@DataNascimento,EmailFinanceiro=@EmailFinanceiro,Contato=@Contato,rg=@rg,fone1=@fone1,fone2=@fone2,fax=@fax,fone1C=@foneC,ruaC=@enderecoC,complementoC=@complementoC,bairroC=@bairroC,cidadeC=@cidadeC,UFC=@estadoC,cepC=@cepC,Pais=@Pais,CodCidade=@CodCidade,CodigoIBGEPais=@CodigoIBGEPais,inscricaosuframa=@inscricaosuframa,Tempo=@Tempo WHERE CodCliente=@Codigo"
            Dim Parametros As New DynamicParameters
            Parametros.Add("Nome", Cliente.Nome)
            Parametros.Add("fantasia", Cliente.fantasia)
            Parametros.Add("CNPJ", Cliente.CNPJ)
            Parametros.Add("CPF", Cliente.CPF)
            Parametros.Add("Endereco", Cliente.Endereco)
            Parametros.Add("InscricaoEstadual", Cliente.InscricaoEstadual)
            Parametros.Add("LimiteCredito", Cliente.LimiteCredito)
            Parametros.Add("LimiteUtilizado", Cliente.LimiteUtilizado)
            Parametros.Add("Numero", Cliente.Numero)
            Parametros.Add("Complemento", Cliente.Complemento)
            Parametros.Add("Bairro", Cliente.Bairro)
            Parametros.Add("Cidade", Cliente.Cidade)
            Parametros.Add("Estado", Cliente.Estado)
            Parametros.Add("CEP", Cliente.CEP)
            Parametros.Add("Email", Cliente.Email)
            Parametros.Add("TipoCliente", Cliente.TipoCliente)
            Parametros.Add("RetemICMS", Cliente.RetemICMS)
            Parametros.Add("INSS", Cliente.INSS)
            Parametros.Add("ISSQN", Cliente.ISSQN)
            Parametros.Add("Servico", Cliente.Servico)
            Parametros.Add("TipoContribuinte", Cliente.TipoContribuinte)
            Parametros.Add("ValorServico", Cliente.ValorServico)
            Parametros.Add("ObsServico", Cliente.ObsServico)
            Parametros.Add("DataNascimento", If(IsDate(Cliente.DataNascimento), CObj(CDate(Cliente.DataNascimento)), Nothing))
            Parametros.Add("EmailFinanceiro", Cliente.EmailFinanceiro)
            Parametros.Add("Contato", Cliente.Contato)
            Parametros.Add("rg", Cliente.rg)
            Parametros.Add("fone1", Cliente.fone1)
            Parametros.Add("fone2", Cliente.fone2)
            Parametros.Add("fax", Cliente.fax)
            Parametros.Add("foneC", Cliente.foneC)
            Parametros.Add("enderecoC", Cliente.enderecoC)
            Parametros.Add("complementoC", Cliente.complementoC)
            Parametros.Add("bairroC", Cliente.bairroC)
            Parametros.Add("cidadeC", Cliente.cidadeC)
            Parametros.Add("estadoC", Cliente.estadoC)
            Parametros.Add("cepC", Cliente.cepC)
            Parametros.Add("Pais", Cliente.Pais)
            Parametros.Add("CodCidade", Cliente.CodCidade)
            Parametros.Add("CodigoIBGEPais", Cliente.CodigoIBGEPais)
            Parametros.Add("inscricaosuframa", Cliente.inscricaosuframa)

            Parametros.Add("Tempo", Cliente.Tempo)

            ' Codigo is used only in the WHERE clause and never in SET, so the client's code
            ' cannot be changed through this method.
            Parametros.Add("Codigo", Cliente.Codigo)

            Dim Linhas As Integer = Me.Conexao.Execute(Sql, Parametros, transaction:=Me.Transacao)
            If Linhas > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.ToString
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes by code and returns True only when a row was removed. A code that matches no row
    ''' returns False and leaves Erro unchanged.
    ''' </summary>
    Public Function Excluir(Codigo As Integer) As Boolean
        Dim Retorno As Boolean = False
        Try

            Dim Sql As String = "DELETE FROM tblCliente WHERE CodCliente = @Codigo"
            Dim Parametros As New DynamicParameters
            Parametros.Add("Codigo", Codigo)

            ' The delete runs inside Transacao, so it takes effect only when whoever owns that
            ' transaction commits it.
            Dim Linhas As Integer = Me.Conexao.Execute(Sql, Parametros, transaction:=Me.Transacao)
            If Linhas > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.Message
            Retorno = False
        End Try
        Return Retorno
    End Function


End Class
