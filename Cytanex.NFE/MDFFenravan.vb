' Reads and saves manifest records in two tables: MDF holds the header and MDFDados holds the
' invoice rows linked to it. Each public call first runs InciciaAcessoBase, then builds its
' statement in the shared Str_Sql field and runs it through Variaveis.ClAcesso, so calls on one
' instance must not overlap. GravaMDF writes the header and passes the resulting code to
' GravaDadosMDF for the child rows. Lista and ListaDados run a filtered SELECT and turn the reader
' into objects through CriaLista and CriaListaDados. Most methods catch their own errors, show
' them in message boxes and report them through BeltaRex.TratamentoErro, so callers see only False
' or an empty or partial list.
Imports BeltaRex
Imports AcessoDados
Imports System.Windows.Forms
Imports System.Globalization

Public Class MDFFenravan
    Implements IMDF
    ''' <summary>
    ''' Holds the project name as read back from UtilNFe.Gl_NomeProjeto after the last set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Shared statement buffer; every method overwrites it, so it only ever holds the most recently
    ''' built SQL.
    ''' </summary>
    Private Str_Sql As String
    Public Sub New()
        Str_Sql = ""

    End Sub
    ''' <summary>
    ''' Only non-blank text replaces the shared UtilNFe.Gl_NomeProjeto, and the local field is then
    ''' copied from it. Setting "ProjA" and then "" leaves NomeProjeto as "ProjA".
    ''' </summary>
    Public Property NomeProjeto As String Implements IMDF.NomeProjeto
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, so O'Neil becomes
    ''' O''Neil; Nothing becomes an empty string.
    ''' </summary>
    Private Function TrataAspas(Valor As String) As String
        If Valor Is Nothing Then
            Return ""
        End If
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses with invariant culture and integer style, which allows surrounding blanks and a
    ''' leading sign, and returns the canonical digits, so " 07" becomes "7". Text such as "1.5" or
    ''' "" throws FormatException, which aborts the caller's statement before it is run.
    ''' </summary>
    Private Function ValorNumerico(Valor As String) As String
        Dim Numero As Long
        If Not Long.TryParse(Valor, NumberStyles.Integer, CultureInfo.InvariantCulture, Numero) Then
            Throw New FormatException("Valor numérico inválido: " & Valor)
        End If
        Return Numero.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Prepares the data access held in Variaveis before each query; a failure is reported but not
    ''' rethrown, so the caller carries on.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IMDF.InciciaAcessoBase
        Try
            Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            ' Splits the upper-cased exception text on "LINE" so Val can read the number that
            ' follows the first occurrence. Val skips blanks and stops at the first non-digit, so
            ' a piece like " 45" followed by more text gives 45.
            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.InciciaAcessoBase" & vbCr
            ' Guards against exception text that contains no "LINE" at all.
            If Div.Length > 1 Then
                err.LinhaErro = CInt(Val(Div(1)))
            End If
            err.ProcessaErro()
        End Try


    End Sub

    ''' <summary>
    ''' Builds the WHERE clause from whichever of ID and IDNota is positive, joined with And. With
    ''' ID=0 and IDNota=12 the SQL ends "where CodigoMDF=12 Order by codigo"; with both at zero
    ''' every row is returned.
    ''' </summary>
    Public Function ListaDados(Optional ID As Integer = 0, Optional IDNota As Integer = 0) As List(Of MDFDados) Implements IMDF.ListaDados
        Dim ListaGeral As New List(Of MDFDados)
        Dim Drx As IDataReader
        Try
            InciciaAcessoBase()
            Dim Campo As String = ""
            Str_Sql = "SELECT * From MDFDados (nolock) "
            If ID > 0 Then
                Campo = "Codigo=" & ID
            End If
            If IDNota > 0 Then
                If Campo.Length > 0 Then
                    Campo &= " And "
                End If
                Campo &= "CodigoMDF=" & IDNota
            End If
            If Campo.Length > 0 Then
                Str_Sql &= " where " & Campo
            End If

            Str_Sql &= " Order by codigo"

            ' The reader is turned into objects and closed here; Finally closes it again inside
            ' its own Try, which swallows any error from that second Close.
            Drx = Variaveis.ClAcesso.ObtemDataRead(Str_Sql, False)

            ListaGeral = CriaListaDados(Drx)
            Drx.Close()
        Catch ex As Exception
            ' On failure the returned list stays empty unless the error came after CriaListaDados
            ' returned.
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.Lista" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Buscando Dados do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")

        Finally
            Try
                Drx.Close()
            Catch ex As Exception

            End Try
        End Try

        Return ListaGeral
    End Function

    ''' <summary>
    ''' Reads until the reader is exhausted. If a row fails, the rows already added are returned as
    ''' a partial list. Text columns go through ToString, so DBNull becomes ""; Codigo and Valor
    ''' rely on implicit conversion.
    ''' </summary>
    Private Function CriaListaDados(Dr As IDataReader) As List(Of MDFDados)
        Dim Lista As New List(Of MDFDados)
        Try

            Do While Dr.Read

                Dim i As New MDFDados
                i.Codigo = Dr("Codigo")
                i.ChaveAcesso = Dr("ChaveAcesso").ToString
                i.Cliente = Dr("Cliente").ToString
                i.CodigoMDF = Dr("CodigoMDF").ToString
                i.NumeroNfe = Dr("NumeroNfe").ToString
                i.Valor = Dr("Valor")

                Lista.Add(i)
            Loop

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.CriaListaDados" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr &
                      ex.Message, vbCritical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Codigo=0 selects INSERT and any other value selects UPDATE by codigo. On the insert path
    ''' IDGerado is handed to ExecutaSql and then used as the parent code for the child rows; on the
    ''' update path it is set to MDF.Codigo. The result is GravaDadosMDF's result, so it is False
    ''' both when the header call returns zero and when the child save fails.
    ''' </summary>
    Public Function GravaMDF(MDF As MDF, ListaDAdos As List(Of MDFDados), ByRef IDGerado As Integer) As Boolean Implements IMDF.GravaMDF
        Dim RetBanco As Boolean = False
        Try
            Dim Reg As Integer = 0
            InciciaAcessoBase()
            If MDF.Codigo = 0 Then

                ' The 30 column names must stay in the same order as the 30 values appended below.
                ' The literal ends with "values('", so the first value's opening quote is already
                ' in place.
                Str_Sql = "insert into MDF (NumeroMDF,ChaveAcesso,Protocolo,Emissao,HoraEmissao,DataViagem,HoraViagrem,FormaEmissao,
                                        TipoEmitente,TipoTransportador,Modalidade,UFCarregamento,CodCidadeCarregamento,NomeCidadeCarregamento,
                                        UFDesCarregamento,CodCidadeDesCarregamento,NomeCidadeDesCarregamento,RNTRC,Placa,UFVeiculo,Tara,
                                        TipoRodado,TipoCarroceria,Motorista,CPF_CNPJ_Motorista,Status,Modelo,Serie,IBGECidadeCarregamento,IBGECidadeDesCarregamento) values('"
                Str_Sql &= TrataAspas(MDF.NumeroMDF) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.ChaveAcesso) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Protocolo) & "',"
                ' Dates go through CDate in the current culture and are written as yyyy-MM-dd;
                ' text that does not parse throws and aborts the save.
                Str_Sql &= "'" & Format(CDate(MDF.Emissao), "yyyy-MM-dd") & "',"
                Str_Sql &= "'" & TrataAspas(MDF.HoraEmissao) & "',"
                Str_Sql &= "'" & Format(CDate(MDF.DataViagem), "yyyy-MM-dd") & "',"
                Str_Sql &= "'" & TrataAspas(MDF.HoraViagrem) & "',"
                ' These four codes are written unquoted, so they must pass ValorNumerico.
                Str_Sql &= ValorNumerico(MDF.FormaEmissao) & ","
                Str_Sql &= ValorNumerico(MDF.TipoEmitente) & ","
                Str_Sql &= ValorNumerico(MDF.TipoTransportador) & ","
                Str_Sql &= ValorNumerico(MDF.Modalidade) & ","
                Str_Sql &= "'" & TrataAspas(MDF.UFCarregamento) & "',"
                Str_Sql &= ValorNumerico(MDF.CodCidadeCarregamento) & ","
                Str_Sql &= "'" & TrataAspas(MDF.NomeCidadeCarregamento) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.UFDesCarregamento) & "',"
                Str_Sql &= ValorNumerico(MDF.CodCidadeDesCarregamento) & ","
                Str_Sql &= "'" & TrataAspas(MDF.NomeCidadeDesCarregamento) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.RNTRC) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Placa) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.UFVeiculo) & "',"
                ' A decimal comma is turned into a point before quoting, so "1500,5" is stored as
                ' '1500.5'.
                Str_Sql &= "'" & TrataAspas(MDF.Tara.Replace(",", ".")) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.TipoRodado) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.TipoCarroceria) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Motorista) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.CPF_CNPJ_Motorista) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Status) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Modelo) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.Serie) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.IBGECidadeCarregamento) & "',"
                Str_Sql &= "'" & TrataAspas(MDF.IBGECidadeDesCarregamento) & "')"

                Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, IDGerado, False)

            Else
                ' Sets the same fields as the insert, but CPF_CNPJ_Motorista comes last so that
                ' the final assignment has no trailing comma before Where.
                Str_Sql = "Update MDF set "
                Str_Sql &= "NumeroMDF='" & TrataAspas(MDF.NumeroMDF) & "',"
                Str_Sql &= "ChaveAcesso='" & TrataAspas(MDF.ChaveAcesso) & "',"
                Str_Sql &= "Protocolo='" & TrataAspas(MDF.Protocolo) & "',"
                Str_Sql &= "Emissao='" & Format(CDate(MDF.Emissao), "yyyy-MM-dd") & "',"
                Str_Sql &= "HoraEmissao='" & TrataAspas(MDF.HoraEmissao) & "',"
                Str_Sql &= "DataViagem='" & Format(CDate(MDF.DataViagem), "yyyy-MM-dd") & "',"
                Str_Sql &= "HoraViagrem='" & TrataAspas(MDF.HoraViagrem) & "',"
                Str_Sql &= "FormaEmissao=" & ValorNumerico(MDF.FormaEmissao) & ","
                Str_Sql &= "TipoEmitente=" & ValorNumerico(MDF.TipoEmitente) & ","
                Str_Sql &= "TipoTransportador=" & ValorNumerico(MDF.TipoTransportador) & ","
                Str_Sql &= "Modalidade=" & ValorNumerico(MDF.Modalidade) & ","
                Str_Sql &= "UFCarregamento='" & TrataAspas(MDF.UFCarregamento) & "',"
                Str_Sql &= "CodCidadeCarregamento=" & ValorNumerico(MDF.CodCidadeCarregamento) & ","
                Str_Sql &= "NomeCidadeCarregamento='" & TrataAspas(MDF.NomeCidadeCarregamento) & "',"
                Str_Sql &= "UFDesCarregamento='" & TrataAspas(MDF.UFDesCarregamento) & "',"
                Str_Sql &= "CodCidadeDesCarregamento=" & ValorNumerico(MDF.CodCidadeDesCarregamento) & ","
                Str_Sql &= "NomeCidadeDesCarregamento='" & TrataAspas(MDF.NomeCidadeDesCarregamento) & "',"
                Str_Sql &= "RNTRC='" & TrataAspas(MDF.RNTRC) & "',"
                Str_Sql &= "Placa='" & TrataAspas(MDF.Placa) & "',"
                Str_Sql &= "UFVeiculo='" & TrataAspas(MDF.UFVeiculo) & "',"
                Str_Sql &= "Tara='" & TrataAspas(MDF.Tara.Replace(",", ".")) & "',"
                Str_Sql &= "TipoRodado='" & TrataAspas(MDF.TipoRodado) & "',"
                Str_Sql &= "TipoCarroceria='" & TrataAspas(MDF.TipoCarroceria) & "',"
                Str_Sql &= "Motorista='" & TrataAspas(MDF.Motorista) & "',"
                Str_Sql &= "Status='" & TrataAspas(MDF.Status) & "',"
                Str_Sql &= "Modelo='" & TrataAspas(MDF.Modelo) & "',"
                Str_Sql &= "Serie='" & TrataAspas(MDF.Serie) & "',"
                Str_Sql &= "IBGECidadeCarregamento='" & TrataAspas(MDF.IBGECidadeCarregamento) & "',"
                Str_Sql &= "IBGECidadeDesCarregamento='" & TrataAspas(MDF.IBGECidadeDesCarregamento) & "',"
                Str_Sql &= "CPF_CNPJ_Motorista='" & TrataAspas(MDF.CPF_CNPJ_Motorista) & "'"
                Str_Sql &= " Where codigo=" & MDF.Codigo
                Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, IDGerado, False)
                IDGerado = MDF.Codigo
            End If
            ' Child rows are written only when ExecutaSql returned a nonzero value for the header.
            If Not Reg = 0 Then
                RetBanco = GravaDadosMDF(ListaDAdos, IDGerado)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.GravaMDF" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Gravando o MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")


        End Try
        Return RetBanco
    End Function

    ''' <summary>
    ''' For each item, looks up an existing row by ChaveAcesso together with CodigoMDF. It inserts
    ''' when none is found and otherwise updates the row found, so saving the same list twice does
    ''' not duplicate rows. The return depends only on the last statement's result, so an empty list
    ''' returns False. An error stops the loop with earlier items already written.
    ''' </summary>
    Private Function GravaDadosMDF(Lista As List(Of MDFDados), CodigoMDF As Integer) As Boolean
        Dim Reg As Integer = 0
        Dim Ret As Boolean = False
        Try

            InciciaAcessoBase()
            For i As Integer = 0 To Lista.Count - 1

                ' The lookup is scoped to this manifest, so the same key under another CodigoMDF
                ' counts as a new row.
                Dim Ds As DataSet = Variaveis.ClAcesso.ObtemDataset("Select Codigo from MDFDados (nolock) where ChaveAcesso='" & TrataAspas(Lista(i).ChaveAcesso) & "' and CodigoMDF=" & CodigoMDF, "")
                If Ds.Tables(0).Rows.Count = 0 Then
                    Str_Sql = "insert into MDFDados (CodigoMDF,NumeroNfe,ChaveAcesso,Cliente,Valor) values("
                    Str_Sql &= CodigoMDF & ","
                    Str_Sql &= "'" & Lista(i).NumeroNfe.Replace("'", "''") & "',"
                    Str_Sql &= "'" & Lista(i).ChaveAcesso.Replace("'", "''") & "',"
                    Str_Sql &= "'" & Lista(i).Cliente.Replace("'", "''") & "',"
                    ' Valor is written unquoted: its text drops points and turns the comma into a
                    ' point, so a value the current culture writes as 1234,5 becomes 1234.5.
                    Str_Sql &= Lista(i).Valor.ToString.Replace(".", "").Replace(",", ".") & ")"
                Else
                    Str_Sql = "Update MDFDados set "
                    Str_Sql &= "CodigoMDF=" & CodigoMDF & ","
                    Str_Sql &= "NumeroNfe='" & Lista(i).NumeroNfe.Replace("'", "''") & "',"
                    Str_Sql &= "ChaveAcesso='" & Lista(i).ChaveAcesso.Replace("'", "''") & "',"
                    Str_Sql &= "Cliente='" & Lista(i).Cliente.Replace("'", "''") & "',"
                    Str_Sql &= "Valor=" & Lista(i).Valor.ToString.Replace(".", "").Replace(",", ".")
                    ' Targets the Codigo found by the lookup rather than the item's own Codigo.
                    Str_Sql += " Where codigo=" & Ds.Tables(0).Rows(0).Item("Codigo")
                End If
                ' The item's Codigo is passed to ExecutaSql as its id argument.
                Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, Lista(i).Codigo, False)
            Next

            If Not Reg = 0 Then
                Ret = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.GravaDadosMDF" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Gravando a Chavew de Acesso do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")


        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Updates only ChaveAcesso of row ID_MDF. It returns True when ExecutaSql returns nonzero, and
    ''' False when it returns zero or an error is caught.
    ''' </summary>
    Public Function GravaChaveAcesso(ID_MDF As Integer, Chave As String) As Boolean Implements IMDF.GravaChaveAcesso
        Dim Ret As Boolean = False
        Dim Reg As Integer = 0
        Try
            InciciaAcessoBase()
            Str_Sql = "Update MDF set "
            Str_Sql &= "ChaveAcesso='" & TrataAspas(Chave) & "'"
            Str_Sql += " Where codigo=" & ID_MDF
            Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, 0, False)
            If Not Reg = 0 Then
                Ret = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.GravaMDF" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Gravando a Chavew de Acesso do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")


        End Try


        Return Ret
    End Function

    ''' <summary>
    ''' All filters combine with And: Chave matches exactly, Cliente matches any substring through
    ''' LIKE, and Emissao matches one day or an inclusive BETWEEN range. Chave and Cliente are read
    ''' with .Length, so passing Nothing goes to the Catch and returns an empty list.
    ''' </summary>
    Public Function Lista(IDNota As Integer, Optional Chave As String = "", Optional EmissaoI As String = "",
                          Optional EmissaoF As String = "", Optional Cliente As String = "") As List(Of MDF) Implements IMDF.Lista
        Dim ListaGeral As New List(Of MDF)
        Dim Drx As IDataReader
        Try
            InciciaAcessoBase()
            Dim Campo As String = ""
            Str_Sql = "SELECT * From MDF (nolock) "
            If IDNota > 0 Then
                Campo = "Codigo=" & IDNota
            End If

            If Chave.Length > 0 Then
                If Campo.Length > 0 Then
                    Campo &= " And "
                End If
                Campo &= " ChaveAcesso='" & TrataAspas(Chave) & "'"
            End If
            If Cliente.Length > 0 Then
                If Campo.Length > 0 Then
                    Campo &= " And "
                End If
                Campo &= " Cliente like '%" & TrataAspas(Cliente) & "%'"
            End If
            ' EmissaoF is considered only when EmissaoI is a valid date. If EmissaoF is blank or
            ' invalid, the filter becomes Emissao equal to the EmissaoI day.
            If IsDate(EmissaoI) Then
                If Campo.Length > 0 Then
                    Campo &= " And "
                End If
                If IsDate(EmissaoF) Then
                    Campo &= " Emissao between '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "' and '" & Format(CDate(EmissaoF), "yyyy-MM-dd") & "'"
                Else
                    Campo &= " Emissao = '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'"
                End If

            End If
            If Campo.Length > 0 Then
                Str_Sql &= " where " & Campo
            End If

            Str_Sql &= " Order by codigo"

            ' The reader is turned into objects and closed, and Finally repeats the Close inside a
            ' Try that swallows its errors.
            Drx = Variaveis.ClAcesso.ObtemDataRead(Str_Sql, False)

            ListaGeral = CriaLista(Drx)
            Drx.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.Lista" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Buscando Dados do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")

        Finally
            Try
                Drx.Close()
            Catch ex As Exception

            End Try
        End Try

        Return ListaGeral
    End Function

    ''' <summary>
    ''' Maps each MDF row to an object, mostly as text through ToString, so DBNull becomes "".
    ''' Codigo goes through CLng, so a null Codigo throws and the rows read so far are returned as a
    ''' partial list.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of MDF)
        Dim Lista As New List(Of MDF)
        Try

            Do While Dr.Read

                Dim i As New MDF
                i.Codigo = CLng(Dr("Codigo"))
                i.ChaveAcesso = Dr("ChaveAcesso").ToString
                i.CodCidadeCarregamento = Dr("CodCidadeCarregamento").ToString
                i.CodCidadeDesCarregamento = Dr("CodCidadeDesCarregamento").ToString
                i.CPF_CNPJ_Motorista = Dr("CPF_CNPJ_Motorista").ToString
                ' DataViagem is reformatted as dd/MM/yy when it parses and left empty otherwise,
                ' while Emissao is copied as raw text.
                If IsDate(Dr("DataViagem").ToString) Then
                    i.DataViagem = Format(CDate(Dr("DataViagem").ToString), "dd/MM/yy")
                Else
                    i.DataViagem = ""
                End If
                i.Emissao = Dr("Emissao").ToString
                i.FormaEmissao = Dr("FormaEmissao").ToString
                i.HoraEmissao = Dr("HoraEmissao").ToString
                i.HoraViagrem = Dr("HoraViagrem").ToString
                i.Modalidade = Dr("Modalidade").ToString
                i.Motorista = Dr("Motorista").ToString
                i.NomeCidadeCarregamento = Dr("NomeCidadeCarregamento").ToString
                i.NomeCidadeDesCarregamento = Dr("NomeCidadeDesCarregamento").ToString
                i.NumeroMDF = Dr("NumeroMDF").ToString
                i.Placa = Dr("Placa").ToString
                i.Protocolo = Dr("Protocolo").ToString
                i.RNTRC = Dr("RNTRC").ToString
                i.Tara = Dr("Tara").ToString

                i.TipoCarroceria = Dr("TipoCarroceria").ToString
                i.TipoEmitente = Dr("TipoEmitente").ToString
                i.TipoRodado = Dr("TipoRodado").ToString
                i.TipoTransportador = Dr("TipoTransportador").ToString
                i.UFCarregamento = Dr("UFCarregamento").ToString
                i.UFDesCarregamento = Dr("UFDesCarregamento").ToString
                i.UFVeiculo = Dr("UFVeiculo").ToString
                i.Modelo = Dr("Modelo").ToString
                i.Serie = Dr("Serie").ToString
                i.IBGECidadeCarregamento = Dr("IBGECidadeCarregamento").ToString
                i.IBGECidadeDesCarregamento = Dr("IBGECidadeDesCarregamento").ToString
                Lista.Add(i)
            Loop

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.crialista" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr &
                      ex.Message, vbCritical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Updates only Protocolo of row ID_MDF and returns True when ExecutaSql returns nonzero.
    ''' </summary>
    Public Function GravaProtocoloAutorizacao(ID_MDF As Integer, Protocolo As String) As Boolean Implements IMDF.GravaProtocoloAutorizacao
        Dim Ret As Boolean = False
        Dim Reg As Integer = 0
        Try
            InciciaAcessoBase()
            Str_Sql = "Update MDF set "
            Str_Sql &= "Protocolo='" & TrataAspas(Protocolo) & "'"
            Str_Sql += " Where codigo=" & ID_MDF
            Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, 0, False)
            If Not Reg = 0 Then
                Ret = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.GravaProtocoloAutorizacao" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Gravando a Chavew de Acesso do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")


        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Updates only Status of row ID_MDF and returns True when ExecutaSql returns nonzero; errors
    ''' are reported under the GravaMDF method name.
    ''' </summary>
    Public Function GravaStatus(ID_MDF As Integer, Status As String) As Boolean Implements IMDF.GravaStatus
        Dim Ret As Boolean = False
        Dim Reg As Integer = 0
        Try
            InciciaAcessoBase()
            Str_Sql = "Update MDF set "
            Str_Sql &= "Status='" & TrataAspas(Status) & "'"
            Str_Sql += " Where codigo=" & ID_MDF
            Reg = Variaveis.ClAcesso.ExecutaSql(Str_Sql, True, 0, False)
            If Not Reg = 0 Then
                Ret = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)

            Dim err As BeltaRex.TratamentoErro = TratamentoErro.IniciaControleErro

            Dim Div() As String = Split(ex.ToString.ToUpper, "LINE")

            err.DescricaoErro = ex.ToString & vbCr & vbCr
            err.Metodo = "MDFFenravan.GravaMDF" & vbCr
            err.ProcessaErro()


            MsgBox("Ocorreu o seguinte erro Gravando a Chavew de Acesso do MDF:" & vbCr &
                      ex.Message, vbCritical, "Erro encontrado!")


        End Try
        Return Ret
    End Function
    ''' <summary>
    ''' Reads numeroMDF from the first numeronota row, adds one, writes the new value back and
    ''' returns it. With 41 stored it returns 42 and stores 42. There is no Try, so database errors
    ''' reach the caller.
    ''' </summary>
    Public Function Busca_Numero_MDF() As Integer Implements IMDF.Busca_Numero_MDF
        InciciaAcessoBase()
        Dim Ds As DataSet
        Dim Dif As Integer = 0
        Dim NumeroCTe As Integer = 0
        Str_Sql = "Select * from numeronota (nolock)"
        Ds = Variaveis.ClAcesso.ObtemDataset(Str_Sql, "")
        If Ds.Tables(0).Rows.Count > 0 Then
            ' A missing or non-numeric value restarts the sequence at 1; the IsNumeric check lets
            ' the text-plus-one arithmetic convert.
            If IsNumeric(Ds.Tables(0).Rows(0).Item("numeroMDF").ToString) Then
                NumeroCTe = Ds.Tables(0).Rows(0).Item("numeroMDF").ToString + 1
            Else
                NumeroCTe = 1
            End If
        Else
            NumeroCTe = 1
        End If
        ' A stored value of -1 would give 0, which is raised to 1 so the result is never zero.
        If NumeroCTe = 0 Then
            NumeroCTe = 1
        End If
        ' The update has no WHERE, so every numeronota row receives the new number.
        Str_Sql = "Update numeronota set numeroMDF=" & NumeroCTe
        Variaveis.ClAcesso.ExecutaSql(Str_Sql, False, 0, False)
        Return NumeroCTe
    End Function
    Public Function Grava_Numero_MDF(ByVal Numero As Integer) As Boolean Implements IMDF.Grava_Numero_MDF
        Grava_Numero_MDF = False
    End Function
End Class
