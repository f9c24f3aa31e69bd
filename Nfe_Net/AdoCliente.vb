' Reads, inserts, updates and deletes rows of tblCliente by building SQL text, and turns rows it
' reads into cliente objects. Lista and PesquisarClientes build a WHERE clause from optional
' filters, call ClUtil.IniciaBase, open a reader with ClAcesso.ObtemDataRead and hand it to
' CriaLista, which maps each row. Incluir, Alterar and Excluir each build one statement and report
' success when ClAcesso.ExecutaSql returns more than zero. StrSql and StrWhere are not declared in
' this class, so each method resets them before use. Exceptions are caught inside every method and
' their text is kept in _Erro, which only the constructor and the Erro setter clear.
Imports System.Data.SqlClient
Imports ControleLog
Imports System.Data
Imports AcessoDados

Public Class AdoCliente
    ''' <summary>
    ''' Reader used by Lista; PesquisarClientes declares its own local Dr that hides this field.
    ''' </summary>
    Private Dr As IDataReader
    ''' <summary>
    ''' Last error text: ex.Message from the reading methods and Excluir, the longer ex.ToString
    ''' from Incluir and Alterar.
    ''' </summary>
    Private _Erro As String
    Sub New()
        _Erro = ""
    End Sub
    Property Erro As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' Each argument left at its default adds no condition, and the rest are joined with "and". For
    ''' example Codigo=5 and Nome="Ana" give "Select * FROM tblCliente Where CodCliente=5 and
    ''' NomeCliente like '%Ana%' order by NomeCliente". With no filters every row comes back sorted
    ''' by name. On failure the empty list created here is returned, never Nothing.
    ''' </summary>
    Public Function Lista(Optional Codigo As Integer = 0, Optional Nome As String = "", Optional Bairro As String = "",
                          Optional Cidade As String = "", Optional Fisico As Boolean = False, Optional Juridico As Boolean = False,
                          Optional Cnpj As String = "", Optional CPF As String = "") As List(Of cliente)
        Dim Clientes As New List(Of cliente)
        Try
            ' StrWhere lives outside this class and would otherwise still hold text from an
            ' earlier call.
            StrWhere = ""
            StrSql = "Select * FROM tblCliente"
            If Codigo > 0 Then
                ' Every filter repeats this step: the first condition opens with " Where " and
                ' each later one is prefixed with " and ".
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                ' Zero or a negative Codigo means no code filter.
                StrWhere = StrWhere & "CodCliente=" & Codigo
            End If
            If Nome.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                ' Doubling quotes keeps a name such as O'Neil inside one literal ('%O''Neil%'),
                ' and the % on both sides matches the text anywhere in the name.
                StrWhere = StrWhere & "NomeCliente like '%" & Nome.Replace("'", "''") & "%'"
            End If

            If Bairro.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                StrWhere = StrWhere & "Bairro like '%" & Bairro.Replace("'", "''") & "%'"
            End If
            If Cidade.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                StrWhere = StrWhere & "Cidade like '%" & Cidade.Replace("'", "''") & "%'"
            End If
            If CPF.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                ' Dots, slashes and hyphens are stripped from both the column and the argument, so
                ' "123.456.789-00" matches a stored "12345678900" and the other way round.
                StrWhere = StrWhere & "replace(replace(replace(cpf,'.',''),'/',''),'-','')='" & CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
            End If
            If Cnpj.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                ' Same normalisation as the CPF filter, applied to the cgc column.
                StrWhere = StrWhere & "replace(replace(replace(cgc,'.',''),'/',''),'-','')='" & Cnpj.Replace(".", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
            End If
            ' Both flags give an OR of the two types. A single flag gives that type only. Neither
            ' flag leaves the type unfiltered.
            If Fisico And Juridico Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere = StrWhere & " and "
                End If
                StrWhere = StrWhere & "(TipoCliente='Físico' Or TipoCliente='Jurídico')"
            Else
                If Fisico Then
                    If StrWhere.Length = 0 Then
                        StrWhere = " Where "
                    Else
                        StrWhere = StrWhere & " and "
                    End If
                    StrWhere = StrWhere & "TipoCliente='Físico'"
                End If
                If Juridico Then
                    If StrWhere.Length = 0 Then
                        StrWhere = " Where "
                    Else
                        StrWhere = StrWhere & " and "
                    End If
                    StrWhere = StrWhere & "TipoCliente='Jurídico'"
                End If
            End If
            ' The ORDER BY goes after the WHERE text, which may be empty.
            StrSql = StrSql & StrWhere & " order by NomeCliente"

            ' The base is prepared before every data access in this class.
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            Clientes = CriaLista(Dr)
            ' The reader is closed here and again in Finally. The second close has its own Try, so
            ' its failure is ignored.
            Dr.Close()
        Catch ex As Exception
            ' Clientes keeps the value it had before the failure, normally the empty list.
            _Erro = ex.Message
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Clientes
    End Function

    ''' <summary>
    ''' Unlike Lista, Codigo arrives as text, conditions are joined without "Where" until the end,
    ''' no ORDER BY is added, and Nothing is returned on failure. For example Codigo="12" and
    ''' Cidade="Rio" give "Select * from tblCliente where CodCliente=12 and Cidade LIKE '%Rio%'".
    ''' </summary>
    Public Function PesquisarClientes(Optional Nome As String = "", Optional Fantasia As String = "", Optional Endereco As String = "",
                                      Optional Bairro As String = "", Optional Cidade As String = "", Optional Codigo As String = "",
                                      Optional Contrato As Boolean = False, Optional Avulso As Boolean = False) As List(Of cliente)
        Dim Dr As IDataReader
        Dim Clientes As New List(Of cliente)
        Try
            StrWhere = ""
            StrSql = "Select * from tblCliente"
            Dim CodigoNumerico As Long
            ' Text that is not a whole number, such as "" or "abc", adds no code condition instead
            ' of raising.
            If Long.TryParse(Codigo, CodigoNumerico) Then
                StrWhere = " CodCliente=" & CodigoNumerico
            End If
            If Nome.Length > 0 Then
                ' Here conditions only get the " and" prefix. The " where" keyword is added once,
                ' at the end.
                If (StrWhere.Length > 0) Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " NomeCliente like'%" & Nome.Replace("'", "''") & "%'"
            End If
            If Fantasia.Length > 0 Then
                If (StrWhere.Length > 0) Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " fantasia LIKE '%" & Fantasia.Replace("'", "''") & "%'"
            End If

            If Endereco.Length > 0 Then
                If (StrWhere.Length > 0) Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " Rua LIKE '%" & Endereco.Replace("'", "''") & "%'"
            End If
            If Bairro.Length > 0 Then
                If (StrWhere.Length > 0) Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " Bairro LIKE '%" & Bairro.Replace("'", "''") & "%'"
            End If
            If Cidade.Length > 0 Then
                If (StrWhere.Length > 0) Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " Cidade LIKE '%" & Cidade.Replace("'", "''") & "%'"
            End If
            ' The Booleans are concatenated as text, and VB turns True into "True". Both flags
            ' give " ((Contrato=True) or (Avulso=True))", one flag gives that single test, and
            ' neither adds nothing.
            If Avulso And Contrato Then
                If StrWhere.Length > 0 Then
                    StrWhere = StrWhere & " and"
                End If
                StrWhere = StrWhere & " ((Contrato=" & Contrato & ") or (Avulso=" & Avulso & "))"
            Else
                If Avulso Then
                    If StrWhere.Length > 0 Then
                        StrWhere = StrWhere & " and"
                    End If
                    StrWhere = StrWhere & " Avulso=" & Avulso
                End If
                If Contrato Then
                    If StrWhere.Length > 0 Then
                        StrWhere = StrWhere & " and"
                    End If
                    StrWhere = StrWhere & " Contrato=" & Contrato
                End If
            End If

            ' Without any condition the query returns every row in the order the database
            ' supplies.
            If StrWhere.Length > 0 Then
                StrSql = StrSql & " where" & StrWhere
            End If
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            Clientes = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            ' Callers must check for Nothing here, whereas Lista returns an empty list on error.
            Clientes = Nothing
            _Erro = ex.Message
        Finally
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Clientes
    End Function
    ''' <summary>
    ''' Reads rows until Read returns False and builds one cliente per row. The reader stays open
    ''' for the caller to close. Any column that is absent or fails to convert stops the loop,
    ''' stores the message, and returns the clients mapped so far.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of cliente)
        Dim Lista As New List(Of cliente)
        Try
            While Dr.Read
                Dim C As New cliente
                ' A null CodCliente becomes "" through ToString, and CLng of "" raises, ending the
                ' loop.
                C.Codigo = CLng(Dr("CodCliente").ToString)
                C.Nome = Dr("NomeCliente").ToString
                ' This value is replaced further down by the cpf or CGC column, depending on the
                ' client type.
                C.CPF = Dr("CPF").ToString
                C.Bairro = Dr("Bairro").ToString
                C.CEP = Dr("CEP").ToString
                C.Estado = Dr("UF").ToString
                C.Numero = Dr("Numero").ToString
                C.Complemento = Dr("Complemento").ToString
                C.Endereco = Dr("Rua").ToString
                C.TipoCliente = Dr("TipoCliente").ToString
                ' When TipoPessoa does not yield "Físico", C.CPF carries the CGC column, so the
                ' property may hold a company number.
                If cliente.TipoPessoa(C.TipoCliente) = "Físico" Then
                    C.CPF = Dr("cpf").ToString
                Else
                    C.CPF = Dr("CGC").ToString
                End If
                C.InscricaoEstadual = Dr("IE").ToString
                C.Cidade = Dr("Cidade").ToString
                ' Both credit values are read as text so that null (which gives "") and
                ' non-numeric content can fall back to 0 before converting.
                Dim Limite As String = Dr("LimiteCredito").ToString
                Dim Usado As String = Dr("CreditoUtilizado").ToString
                If Limite.Length = 0 Then
                    C.LimiteCredito = 0
                Else
                    If IsNumeric(Limite) Then
                        ' The limit is converted to Single without rounding, unlike the used
                        ' amount below.
                        C.LimiteCredito = CSng(Limite)
                    Else
                        C.LimiteCredito = 0
                    End If
                End If
                If Usado.Length = 0 Then
                    C.LimiteUtilizado = 0
                Else
                    If IsNumeric(Usado) Then
                        ' The used credit is kept to two decimals, e.g. "10.456" becomes 10.46.
                        C.LimiteUtilizado = Math.Round(CDbl(Usado), 2)
                    Else
                        C.LimiteUtilizado = 0
                    End If
                End If
                ' IIf evaluates both arguments before choosing, so the column is read either way.
                ' The chosen Object is then converted to the property's type on assignment.
                C.Telefone = IIf(Not IsDBNull(Dr("Fone1")), Dr("Fone1").ToString, vbNullString)
                C.Email = IIf(Not IsDBNull(Dr("email")), Dr("email").ToString, vbNullString)
                C.RetemICMS = IIf(Not IsDBNull(Dr("RetemImposto")), Dr("RetemImposto"), False)
                ' C.INSS is loaded from the ICMS column, the same pairing Incluir and Alterar use
                ' when they write Icms from INSS.
                C.INSS = IIf(Not IsDBNull(Dr("ICMS")), Dr("ICMS"), 0)
                C.ISSQN = IIf(Not IsDBNull(Dr("ISSQN")), Dr("ISSQN"), 0)
                C.ValorServico = IIf(Not IsDBNull(Dr("ValorContrato")), Dr("ValorContrato"), 0)
                C.Servico = IIf(Not IsDBNull(Dr("Servico")), Dr("Servico").ToString, vbNullString)
                C.ObsServico = Dr("ObsServico").ToString
                C.DataNascimento = IIf(Not IsDBNull(Dr("DataNasc")), Dr("DataNasc").ToString, vbNullString)
                C.Contato = IIf(Not IsDBNull(Dr("Contato")), Dr("Contato").ToString, vbNullString)
                C.rg = IIf(Not IsDBNull(Dr("Rg")), Dr("Rg"), Nothing)
                C.fone1 = IIf(Not IsDBNull(Dr("fone1")), Dr("fone1"), Nothing)
                C.fone2 = IIf(Not IsDBNull(Dr("fone2")), Dr("fone2"), Nothing)
                C.fax = IIf(Not IsDBNull(Dr("fax")), Dr("fax"), Nothing)
                C.foneC = IIf(Not IsDBNull(Dr("Fone1C")), Dr("Fone1C"), Nothing)
                ' enderecoC and ruaC are both filled from the ruaC column.
                C.enderecoC = IIf(Not IsDBNull(Dr("ruaC")), Dr("ruaC"), Nothing)
                C.ruaC = IIf(Not IsDBNull(Dr("ruaC")), Dr("ruaC"), Nothing)
                C.complementoC = IIf(Not IsDBNull(Dr("complementoC")), Dr("complementoC"), Nothing)
                C.bairroC = IIf(Not IsDBNull(Dr("bairroC")), Dr("bairroC"), Nothing)
                C.cidadeC = IIf(Not IsDBNull(Dr("cidadeC")), Dr("cidadeC"), Nothing)
                C.estadoC = IIf(Not IsDBNull(Dr("UFC")), Dr("UFC"), Nothing)
                C.cepC = IIf(Not IsDBNull(Dr("cepC")), Dr("cepC"), Nothing)
                C.fantasia = IIf(Not IsDBNull(Dr("fantasia")), Dr("fantasia"), Nothing)
                ' No null check here: a null Ativo makes CBool raise, ending the loop through the
                ' Catch.
                C.Ativo = CBool(Dr("Ativo"))
                C.Dia = IIf(Not IsDBNull(Dr("Dia")), Dr("Dia"), 0)
                C.Tempo = IIf(Not IsDBNull(Dr("Tempo")), Dr("Tempo"), Nothing)
                ' From here on ToString turns nulls into "", so these properties are never
                ' Nothing.
                C.Pais = Dr("Pais").ToString
                C.CodigoIBGEPais = Dr("CodigoIBGEPais").ToString
                C.CodCidade = Dr("CodCidade").ToString
                C.TipoContribuinte = Dr("TipoContribuinte").ToString
                C.EmailFinanceiro = Dr("EmailFinanceiro").ToString
                C.inscricaosuframa = Dr("inscricaosuframa").ToString
                Lista.Add(C)
            End While
        Catch ex As Exception
            _Erro = ex.Message
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Função responsável por salvar um novo cliente
    ''' </summary>
    ''' <param name="Cliente">Cliente que será incluído</param>
    Public Function Incluir(ByVal Cliente As cliente) As Boolean
        ' Returns True only when ExecutaSql reports a positive result. Errors leave it False and
        ' put the full exception text in _Erro.
        Dim _rt As Boolean = False
        Try
            ' Values are appended in the same order as this column list. A new column needs its
            ' value added at the matching position, or every following value shifts by one.
            StrSql = "Insert into tblCliente (NomeCliente,cgc,CPF,rua,IE,LimiteCredito,CreditoUtilizado,Numero,Complemento,Bairro,Cidade,uf,
                      CEP,Email,TipoCliente,RetemImposto,Icms,ISSQN,Servico,ValorContrato,ObsServico,DataNasc,Contato,rg,fone1,fone2,fax,fone1C,ruaC,
                      complementoC,bairroC,cidadeC,UFC,cepC,Tempo,Dia,NFMensal,Recibo,Boleto,Contrato,Avulso,fantasia,Pais,CodigoIBGEPais,CodCidade,
                      TipoContribuinte,EmailFinanceiro,inscricaosuframa)Values("
            ' Identificação
            StrSql = StrSql & "'" & Cliente.Nome.Replace("'", "''") & "',"
            ' The .Replace method raises on a property that is Nothing, and the Catch then turns
            ' that into a False result. Fields written through the Replace function do not call a
            ' method on the property itself.
            StrSql = StrSql & "'" & Replace(Cliente.CNPJ, "'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Cliente.CPF, "'", "''") & "',"
            ' Endereço
            StrSql = StrSql & "'" & Cliente.Endereco.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Cliente.InscricaoEstadual, "'", "''") & "',"
            ' ToString follows the current culture, so a decimal comma is turned into a dot for
            ' SQL, e.g. "1234,5" becomes "1234.5". LimiteCredito is quoted, but CreditoUtilizado
            ' is written bare.
            StrSql = StrSql & "'" & Cliente.LimiteCredito.ToString.Replace(",", ".") & "',"
            StrSql = StrSql & Cliente.LimiteUtilizado.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & Cliente.Numero.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Complemento.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Bairro.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Cidade.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Estado.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.CEP.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Email.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Cliente.TipoCliente, "'", "''") & "',"
            ' Imposto
            StrSql = StrSql & CStr(Cliente.RetemICMS) & ","
            StrSql = StrSql & Cliente.INSS.ToString.Replace(",", ".") & ","
            StrSql = StrSql & Cliente.ISSQN.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & Cliente.Servico.Replace("'", "''") & "',"
            StrSql = StrSql & Cliente.ValorServico.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "'" & Cliente.ObsServico.Replace("'", "''") & "',"
            'Pessoal 
            If IsDate(Cliente.DataNascimento) Then
                ' A valid date is written between # as month/day/year, e.g. 5 March 1990 becomes
                ' #03/05/1990#. The escaped slashes stay literal whatever the culture's date
                ' separator is. Empty or invalid text stores Null.
                StrSql = StrSql & "#" & Format(CDate(Cliente.DataNascimento), "MM\/dd\/yyyy") & "#,"
            Else
                StrSql = StrSql & "Null,"
            End If
            StrSql = StrSql & "'" & Cliente.Contato.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.rg.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.fone1.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.fone2.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.fax.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.foneC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.enderecoC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.complementoC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.bairroC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.cidadeC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.estadoC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.cepC.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Cliente.Tempo, "'", "''") & "',"
            ' Dia and the flags that follow are written unquoted, as numbers and True/False.
            StrSql = StrSql & CStr(Cliente.Dia) & ","
            StrSql = StrSql & CStr(Cliente.NFMensal) & ","
            StrSql = StrSql & CStr(Cliente.Recibo) & ","
            StrSql = StrSql & CStr(Cliente.Boleto) & ","
            StrSql = StrSql & CStr(Cliente.Contrato) & ","
            StrSql = StrSql & CStr(Cliente.Avulso) & ","
            StrSql = StrSql & "'" & Cliente.fantasia.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.Pais.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.CodigoIBGEPais.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.CodCidade.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Cliente.TipoContribuinte, "'", "''") & "',"
            StrSql = StrSql & "'" & Cliente.EmailFinanceiro.Replace("'", "''") & "',"
            ' The last value closes the VALUES list with ")" instead of a comma.
            StrSql = StrSql & "'" & Cliente.inscricaosuframa.Replace("'", "''") & "')"
            ClUtil.IniciaBase()
            ' The base is prepared just before execution, after the whole statement text is built.
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                _rt = True
            End If
        Catch ex As Exception
            _Erro = ex.ToString
        End Try

        Return _rt
    End Function
    ''' <summary>
    ''' Updates the row whose CodCliente equals Cliente.Codigo, with the same quoting, number and
    ''' date rules as Incluir. Dia, NFMensal, Recibo, Boleto, Contrato and Avulso are not in the SET
    ''' list, so their stored values stay as they are.
    ''' </summary>
    Public Function Alterar(ByVal Cliente As cliente) As Boolean
        Dim _rt As Boolean = False
        Try
            StrSql = "Update tblCliente set "
            StrSql = StrSql & "NomeCliente='" & Cliente.Nome.Replace("'", "''") & "',"
            StrSql = StrSql & "fantasia='" & Replace(Cliente.fantasia, "'", "''") & "',"
            StrSql = StrSql & "cgc='" & Replace(Cliente.CNPJ, "'", "''") & "',"
            StrSql = StrSql & "CPF='" & Replace(Cliente.CPF, "'", "''") & "',"
            StrSql = StrSql & "rua='" & Cliente.Endereco.Replace("'", "''") & "',"
            StrSql = StrSql & "IE='" & Replace(Cliente.InscricaoEstadual, "'", "''") & "',"
            ' The decimal comma is turned into a dot as in Incluir, and this value is again quoted
            ' while CreditoUtilizado is not.
            StrSql = StrSql & "LimiteCredito='" & Cliente.LimiteCredito.ToString.Replace(",", ".") & "',"
            StrSql = StrSql & "CreditoUtilizado=" & Cliente.LimiteUtilizado.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Numero='" & Cliente.Numero.Replace("'", "''") & "',"
            StrSql = StrSql & "Complemento='" & Cliente.Complemento.Replace("'", "''") & "',"
            StrSql = StrSql & "Bairro='" & Cliente.Bairro.Replace("'", "''") & "',"
            StrSql = StrSql & "Cidade='" & Cliente.Cidade.Replace("'", "''") & "',"
            StrSql = StrSql & "uf='" & Cliente.Estado.Replace("'", "''") & "',"
            StrSql = StrSql & "CEP='" & Cliente.CEP.Replace("'", "''") & "',"
            StrSql = StrSql & "Email='" & Replace(Cliente.Email, "'", "''") & "',"
            StrSql = StrSql & "TipoCliente='" & Replace(Cliente.TipoCliente, "'", "''") & "',"
            StrSql = StrSql & "RetemImposto=" & CStr(Cliente.RetemICMS) & ","
            ' The Icms column receives INSS, which matches how CriaLista reads it back.
            StrSql = StrSql & "Icms=" & Cliente.INSS.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "ISSQN=" & Cliente.ISSQN.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "Servico='" & Replace(Cliente.Servico, "'", "''") & "',"
            StrSql = StrSql & "TipoContribuinte='" & Replace(Cliente.TipoContribuinte, "'", "''") & "',"
            StrSql = StrSql & "ValorContrato=" & Cliente.ValorServico.ToString.Replace(",", ".") & ","
            StrSql = StrSql & "ObsServico='" & Cliente.ObsServico.Replace("'", "''") & "',"
            If IsDate(Cliente.DataNascimento) Then
                ' Same month/day/year # form as in Incluir, or Null when DataNascimento is not a
                ' date.
                StrSql = StrSql & "DataNasc=#" & Format(CDate(Cliente.DataNascimento), "MM\/dd\/yyyy") & "#,"
            Else
                StrSql = StrSql & "DataNasc=Null,"
            End If
            StrSql = StrSql & "EmailFinanceiro='" & Cliente.EmailFinanceiro.Replace("'", "''") & "',"
            StrSql = StrSql & "Contato='" & Replace(Cliente.Contato, "'", "''") & "',"
            StrSql = StrSql & "rg='" & Replace(Cliente.rg, "'", "''") & "',"
            StrSql = StrSql & "fone1='" & Replace(Cliente.fone1, "'", "''") & "',"
            StrSql = StrSql & "fone2='" & Replace(Cliente.fone2, "'", "''") & "',"
            StrSql = StrSql & "fax='" & Replace(Cliente.fax, "'", "''") & "',"
            StrSql = StrSql & "fone1C='" & Replace(Cliente.foneC, "'", "''") & "',"
            StrSql = StrSql & "ruaC='" & Replace(Cliente.enderecoC, "'", "''") & "',"
            StrSql = StrSql & "complementoC='" & Replace(Cliente.complementoC, "'", "''") & "',"
            StrSql = StrSql & "bairroC='" & Replace(Cliente.bairroC, "'", "''") & "',"
            StrSql = StrSql & "cidadeC='" & Replace(Cliente.cidadeC, "'", "''") & "',"
            StrSql = StrSql & "UFC='" & Replace(Cliente.estadoC, "'", "''") & "',"
            StrSql = StrSql & "cepC='" & Replace(Cliente.cepC, "'", "''") & "',"
            StrSql = StrSql & "Pais='" & Cliente.Pais.Replace("'", "''") & "',"
            StrSql = StrSql & "CodCidade='" & Cliente.CodCidade.Replace("'", "''") & "',"
            StrSql = StrSql & "CodigoIBGEPais='" & Cliente.CodigoIBGEPais.Replace("'", "''") & "',"
            StrSql = StrSql & "inscricaosuframa='" & Cliente.inscricaosuframa.Replace("'", "''") & "',"
            ' The last assignment has no trailing comma because the WHERE clause follows directly.
            StrSql = StrSql & "Tempo='" & Replace(Cliente.Tempo, "'", "''") & "'"
            StrSql = StrSql & " where CodCliente=" & Cliente.Codigo
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                _rt = True
            End If
        Catch ex As Exception
            _Erro = ex.ToString
        End Try
        Return _rt
    End Function
    ''' <summary>
    ''' Função Responsavel por Excluir 1 cliente da Tabela Tblclientes
    ''' </summary>
    ''' <param name="Codigo">Codigo do Cliente que será Excluido</param>
    Public Function Excluir(Codigo As Integer) As Boolean
        ' Deletes by code alone. Codigo is an Integer, so it is concatenated without quotes, and a
        ' positive ExecutaSql result gives True.
        Dim _rt As Boolean = False
        Try
            StrSql = "Delete from tblCliente where CodCliente=" & Codigo
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                _rt = True
            End If
        Catch ex As Exception
            ' The message goes through the Erro property setter. Only ex.Message is kept here, not
            ' the full ex.ToString used by Incluir and Alterar.
            Erro = ex.Message
            _rt = False
        End Try
        Return _rt
    End Function
End Class
