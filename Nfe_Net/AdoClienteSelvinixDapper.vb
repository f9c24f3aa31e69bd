' Reads and writes rows of the tblCliente table through Dapper, on a connection and transaction
' the caller supplies. Lista and PesquisarClientes build a WHERE clause from whichever optional
' filters are filled in, binding every value as a parameter. They then pass the dynamic rows to
' CriaLista, which maps each column onto a cliente object. Incluir and Alterar share
' ParametrosCliente, so the insert and the update bind the same names, and Excluir deletes by
' code. Every public method catches its own exceptions, writes them to Erro and reports failure
' through its return value.
Imports System.Data.SqlClient
Imports Dapper
Imports BeltaRex

Public Class AdoClienteSelvinixDapper

    ''' <summary>
    ''' Both fields are set only by the constructor, and every query and command passes _trans, so
    ''' all work here runs inside the caller's transaction; this class never opens, commits or
    ''' disposes either object.
    ''' </summary>
    Private _conn As SqlConnection
    Private _trans As SqlTransaction

    ''' <summary>
    ''' Only the insert, update and delete statements use this constant; the two SELECT queries
    ''' spell out tblCliente themselves, so renaming the table means changing both places.
    ''' </summary>
    Const TableName As String = "tblCliente"

    ''' <summary>
    ''' Holds the message of the last caught failure. It is assigned only inside Catch blocks, so an
    ''' old message survives later successful calls; Incluir and Alterar store the full exception
    ''' text, the others only the message.
    ''' </summary>
    Public Property Erro As String = ""

    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Every filter is optional and ANDed with the others. A string filter is skipped when it is
    ''' Nothing or empty, and Codigo is skipped when it is zero or negative, so a call with no
    ''' arguments returns the whole table ordered by name. On failure the empty list created below
    ''' is returned and Erro is set.
    ''' </summary>
    Public Function Lista(Optional Codigo As Integer = 0, Optional Nome As String = "", Optional Bairro As String = "", Optional Cidade As String = "", Optional Fisico As Boolean = False, Optional Juridico As Boolean = False, Optional Cnpj As String = "", Optional CPF As String = "") As List(Of cliente)
        Dim Clientes As New List(Of cliente)
        Try
            Dim SQL As String = "Select * FROM tblCliente"
            Dim Where As New List(Of String)
            Dim bind As New DynamicParameters

            If Codigo > 0 Then
                Where.Add("CodCliente = @Codigo")
                bind.Add("Codigo", Codigo)
            End If
            If Nome IsNot Nothing AndAlso Nome.Length > 0 Then
                Where.Add("NomeCliente like @Nome")
                ' Text filters are substring matches: Nome "Silva" is bound as "%Silva%" and
                ' matches any name that contains it.
                bind.Add("Nome", "%" & Nome & "%")
            End If
            If Bairro IsNot Nothing AndAlso Bairro.Length > 0 Then
                Where.Add("Bairro like @Bairro")
                bind.Add("Bairro", "%" & Bairro & "%")
            End If
            If Cidade IsNot Nothing AndAlso Cidade.Length > 0 Then
                Where.Add("Cidade like @Cidade")
                bind.Add("Cidade", "%" & Cidade & "%")
            End If
            If CPF IsNot Nothing AndAlso CPF.Length > 0 Then
                ' Dots, slashes and dashes are stripped on both sides so formatted and bare
                ' numbers compare equal: "123.456.789-09" is bound as "12345678909" and matches a
                ' stored value written in either form.
                Where.Add("replace(replace(replace(cpf,'.',''),'/',''),'-','') = @Cpf")
                bind.Add("Cpf", CPF.Replace(".", "").Replace("/", "").Replace("-", ""))
            End If
            If Cnpj IsNot Nothing AndAlso Cnpj.Length > 0 Then
                Where.Add("replace(replace(replace(cgc,'.',''),'/',''),'-','') = @Cnpj")
                bind.Add("Cnpj", Cnpj.Replace(".", "").Replace("/", "").Replace("-", ""))
            End If

            ' Setting both flags means either type. The OR sits inside parentheses so it does not
            ' break the surrounding AND chain; with neither flag set, the client type is not
            ' filtered at all.
            If Fisico = True And Juridico = True Then
                Where.Add("(TipoCliente = @TipoFisico Or TipoCliente = @TipoJuridico)")
                bind.Add("TipoFisico", "Físico")
                bind.Add("TipoJuridico", "Jurídico")
            Else
                If Fisico Then
                    Where.Add("TipoCliente = @TipoFisico")
                    bind.Add("TipoFisico", "Físico")
                End If
                If Juridico Then
                    Where.Add("TipoCliente = @TipoJuridico")
                    bind.Add("TipoJuridico", "Jurídico")
                End If
            End If
            ' Example: Codigo 5 with only Fisico set gives "Select * FROM tblCliente Where
            ' CodCliente = @Codigo and TipoCliente = @TipoFisico order by NomeCliente".
            If Where.Count > 0 Then SQL &= " Where " & String.Join(" and ", Where)
            SQL &= " order by NomeCliente"

            ' The non-generic Query returns dynamic rows that expose their columns as a
            ' dictionary, which is the shape CriaLista walks; buffered reads every row before
            ' mapping starts.
            Dim Resultado = _conn.Query(SQL, bind, _trans, buffered:=True)
            Clientes = CriaLista(Resultado)

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Clientes

    End Function

    ''' <summary>
    ''' Builds its filters the same way as Lista, with some differences. Codigo is a string that
    ''' filters only when IsNumeric accepts it: "12" filters, while "" or "abc" does not. There is
    ''' no ORDER BY. A failure returns Nothing instead of an empty list, so callers must check for
    ''' Nothing.
    ''' </summary>
    Function PesquisarClientes(Optional Nome As String = "", Optional Fantasia As String = "", Optional Endereco As String = "", Optional Bairro As String = "", Optional Cidade As String = "", Optional Codigo As String = "", Optional Contrato As Boolean = False, Optional Avulso As Boolean = False) As List(Of cliente)

        Dim Clientes As New List(Of cliente)

        Try

            Dim SQL As String = "Select * from tblCliente"
            Dim Where As New List(Of String)
            Dim bind As New DynamicParameters

            If IsNumeric(Codigo) Then
                Where.Add("CodCliente = @Codigo")
                bind.Add("Codigo", Codigo)
            End If
            If Nome IsNot Nothing AndAlso Nome.Length > 0 Then
                Where.Add("NomeCliente like @Nome")
                bind.Add("Nome", "%" & Nome & "%")
            End If
            If Fantasia IsNot Nothing AndAlso Fantasia.Length > 0 Then
                Where.Add("fantasia LIKE @Fantasia")
                bind.Add("Fantasia", "%" & Fantasia & "%")
            End If
            If Endereco IsNot Nothing AndAlso Endereco.Length > 0 Then
                Where.Add("Rua LIKE @Rua")
                bind.Add("Rua", "%" & Endereco & "%")
            End If
            If Bairro IsNot Nothing AndAlso Bairro.Length > 0 Then
                Where.Add("Bairro LIKE @Bairro")
                bind.Add("Bairro", "%" & Bairro & "%")
            End If
            If Cidade IsNot Nothing AndAlso Cidade.Length > 0 Then
                Where.Add("Cidade LIKE @Cidade")
                bind.Add("Cidade", "%" & Cidade & "%")
            End If

            ' With both flags set, rows match when either column is True, joined by OR inside
            ' parentheses. A single flag requires that column to be True, and with neither flag
            ' set both columns are left unfiltered.
            If Avulso = True And Contrato = True Then
                Where.Add("((Contrato = @Contrato) or (Avulso = @Avulso))")
                bind.Add("Contrato", Contrato)
                bind.Add("Avulso", Avulso)
            Else
                If Avulso Then
                    Where.Add("Avulso = @Avulso")
                    bind.Add("Avulso", Avulso)
                End If
                If Contrato Then
                    Where.Add("Contrato = @Contrato")
                    bind.Add("Contrato", Contrato)
                End If
            End If

            If Where.Count > 0 Then SQL &= " where " & String.Join(" and ", Where)

            Dim Resultado = _conn.Query(SQL, bind, _trans, buffered:=True)

            Clientes = CriaLista(Resultado)

        Catch ex As Exception
            Clientes = Nothing
            Erro = ex.Message
        End Try

        Return Clientes
    End Function

    ''' <summary>
    ''' Maps each dynamic row to a cliente, reading columns by name through the UtilNFe helpers and
    ''' the local Raw lookup. The Try wraps the whole loop, so a row that fails to convert stops the
    ''' mapping: the clients already added are returned and Erro is set, and the caller sees no
    ''' exception.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of cliente)
        Dim Clientes As New List(Of cliente)

        Try

            ' Each element is cast to a dictionary keyed by column name, which works because
            ' Dapper's dynamic rows implement IDictionary(Of String, Object).
            For Each col As IDictionary(Of String, Object) In dados
                Dim Cliente = New cliente
                Cliente.Codigo = UtilNFe.GetValorInteiro(col, "CodCliente")
                Cliente.Nome = UtilNFe.GetValorString(col, "NomeCliente")
                Cliente.CPF = UtilNFe.GetValorString(col, "CPF")
                Cliente.Bairro = UtilNFe.GetValorString(col, "Bairro")
                Cliente.CEP = UtilNFe.GetValorString(col, "CEP")
                Cliente.Estado = UtilNFe.GetValorString(col, "UF")
                Cliente.Numero = UtilNFe.GetValorString(col, "Numero")
                Cliente.Complemento = UtilNFe.GetValorString(col, "Complemento")
                Cliente.Endereco = UtilNFe.GetValorString(col, "Rua")
                Cliente.TipoCliente = UtilNFe.GetValorString(col, "TipoCliente")
                ' CPF always holds the cpf column. When TipoCliente is not exactly "Físico",
                ' including empty, CNPJ is filled from the CGC column, so a save writes each value
                ' back to its own column.
                If Cliente.TipoCliente = "Físico" Then
                    Cliente.CPF = UtilNFe.GetValorString(col, "cpf")
                Else
                    Cliente.CNPJ = UtilNFe.GetValorString(col, "CGC")
                End If
                Cliente.InscricaoEstadual = UtilNFe.GetValorString(col, "IE")
                Cliente.Cidade = UtilNFe.GetValorString(col, "Cidade")
                Dim Credito As String = UtilNFe.GetValorString(col, "CreditoUtilizado")
                Cliente.LimiteCredito = UtilNFe.GetValorDecimal(col, "LimiteCredito")
                Cliente.LimiteUtilizado = UtilNFe.GetValorDecimal(col, "CreditoUtilizado")
                Cliente.Telefone = UtilNFe.GetValorString(col, "Fone1")
                Cliente.Email = UtilNFe.GetValorString(col, "email")
                ' Raw returns Nothing for a missing or NULL column, so If(..., False) makes a NULL
                ' flag read as False, and the If(..., 0) fields below read as 0.
                Cliente.RetemICMS = CBool(If(Raw(col, "RetemImposto"), False))
                Cliente.INSS = If(Raw(col, "ICMS"), 0)
                Cliente.ISSQN = If(Raw(col, "ISSQN"), 0)
                Cliente.ValorServico = If(Raw(col, "ValorContrato"), 0)
                Cliente.Servico = UtilNFe.GetValorString(col, "Servico")
                Cliente.DataNascimento = UtilNFe.GetValorString(col, "DataNasc")
                Cliente.Contato = UtilNFe.GetValorString(col, "Contato")
                Cliente.rg = UtilNFe.GetValorString(col, "Rg")
                Cliente.fone1 = UtilNFe.GetValorString(col, "fone1")
                Cliente.fone2 = UtilNFe.GetValorString(col, "fone2")
                Cliente.fax = UtilNFe.GetValorString(col, "fax")
                Cliente.foneC = UtilNFe.GetValorString(col, "Fone1C")
                Cliente.enderecoC = UtilNFe.GetValorString(col, "ruaC")
                Cliente.ruaC = UtilNFe.GetValorString(col, "ruaC")
                Cliente.complementoC = UtilNFe.GetValorString(col, "complementoC")
                Cliente.bairroC = UtilNFe.GetValorString(col, "bairroC")
                Cliente.cidadeC = UtilNFe.GetValorString(col, "cidadeC")
                Cliente.estadoC = UtilNFe.GetValorString(col, "UFC")
                Cliente.cepC = UtilNFe.GetValorString(col, "cepC")
                Cliente.fantasia = UtilNFe.GetValorString(col, "fantasia")
                ' No default is given here, but CType of Nothing to Boolean yields False in Visual
                ' Basic, so a NULL or missing Ativo also reads as inactive.
                Cliente.Ativo = CType(Raw(col, "Ativo"), Boolean)
                Cliente.Dia = If(Raw(col, "Dia"), 0)
                Cliente.Tempo = UtilNFe.GetValorString(col, "Tempo")
                Cliente.Pais = UtilNFe.GetValorString(col, "Pais")
                Cliente.CodigoIBGEPais = UtilNFe.GetValorString(col, "CodigoIBGEPais")
                Cliente.CodCidade = UtilNFe.GetValorString(col, "CodCidade")
                Cliente.TipoContribuinte = UtilNFe.GetValorString(col, "TipoContribuinte")
                Cliente.EmailFinanceiro = UtilNFe.GetValorString(col, "EmailFinanceiro")
                Cliente.inscricaosuframa = UtilNFe.GetValorString(col, "inscricaosuframa")

                Clientes.Add(Cliente)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Clientes
    End Function

    ''' <summary>
    ''' Scans the row's keys with a case-insensitive comparison, so "cpf" and "CPF" find the same
    ''' column; the scan is linear in the number of columns. A database NULL (DBNull) becomes
    ''' Nothing, and an absent column also returns Nothing.
    ''' </summary>
    Private Shared Function Raw(d As IDictionary(Of String, Object), col As String) As Object
        For Each kv In d
            If String.Equals(kv.Key, col, StringComparison.OrdinalIgnoreCase) Then
                Return If(kv.Value Is DBNull.Value, Nothing, kv.Value)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts the column to text, giving an empty string for NULL or missing columns.
    ''' </summary>
    Private Shared Function [Get](d As IDictionary(Of String, Object), col As String) As String
        Dim v = Raw(d, col)
        Return If(v IsNot Nothing, v.ToString(), "")
    End Function

    ''' <summary>
    ''' Works like Get but keeps Nothing for NULL or missing columns, so callers can tell them apart
    ''' from an empty string.
    ''' </summary>
    Private Shared Function GetOrNull(d As IDictionary(Of String, Object), col As String) As Object
        Dim v = Raw(d, col)
        Return If(v IsNot Nothing, v.ToString(), Nothing)
    End Function

    ''' <summary>
    ''' Inserts the client using the values from ParametrosCliente. CodCliente is not in the column
    ''' list, and the new code is not read back into Cliente. Returns True when at least one row was
    ''' affected; any exception gives False, with the full exception text in Erro.
    ''' </summary>
    Public Function Incluir(Cliente As cliente) As Boolean

        Dim Retorno As Boolean = False

        Try

            Dim SQL As String = "Insert into " & TableName & " (NomeCliente,cgc,CPF,rua,IE,LimiteCredito,CreditoUtilizado,Numero,Complemento,Bairro,Cidade,uf,CEP,Email,TipoCliente,RetemImposto,Icms,ISSQN,Servico,ValorContrato,ObsServico,DataNasc,Contato,rg,fone1,fone2,fax,fone1C,ruaC,complementoC,bairroC,cidadeC,UFC,cepC,Tempo,Dia,NFMensal,Recibo,Boleto,Contrato,Avulso,fantasia,Pais,CodigoIBGEPais,CodCidade,TipoContribuinte,EmailFinanceiro,inscricaosuframa) Values(@Nome,@Cgc,@Cpf,@Rua,@Ie,@LimiteCredito,@CreditoUtilizado,@Numero,@Complemento,@Bairro,@Cidade,@Uf,@Cep,@Email,@TipoCliente,@RetemImposto,@Icms,@Issqn,@Servico,@ValorContrato,@ObsServico,@DataNasc,@Contato,@Rg,@Fone1,@Fone2,@Fax,@Fone1C,@RuaC,@ComplementoC,@BairroC,@CidadeC,@Ufc,@CepC,@Tempo,@Dia,@NFMensal,@Recibo,@Boleto,@Contrato,@Avulso,@Fantasia,@Pais,@CodigoIBGEPais,@CodCidade,@TipoContribuinte,@EmailFinanceiro,@InscricaoSuframa)"

            Dim Param = ParametrosCliente(Cliente)

            Retorno = _conn.Execute(SQL, Param, _trans) > 0

        Catch ex As Exception
            Erro = ex.ToString
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Updates the row whose CodCliente equals Cliente.Codigo. Dia, NFMensal, Recibo, Boleto,
    ''' Contrato and Avulso are bound by ParametrosCliente but are not in the SET list, so this
    ''' method leaves them unchanged. False means either an exception or that no row has that code.
    ''' </summary>
    Public Function Alterar(Cliente As cliente) As Boolean

        Dim Retorno As Boolean = False

        Try

            Dim SQL As String = "Update " & TableName & " set NomeCliente=@Nome, fantasia=@Fantasia, cgc=@Cgc, CPF=@Cpf, rua=@Rua, IE=@Ie, LimiteCredito=@LimiteCredito,CreditoUtilizado=@CreditoUtilizado, Numero=@Numero, Complemento=@Complemento, Bairro=@Bairro, Cidade=@Cidade, uf=@Uf,CEP=@Cep, Email=@Email, TipoCliente=@TipoCliente, RetemImposto=@RetemImposto, Icms=@Icms, ISSQN=@Issqn, Servico=@Servico,TipoContribuinte=@TipoContribuinte, ValorContrato=@ValorContrato, ObsServico=@ObsServico, DataNasc=@DataNasc,EmailFinanceiro=@EmailFinanceiro, Contato=@Contato, rg=@Rg, fone1=@Fone1, fone2=@Fone2, fax=@Fax, fone1C=@Fone1C,ruaC=@RuaC, complementoC=@ComplementoC, bairroC=@BairroC, cidadeC=@CidadeC, UFC=@Ufc, cepC=@CepC, Pais=@Pais,CodCidade=@CodCidade, CodigoIBGEPais=@CodigoIBGEPais, inscricaosuframa=@InscricaoSuframa, Tempo=@Tempo where CodCliente=@Codigo"

            Dim Param = ParametrosCliente(Cliente)
            ' Codigo is added after the shared parameters because only this WHERE clause uses it;
            ' the insert has no @Codigo.
            Param.Add("Codigo", Cliente.Codigo)

            Retorno = _conn.Execute(SQL, Param, _trans) > 0

        Catch ex As Exception
            Erro = ex.ToString
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes one client by code, passing the code through an anonymous object. Returns False both
    ''' when no row has that code and when the delete throws, in which case Erro holds the message.
    ''' </summary>
    Public Function Excluir(Codigo As Integer) As Boolean
        Dim Retorno As Boolean = False

        Try

            Dim SQL As String = "Delete from " & TableName & " where CodCliente=@Codigo"

            Retorno = _conn.Execute(SQL, New With {.Codigo = Codigo}, _trans) > 0

        Catch ex As Exception
            Erro = ex.Message
            Retorno = False
        End Try

        Return Retorno
    End Function

    Private Shared Function ParametrosCliente(Cliente As cliente) As DynamicParameters

        Dim Param As New DynamicParameters

        Param.Add("Nome", Cliente.Nome)
        Param.Add("Fantasia", Cliente.fantasia)
        Param.Add("Cgc", Cliente.CNPJ)
        Param.Add("Cpf", Cliente.CPF)
        Param.Add("Rua", Cliente.Endereco)
        Param.Add("Ie", Cliente.InscricaoEstadual)
        Param.Add("LimiteCredito", Cliente.LimiteCredito)
        Param.Add("CreditoUtilizado", Cliente.LimiteUtilizado)
        Param.Add("Numero", Cliente.Numero)
        Param.Add("Complemento", Cliente.Complemento)
        Param.Add("Bairro", Cliente.Bairro)
        Param.Add("Cidade", Cliente.Cidade)
        Param.Add("Uf", Cliente.Estado)
        Param.Add("Cep", Cliente.CEP)
        Param.Add("Email", Cliente.Email)
        Param.Add("TipoCliente", Cliente.TipoCliente)
        Param.Add("RetemImposto", Cliente.RetemICMS)
        Param.Add("Icms", Cliente.INSS)
        Param.Add("Issqn", Cliente.ISSQN)
        Param.Add("Servico", Cliente.Servico)
        Param.Add("ValorContrato", Cliente.ValorServico)
        Param.Add("ObsServico", Cliente.ObsServico)
        ' DataNascimento is text, and only a value IsDate accepts is sent as a date. Anything
        ' else, including an empty string, is sent as a null parameter, so the column is stored as
        ' NULL.
        If IsDate(Cliente.DataNascimento) Then
            Param.Add("DataNasc", CDate(Cliente.DataNascimento))
        Else
            Param.Add("DataNasc", Nothing)
        End If
        Param.Add("Contato", Cliente.Contato)
        Param.Add("Rg", Cliente.rg)
        Param.Add("Fone1", Cliente.fone1)
        Param.Add("Fone2", Cliente.fone2)
        Param.Add("Fax", Cliente.fax)
        Param.Add("Fone1C", Cliente.foneC)
        Param.Add("RuaC", Cliente.enderecoC)
        Param.Add("ComplementoC", Cliente.complementoC)
        Param.Add("BairroC", Cliente.bairroC)
        Param.Add("CidadeC", Cliente.cidadeC)
        Param.Add("Ufc", Cliente.estadoC)
        Param.Add("CepC", Cliente.cepC)
        Param.Add("Tempo", Cliente.Tempo)
        Param.Add("Dia", Cliente.Dia)
        Param.Add("NFMensal", Cliente.NFMensal)
        Param.Add("Recibo", Cliente.Recibo)
        Param.Add("Boleto", Cliente.Boleto)
        Param.Add("Contrato", Cliente.Contrato)
        Param.Add("Avulso", Cliente.Avulso)
        Param.Add("Pais", Cliente.Pais)
        Param.Add("CodigoIBGEPais", Cliente.CodigoIBGEPais)
        Param.Add("CodCidade", Cliente.CodCidade)
        Param.Add("TipoContribuinte", Cliente.TipoContribuinte)
        Param.Add("EmailFinanceiro", Cliente.EmailFinanceiro)
        Param.Add("InscricaoSuframa", Cliente.inscricaosuframa)

        Return Param
    End Function

End Class
