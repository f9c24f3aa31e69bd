' Implements the client interface against an Access database: searching clients by code, CNPJ,
' CPF, name prefix or all of them, listing cities, adding to a client's used credit, and
' reconciling the city table alid005 with the Municipios table. Each public operation opens its
' own connection through InciciaAcessoBase and builds its SQL text by concatenation. It runs that
' SQL, closes the named instance with AcessoDadosST.FechaInstancia, and in Finally disposes and
' clears the shared Variaveis.ClAcessoAccess. Client searches pass their DataSet through
' CriaLista, which maps Alid001 rows to Cliente objects and then calls Busca_Cidade to turn stored
' city codes into names. Errors go to TratamentoErro, and the list-returning searches give Nothing
' on failure rather than an empty list.
Imports AcessoDados
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports System.Windows.Forms
Partial Public Class ClienteSelvinix
    Implements Icliente
#Region "Criando objeto AcessoDados"
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Name under which InciciaAcessoBase creates the connection instance and under which
    ''' AcessoDadosST.FechaInstancia later closes it; both calls must use the same name.
    ''' </summary>
    Const NomeInstancia = "Access"
    ''' <summary>
    ''' Builds and opens a fresh connection on each call, using the Access database location from
    ''' Variaveis, and records the database type in Utilitarios.tipoBanco for shared use. If
    ''' anything throws, the error is reported and the function ends without a Return, so it yields
    ''' Nothing; the caller's next call on that result then throws into the caller's own Catch.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Try
            Dim StrConexao As String = Variaveis.RecuperaLocalBaseAccess()

            Dim acessodados = AcessoDadosST.CriaInstancia(NomeInstancia, AcessoDadosST.TipodoBanco.Access, "",
            StrConexao, "", "", "")

            Utilitarios.tipoBanco = acessodados.TipoBanco
            acessodados.AbreConexao(False, True)

            Return acessodados
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Catch excp As Exception
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.InciciaAcessoBase" + vbCr
            If PartesErro.Length > 1 Then cls.LinhaErro = CInt(Val(PartesErro(1)))
            cls.ProcessaErro()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' In-memory copy of one alid005 row used for matching; Nome holds the name with upper-case
    ''' accented vowels replaced by plain ones.
    ''' </summary>
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure
    ''' <summary>
    ''' Reconciles alid005 with Municipios in two passes. First it loads every alid005 row into
    ''' lsCidade. Then, for each municipality, it either updates the matched city's state and IBGE
    ''' codes or inserts a new city with the next free code. Each statement runs as soon as it is
    ''' built, so an error midway leaves the earlier updates and inserts in place.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix

        Try
            Dim lsCidade As New List(Of DadosCidade)
            ' The highest code read or inserted so far; a new city takes the next one.
            Dim MaiorCodigo As Long = 0
            Dim str As String = ""
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Fills Variaveis.Estados, which the state lookup below reads to get the state's IBGE
            ' code.
            Variaveis.CarregaEstados()
            Using acessodados = InciciaAcessoBase()
                ' Ordering by cod only sets the load order; the highest code comes from Math.Max,
                ' not from the last row.
                str = "Select * from alid005 order by cod"
                Using DsCidade As DataSet = acessodados.ObtemDataset(str, "")


                    'Primeiro Carrego todas as cdiades
                    For x = 0 To DsCidade.Tables(0).Rows.Count - 1
                        Dim dt As New DadosCidade

                        dt.Cod = DsCidade.Tables(0).Rows(x)("Cod")
                        ' Only upper-case accented vowels are replaced here; lower-case ones stay,
                        ' and Util.SemAcentos is applied again on both sides when comparing.
                        dt.Nome = DsCidade.Tables(0).Rows(x)("nome").ToString.Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                        dt.Nome = dt.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                        dt.Nome = dt.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                        dt.Nome = dt.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                        dt.Nome = dt.Nome.ToString.Replace("Ú", "U").Replace("Û", "U")
                        dt.Estado = DsCidade.Tables(0).Rows(x)("estado").ToString()
                        ' CLng needs a numeric cod; a non-numeric one throws here, before any
                        ' update or insert has been issued.
                        MaiorCodigo = Math.Max(MaiorCodigo, CLng(dt.Cod))
                        lsCidade.Add(dt)

                    Next
                End Using
                ' Municipios supplies the name, the state in "Unidade Federativa" and the
                ' municipality code that is written to CodigoIBGEMunicipio.
                str = "select * from Municipios order by Municipio"
                Using DrMunicipios As DataSet = acessodados.ObtemDataset(str, "")

                    For I = 0 To DrMunicipios.Tables(0).Rows.Count - 1
                        Dim MunicipioIgual = False
                        Dim Nome = DrMunicipios.Tables(0).Rows(I)("Municipio").ToString()
                        ' Codigo stays empty unless a matching city is found in lsCidade.
                        Dim Codigo = ""
                        ' Matching compares the name and the state (or an entry with no state yet)
                        ' and stops at the first hit.
                        For y = 0 To lsCidade.Count - 1
                            ' Upper-case accented vowels are ignored on both sides.
                            If Util.SemAcentos(Nome).Equals(Util.SemAcentos(lsCidade.Item(y).Nome)) AndAlso (lsCidade.Item(y).Estado & "" = "" OrElse lsCidade.Item(y).Estado.ToUpper = DrMunicipios.Tables(0).Rows(I)("Unidade Federativa").ToString.ToUpper) Then
                                Codigo = lsCidade.Item(y).Cod.ToString()
                                MunicipioIgual = True
                                Exit For
                            End If
                        Next
                        Dim nomeEstado = ""
                        Dim codIbgeEstado = ""
                        ' The state column must equal the upper-cased state name exactly; when no
                        ' state matches, nomeEstado and codIbgeEstado stay empty and the empty
                        ' code is written.
                        For x = 0 To Variaveis.Estados.Count - 1
                            If DrMunicipios.Tables(0).Rows(I)("Unidade Federativa").Equals(Variaveis.Estados(x).Nome.ToUpper) Then
                                nomeEstado = DrMunicipios.Tables(0).Rows(I)("Unidade Federativa")
                                codIbgeEstado = Variaveis.Estados.Item(x).Codigo
                                Exit For

                            End If
                        Next
                        If MunicipioIgual Then
                            ' A matched city keeps its cod and name; only its state and the two
                            ' IBGE codes are overwritten.
                            str = "Update alid005 set ESTADO='" + DrMunicipios.Tables(0).Rows(I)("Unidade Federativa").ToString() + "',CodigoIBGEMunicipio='" +
                        DrMunicipios.Tables(0).Rows(I)("Codigo do Municipio").ToString() + "',CodigoIBGEEstado='" + codIbgeEstado + "' Where cod='" + Codigo + "'"
                        Else
                            ' The new code is the highest code so far plus one, padded to four
                            ' digits: "0041" gives 42 and then "0042".
                            MaiorCodigo += 1
                            Dim NovoCodigo = Right("0000" & MaiorCodigo, 4)
                            ' Quotes in the municipality name are doubled so the SQL literal stays
                            ' valid; the state and the codes are inserted as read.
                            str = "Insert into alid005 (Estado,CodigoIBGEMunicipio,CodigoIBGEEstado,cod,Nome) values('" + DrMunicipios.Tables(0).Rows(I)("Unidade Federativa").ToString() +
                            "','" + DrMunicipios.Tables(0).Rows(I)("Codigo do Municipio").ToString() + "','" +
                            codIbgeEstado + "','" + NovoCodigo + "','" + DrMunicipios.Tables(0).Rows(I)("Municipio").ToString().Replace("'", "''") + "')"

                            Dim dt As New DadosCidade
                            dt.Cod = NovoCodigo
                            dt.Nome = DrMunicipios.Tables(0).Rows(I)("Municipio").ToString().Replace("Ã", "A").Replace("Á", "A").Replace("Â", "A")
                            dt.Nome = dt.Nome.ToString.Replace("É", "E").Replace("Ê", "E")
                            dt.Nome = dt.Nome.ToString.Replace("Í", "I").Replace("Î", "I")
                            dt.Nome = dt.Nome.ToString.Replace("Õ", "O").Replace("Ó", "O").Replace("Ô", "O")
                            dt.Nome = dt.Nome.ToString.Replace("Ú", "U").Replace("Û", "U").Replace("'", "''")
                            ' New cities are appended to lsCidade, so a later municipality with
                            ' the same name and state updates this row instead of inserting
                            ' another; nomeEstado may be empty, and an empty state matches any
                            ' state in the comparison above.
                            dt.Estado = nomeEstado
                            lsCidade.Add(dt)
                        End If
                        ' Runs the update or insert chosen for this municipality immediately.
                        acessodados.ExecutaSql(str, False, 0, False)

                    Next
                End Using
                ' Closes the named instance while the connection object is still inside its Using
                ' block.
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Operação Terminada.", vbInformation + vbOKOnly, "Aviso")
        Catch excp As Exception

            ' Restores the cursor, because the normal path that resets it was skipped.
            Windows.Forms.Cursor.Current = Cursors.Default

            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.AlteraCreditoCliente" + vbCr
            If PartesErro.Length > 1 Then cls.LinhaErro = CInt(Val(PartesErro(1)))
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Acertando as Cidades:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            ' Runs on every exit path, success or error: disposes the shared
            ' Variaveis.ClAcessoAccess and sets it to Nothing, so a later check for Nothing sees
            ' it as gone.
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds ValorCredito to the client's CreditoUtilizado in a single UPDATE, so the database
    ''' computes the sum instead of the value being read and written back. Errors are reported and
    ''' also shown to the user in a message box.
    ''' </summary>
    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Try
            Using AcessoDados = InciciaAcessoBase()

                ' The amount becomes an SQL number by dropping dots and turning the comma into a
                ' point, as for a culture that writes twelve and a half as 12,5: "12,5" becomes
                ' "12.5". Codigo is zero-padded to five characters: 42 gives "00042", and a longer
                ' code keeps only its last five digits.
                Dim Str As String = "update Alid001 set CreditoUtilizado=CreditoUtilizado+" + ValorCredito.ToString().Replace(".", "").Replace(",", ".") + " where codigo='" + Right("00000" & Codigo, 5) + "'"

                AcessoDados.ExecutaSql(Str, False, 0, False)

                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception

            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.AlteraCreditoCliente" + vbCr
            If PartesErro.Length > 1 Then cls.LinhaErro = CInt(Val(PartesErro(1)))
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the Nome of the alid005 row whose cod equals Codigo exactly. It returns an empty
    ''' string when no row matches or when any error occurs, since the Catch discards the exception.
    ''' A Nothing code is treated as empty, and quotes are doubled.
    ''' </summary>
    Private Function Busca_CidadeCodigo(Codigo As String) As String
        Dim Cidade As String = ""
        Try
            Using acessodados = InciciaAcessoBase()
                Dim Str As String = "Select * from Alid005 where cod='" & If(Codigo, "").Replace("'", "''") & "'"

                Using drLista As DataSet = acessodados.ObtemDataset(Str, "")
                    If drLista.Tables(0).Rows.Count > 0 Then
                        Cidade = drLista.Tables(0).Rows(0)("Nome").ToString()
                    End If
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception

        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return Cidade

    End Function
    ''' <summary>
    ''' Maps each row of the first table to a Cliente, then replaces numeric city codes with city
    ''' names from Busca_Cidade. Any exception discards the whole list and returns Nothing after
    ''' reporting it, with str naming the row that was being mapped.
    ''' </summary>
    Private Function CriaLista(DrCliente As DataSet) As List(Of Cliente)
        Dim MinhaLista As New List(Of Cliente)
        Dim str As String = ""
        Try


            For n = 0 To DrCliente.Tables(0).Rows.Count - 1
                Dim Cliente As New Cliente

                ' Kept only to identify the failing row in the error message.
                str = DrCliente.Tables(0).Rows(n)("Codigo").ToString() + " - " + DrCliente.Tables(0).Rows(n)("RAZAOSOC").ToString()

                ' Round-trips through CLng to drop leading zeros: "00042" becomes "42"; a
                ' non-numeric code throws and ends the mapping.
                Cliente.Codigo = CStr(CLng(DrCliente.Tables(0).Rows(n)("Codigo").ToString()))
                Cliente.Nome = DrCliente.Tables(0).Rows(n)("RAZAOSOC").ToString()
                Cliente.CNPJ = DrCliente.Tables(0).Rows(n)("cgc").ToString()
                Cliente.CPF = DrCliente.Tables(0).Rows(n)("CPF").ToString()
                Cliente.Bairro = DrCliente.Tables(0).Rows(n)("Bairro").ToString()
                Cliente.CEP = DrCliente.Tables(0).Rows(n)("CEP").ToString()
                Cliente.Suframa = ""
                Cliente.Estado = DrCliente.Tables(0).Rows(n)("estado").ToString()
                Cliente.Numero = DrCliente.Tables(0).Rows(n)("numero").ToString()
                Cliente.Endereco = DrCliente.Tables(0).Rows(n)("END").ToString()
                Cliente.Complemento = DrCliente.Tables(0).Rows(n)("Complemento").ToString()
                Cliente.CEP = DrCliente.Tables(0).Rows(n)("CEP").ToString()
                Cliente.InscricaoEstaduas = DrCliente.Tables(0).Rows(n)("INSCEST").ToString()
                ' Non-numeric or empty credit values fall back to 0; the same rule applies to
                ' CreditoUtilizado on the next line.
                Cliente.LimiteCredito = IIf(IsNumeric(DrCliente.Tables(0).Rows(n)("LimiteCredito").ToString()), DrCliente.Tables(0).Rows(n)("LimiteCredito").ToString(), 0)
                Cliente.LimiteUtilizado = IIf(IsNumeric(DrCliente.Tables(0).Rows(n)("CreditoUtilizado").ToString()), DrCliente.Tables(0).Rows(n)("CreditoUtilizado").ToString(), 0)
                Cliente.Telefone = DrCliente.Tables(0).Rows(n)("fone1").ToString()
                Cliente.Cidade = If(DrCliente.Tables(0).Rows(n)("cidade").ToString(), "")
                Cliente.Pais = "BRASIL"
                Cliente.Email = DrCliente.Tables(0).Rows(n)("email").ToString()

                ' A stored "3 - Não Contribuinte", compared after trimming and ignoring case, is
                ' translated to "9 - Não Contribuinte"; any other text is kept as stored.
                If DrCliente.Tables(0).Rows(n)("TipoContribuinte").ToString().Trim().ToUpper = "3 - Não Contribuinte".ToUpper Then
                    Cliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    Cliente.TipoContribuinte = DrCliente.Tables(0).Rows(n)("TipoContribuinte").ToString()
                End If
                Cliente.InscricaoSuframa = DrCliente.Tables(0).Rows(n)("InscricaoSuframa").ToString()
                Cliente.InscricaoMunicipal = DrCliente.Tables(0).Rows(n)("InscricaoMunicipal").ToString()
                ' EmailFinanceiro is read only when the column exists, so tables without it still
                ' map.
                If DrCliente.Tables(0).Columns.Contains("EmailFinanceiro") Then
                    Cliente.EmailFinanceiro = DrCliente.Tables(0).Rows(n)("EmailFinanceiro").ToString()
                Else
                    Cliente.EmailFinanceiro = ""
                End If

                ' Set to True for every client; no column is read for it.
                Cliente.NaoCobrarBoleto = True
                If Cliente.Pais Is Nothing OrElse Cliente.Pais.Trim().Length = 0 Then
                    Cliente.Pais = "BRASIL"
                End If
                ' Fills CodigoIBGEPais with a fixed code when it is blank.
                If Cliente.CodigoIBGEPais Is Nothing OrElse Cliente.CodigoIBGEPais.Trim().Length = 0 Then
                    Cliente.CodigoIBGEPais = "1058"
                End If
                MinhaLista.Add(Cliente)
            Next
            'coloco as cidades corretas na lista 
            'Carrego uma lista com todas as cidades existentes
            Dim lista As New List(Of Cidade)
            ' Codigo 0 with the default empty filters loads every city. This call opens and closes
            ' the same named instance while the caller's Using block is still active.
            lista = Busca_Cidade(0)
            'Agora carrego o cdor das cidades for a da lista
            For n = 0 To MinhaLista.Count - 1
                Dim Cod = MinhaLista.Item(n).Cidade
                ' Only numeric city values are looked up; if the city load failed and returned
                ' Nothing, the stored values are left unchanged.
                If IsNumeric(Cod) AndAlso lista IsNot Nothing Then

                    For x = 0 To lista.Count - 1

                        ' City codes are padded to four digits before comparing, but the client's
                        ' value is compared as stored: a city coded "42" gives "0042", which
                        ' matches a client value of "0042" but not "42".
                        If (Right("0000" & lista.Item(x).Codigo(), 4) = Cod) Then
                            MinhaLista.Item(n).Cidade = lista.Item(x).Nome
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch excp As Exception
            MinhaLista = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PCrialista" + vbCr
            cls.ProcessaErro()
            MsgBox($"Ocorreu o seguinte erro no < ModuloCriaLista > dados do cliente que gerou o erro {str} {Chr(13)} Erro encontrado {excp.ToString()}", vbOKOnly + vbCritical, "Erro Criando lista do Cliente")
        End Try

        Return MinhaLista
    End Function

    ''' <summary>
    ''' Builds the CNPJ condition through SqlDocumento.CondicaoCnpj. An empty condition returns the
    ''' empty list without opening a connection, no matching row also gives an empty list, and a
    ''' database error returns Nothing.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(CNPJ As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim MinhaLIsta As New List(Of Cliente)
        Try
            Dim strCondCNPJ As String = SqlDocumento.CondicaoCnpj("cgc", CNPJ)
            If strCondCNPJ = "" Then
                ' This early Return still runs the Finally block below.
                Return MinhaLIsta
            End If
            Using acessodados = InciciaAcessoBase()
                Dim Str As String = "Select * from Alid001 where " & strCondCNPJ

                Using DrCliente As DataSet = acessodados.ObtemDataset(Str, "")
                    ' CriaLista runs while this connection is still open, before the named
                    ' instance is closed.
                    MinhaLIsta = CriaLista(DrCliente)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception
            MinhaLIsta = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_CNPJ" + vbCr
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return MinhaLIsta
    End Function

    ''' <summary>
    ''' Finds clients by code, padded to five digits as in AlteraCreditoCliente; a code longer than
    ''' five digits keeps only its last five.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(Codigo As Long) As List(Of Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim MinhaLista As New List(Of Cliente)
        Try
            Using AcessoDados = InciciaAcessoBase()
                Dim str = "Select * from Alid001 where Codigo='" + Right("00000" & Codigo, 5) + "'"

                Using DrCliente As DataSet = AcessoDados.ObtemDataset(str, "")
                    MinhaLista = CriaLista(DrCliente)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception
            MinhaLista = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_Codigo" + vbCr
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando o Codigo:" & Codigo & vbCr + excp.Message, vbOKOnly + vbCritical, "Erro Pesquisando o Codigo")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return MinhaLista
    End Function

    ''' <summary>
    ''' Works like PesquisaCliente_CNPJ, with the condition built by SqlDocumento.CondicaoCpf on the
    ''' CPF column.
    ''' </summary>
    Public Function PesquisaCliente_CPF(CPF As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CPF
        Dim MinhaLIsta As New List(Of Cliente)
        Try
            Dim strCondCPF As String = SqlDocumento.CondicaoCpf("CPF", CPF)
            If strCondCPF = "" Then
                Return MinhaLIsta
            End If
            Using AcessoDados = InciciaAcessoBase()

                Dim Str As String = "Select * from Alid001 where " & strCondCPF

                Using DrCliente As DataSet = AcessoDados.ObtemDataset(Str, "")
                    MinhaLIsta = CriaLista(DrCliente)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)

            End Using
        Catch excp As Exception
            MinhaLIsta = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_CPF" + vbCr
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return MinhaLIsta
    End Function

    Public Function PesquisaCliente_Nome(Nome As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim MinhaLista As New List(Of Cliente)
        Try
            Using AcessoDados = InciciaAcessoBase()
                ' Prefix search: the name is upper-cased, its quotes doubled and % appended, so
                ' "ab" becomes LIKE 'AB%'; an empty name lists all clients. A Nothing name throws,
                ' and the search then returns Nothing.
                Dim str = "Select * from Alid001 where RAZAOSOC like '" + Nome.ToUpper.Replace("'", "''") + "%' order by RAZAOSOC"

                Using DrCliente As DataSet = AcessoDados.ObtemDataset(str, "")
                    MinhaLista = CriaLista(DrCliente)
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception
            MinhaLista = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_Nome" + vbCr
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return MinhaLista
    End Function

    ''' <summary>
    ''' Loads every client ordered by RAZAOSOC, with the same Nothing-on-error result as the other
    ''' searches.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim MinhaLista As New List(Of Cliente)
        Try
            Using AcessoDados = InciciaAcessoBase()

                Dim str = "Select * from Alid001 order by RAZAOSOC"

                Using DrCliente As DataSet = AcessoDados.ObtemDataset(str, "")

                    MinhaLista = CriaLista(DrCliente)
                End Using

                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception
            MinhaLista = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_Todos" + vbCr
            cls.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Alterando o Credito do Cliente:" + vbCr + excp.Message, vbOKOnly + vbCritical, "Erro alterando o Credito do Cliente")
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try
        Return MinhaLista
    End Function

    ''' <summary>
    ''' Estado and Cidade are prefix matches, so empty or Nothing values match every row. A Codigo
    ''' above zero adds an exact match on the four-digit padded cod, so 7 gives "0007". On error the
    ''' list becomes Nothing and no message box is shown, unlike in the client searches.
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "", Optional Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Cidade) Implements Icliente.Busca_Cidade
        Dim ListaCidade As New List(Of Percistencia.Cidade)

        Try

            Dim strEstado = (If(Estado, "")).Replace("'", "''")
            Dim strCidade = (If(Cidade, "")).Replace("'", "''")
            Dim str = ""
            If Codigo > 0 Then
                str = "Select * from Alid005 where cod='" + Right("0000" & Codigo, 4) + "' and estado like '" & strEstado & "%' and nome like '" & strCidade & "%'"
            Else
                str = "Select * from Alid005 where estado like '" & strEstado & "%' and nome like '" & strCidade & "%'"
            End If


            Using AcessoDados = InciciaAcessoBase()
                Using DsCidade As DataSet = AcessoDados.ObtemDataset(str, "")

                    For x = 0 To DsCidade.Tables(0).Rows.Count - 1
                        Dim objCid As New Percistencia.Cidade
                        ' Fields are read by column name, so the alid005 rows must include Cod,
                        ' Estado, both IBGE code columns and nome.
                        objCid.Codigo = DsCidade.Tables(0).Rows(x)("Cod").ToString
                        objCid.Estado = DsCidade.Tables(0).Rows(x)("Estado").ToString
                        objCid.IBGECidade = DsCidade.Tables(0).Rows(x)("CodigoIBGEMunicipio").ToString()
                        objCid.IBGEEstado = DsCidade.Tables(0).Rows(x)("CodigoIBGEEstado").ToString()
                        objCid.Nome = DsCidade.Tables(0).Rows(x)("nome").ToString()
                        ListaCidade.Add(objCid)
                    Next
                End Using
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch excp As Exception
            ListaCidade = Nothing
            Dim cls As TratamentoErro = TratamentoErro.IniciaControleErro() 'Inicia a chamada do tratamento de erro
            Dim PartesErro = Split(excp.ToString.ToUpper(), "LINE")

            cls.DescricaoErro = excp.ToString + vbCr + vbCr
            cls.Metodo = "ClienteSelvinix.PesquisaCliente_Todos" + vbCr
            cls.ProcessaErro()
        Finally
            If Not Variaveis.ClAcessoAccess Is Nothing Then
                Variaveis.ClAcessoAccess.Dispose()
                Variaveis.ClAcessoAccess = Nothing
            End If
        End Try

        Return ListaCidade
    End Function

    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        ' Returns Nothing for any code, so callers get Nothing rather than an empty list.
        Return Nothing
    End Function

End Class
