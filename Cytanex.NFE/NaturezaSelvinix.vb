' Reads, searches, inserts, updates and deletes rows of the naturezaoperacao table and maps each
' row to a NaturezaOperacao object. Each query method writes its SQL into the shared
' Variaveis.StrSql, opens a context with InciciaAcessoBase, fetches a DataSet and passes it to
' CriaLista, which is the single row-to-object mapper. Writes instead send Variaveis.StrSql
' through the shared Variaveis.ClAcesso.ExecutaSql. Read failures go to the TratamentoErro handler
' and a message box, and the method returns Nothing; write failures are only recorded in
' Variaveis.GlErro and signalled by a False return. Text values are embedded as SQL literals with
' each single quote doubled.
Imports AcessoDados
Imports BeltaRex

Public Class NaturezaSelvinix
    Implements INaturezaOperacao

    ''' <summary>
    ''' Filled only by the NomeProjeto setter, from the shared BeltaRex.UtilNFe.Gl_NomeProjeto, so
    ''' the getter returns Nothing until the property has been set once.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto

        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)

            ' A null or blank value leaves the shared project name unchanged, so setting "" copies
            ' whatever name UtilNFe already holds into the local field.
            If String.IsNullOrWhiteSpace(value) = False Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property


    ''' <summary>
    ''' Callers wrap the result in Using so the context is disposed when they finish. If IiciaBase
    ''' throws, the error is reported and the function returns Nothing; Using accepts Nothing, and
    ''' the caller's ObtemDataset call then raises a null reference inside the caller's own Try.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDadosST
        Try
            Return Variaveis.IniciaBase(Nothing, True)

        Catch ex As Exception


            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            ' Linha(1) is the text after the first "LINE" in the upper-cased exception text,
            ' and its leading digits are parsed as the line number, or 0 when there are none.
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "Fornecedor.InciciaAcessoBase" + vbCr

            TrataErro.LinhaErro = LinhaDoErro(Linha)
            TrataErro.ProcessaErro()

        End Try


    End Function

    ''' <summary>
    ''' Returns the trimmed text of an optional column, or "" when the first table has no such
    ''' column or the value is DBNull, so CriaLista can read columns a table may lack without
    ''' throwing.
    ''' </summary>
    Private Shared Function ColunaTexto(ds As DataSet, linha As DataRow, coluna As String) As String

        If ds.Tables(0).Columns.Contains(coluna) AndAlso Not IsDBNull(linha(coluna)) Then
            Return linha(coluna).ToString.Trim

        End If
        Return ""
    End Function

    ''' <summary>
    ''' Scans the leading digits of Linha(1) after trimming. For example, " 42 AT X" becomes "42 AT
    ''' X", the scan stops at Fim=2 and the result is 42. If Linha has one element (no "LINE" in the
    ''' text) or starts with a non-digit, Substring(0, 0) is "", TryParse fails and 0 is returned.
    ''' </summary>
    Private Shared Function LinhaDoErro(Linha() As String) As Integer
        Dim Numero As Integer = 0
        If Linha.Length > 1 Then
            Dim Texto As String = Linha(1).Trim
            Dim Fim As Integer = 0
            While Fim < Texto.Length AndAlso Char.IsDigit(Texto(Fim))
                Fim += 1
            End While
            Integer.TryParse(Texto.Substring(0, Fim), Numero)
        End If
        Return Numero
    End Function

    ''' <summary>
    ''' Builds one NaturezaOperacao per row of the first table, in row order. Codigo, nome, Origem
    ''' and CFOPPadrao must exist as columns, or indexing throws. Any exception discards the whole
    ''' list: the method returns Nothing, sets GlErro and shows a message box instead of rethrowing,
    ''' so callers never reach their own Catch for mapping errors.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of NaturezaOperacao)
        Dim lista As New List(Of NaturezaOperacao)

        ' Cleared first so that an empty GlErro after the call means every row mapped.
        Variaveis.GlErro = ""

        Try
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim drl As DataRow = Dr.Tables(0).Rows(i)

                Dim NaturezaAux As New NaturezaOperacao
                ' Implicit conversion from Object; a DBNull codigo throws here and aborts the
                ' whole list.
                NaturezaAux.Codigo = drl("Codigo")


                ' DBNull.ToString gives "", so null text columns become empty strings rather than
                ' Nothing.
                NaturezaAux.Nome = drl("nome").ToString
                NaturezaAux.Origem = drl("Origem").ToString

                NaturezaAux.CFOPPadrao = drl("CFOPPadrao").ToString

                ' The three flag columns default to False when null; a missing column still
                ' throws.
                If Not IsDBNull(drl("LancaReceita")) Then
                    NaturezaAux.LancaReceita = drl("LancaReceita")
                Else
                    NaturezaAux.LancaReceita = False
                End If
                If Not IsDBNull(drl("UsarFornecedor")) Then
                    NaturezaAux.UsarFornecedor = drl("UsarFornecedor")
                Else
                    NaturezaAux.UsarFornecedor = False
                End If

                If Not IsDBNull(drl("NaoCalcularDifal")) Then
                    NaturezaAux.NaoCalcularDifal = drl("NaoCalcularDifal")
                Else
                    NaturezaAux.NaoCalcularDifal = False
                End If

                ' Rows(i) is the same row as drl; these four columns go through ColunaTexto
                ' because they may be absent.
                NaturezaAux.CfopDentro = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopDentro")
                NaturezaAux.CfopFora = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopFora")
                NaturezaAux.CfopExterior = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "CfopExterior")
                NaturezaAux.NomeNfe = ColunaTexto(Dr, Dr.Tables(0).Rows(i), "NomeNfe")

                lista.Add(NaturezaAux)


                drl = Nothing

            Next


        Catch ex As Exception
            ' Callers get Nothing rather than the rows mapped before the failure.
            lista = Nothing

            Variaveis.GlErro = ex.Message
            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "ListaNatureza.crialista" + vbCr

            TrataErro.LinhaErro = LinhaDoErro(Linha)
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Natureza:" + vbCr + ex.Message, vbCritical, "Erro Criando Lista")


        End Try



        Return lista
    End Function
    ''' <summary>
    ''' Returns every row ordered by nome, an empty list when the table is empty, or Nothing on
    ''' failure.
    ''' </summary>
    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim lista As New List(Of NaturezaOperacao)

        Try

            Variaveis.StrSql = "Select * from naturezaoperacao order by nome"
            ' The inner Using disposes the DataSet and the outer one disposes the context, even
            ' when CriaLista fails.
            Using ctx = InciciaAcessoBase()

                Using ds = ctx.ObtemDataset(Variaveis.StrSql, "")

                    lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using

        Catch ex As Exception
            lista = Nothing

            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "NaturezaSelvinix.ListaTodasNatureza" + vbCr

            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" + vbCr + ex.Message, vbCritical, "Erro gerando Lista")

        Finally

        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Codigo is a Long, so it is concatenated as a bare number and needs no quoting. The result
    ''' may hold zero or more rows, in no set order.
    ''' </summary>
    Public Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim lista As New List(Of NaturezaOperacao)

        Try

            Variaveis.StrSql = "Select * from naturezaoperacao where codigo=" & Codigo

            Using ctx = InciciaAcessoBase()

                Using ds = ctx.ObtemDataset(Variaveis.StrSql, "")

                    lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using


        Catch ex As Exception
            lista = Nothing

            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "NaturezaSelvinix.PesquisaNatureza_Codigo" + vbCr

            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" + vbCr + ex.Message, vbCritical, "Erro gerando Lista")

        Finally

        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Prefix search: Nome "Ven" yields nome like 'Ven%'. Nome + "" turns Nothing into "", giving
    ''' like '%'. A quote is doubled, so "D'Ouro" becomes 'D''Ouro%'. Percent signs and underscores
    ''' in Nome are not escaped and act as LIKE wildcards.
    ''' </summary>
    Public Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim lista As New List(Of NaturezaOperacao)

        Try

            Variaveis.StrSql = "Select * from naturezaoperacao where nome like '" + (Nome + "").Replace("'", "''") + "%'"
            Using ctx = InciciaAcessoBase()

                Using ds = ctx.ObtemDataset(Variaveis.StrSql, "")

                    lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using

        Catch ex As Exception
            lista = Nothing

            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "NaturezaSelvinix.PesquisaNatureza_Nome" + vbCr

            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" + vbCr + ex.Message, vbCritical, "Erro gerando Lista")

        Finally

        End Try
        Return lista
    End Function

    Public Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim lista As New List(Of NaturezaOperacao)

        Try

            ' An empty Origem returns all rows ordered by nome. A Nothing Origem throws on Length
            ' and is handled by the Catch below, which returns Nothing.
            If Origem.Length > 0 Then
                Variaveis.StrSql = "Select * from naturezaoperacao where origem='" + Origem.Replace("'", "''") + "' order by nome"
            Else
                Variaveis.StrSql = "Select * from naturezaoperacao order by nome"
            End If
            Using ctx = InciciaAcessoBase()

                Using ds = ctx.ObtemDataset(Variaveis.StrSql, "")

                    lista = CriaLista(ds)
                    ds.Dispose()
                End Using
            End Using

        Catch ex As Exception
            lista = Nothing

            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "NaturezaSelvinix.PesquisaNatureza_Origem" + vbCr

            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" + vbCr + ex.Message, vbCritical, "Erro gerando Lista")

        Finally

        End Try
        Return lista
    End Function


    ''' <summary>
    ''' Returns True when ExecutaSql reports success. Otherwise it returns False and
    ''' Variaveis.GlErro holds ClAcesso.ErroOcorrido, or the exception message. No message box is
    ''' shown.
    ''' </summary>
    Public Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        ' Assigning to the function name sets its return variable, which stays False unless the
        ' statement succeeds.
        Exclui = False

        Variaveis.GlErro = ""
        Try

            Variaveis.StrSql = "Delete From naturezaoperacao where Codigo=" & Codigo
            ' The context from InciciaAcessoBase is only held for disposal here; the statement
            ' itself runs through the shared Variaveis.ClAcesso.
            Using InciciaAcessoBase()

                If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, False, 0, False) Then
                    Exclui = True
                Else
                    Throw New Exception(Variaveis.ClAcesso.ErroOcorrido)
                End If
            End Using

        Catch ex As Exception
            Variaveis.GlErro = ex.Message

        End Try


        Return Exclui

    End Function

    ''' <summary>
    ''' Builds the WHERE clause from whichever filters are set. Codigo 5 and Nome "Venda" give
    ''' "where codigo=5 and nome='Venda'". Codigo 0 alone filters nothing, and with no filter the
    ''' first row of the whole table is read. Returns False when no row matches or on error.
    ''' </summary>
    Public Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        NaoCalcularDifal = False

        Try
            ' Opens the base with False as the second argument, unlike InciciaAcessoBase, and
            ' without its error reporting.
            Using ctx = Variaveis.IniciaBase(Nothing, False)
                Dim Where As String = ""

                If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                    Where = "codigo=" & Codigo
                End If

                If Nome.Length > 0 Then

                    If Where.Length > 0 Then
                        Where += " and "
                    End If

                    Where += "nome='" + Nome.Replace("'", "''") + "'"

                End If

                Variaveis.StrSql = "Select NaoCalcularDifal from naturezaoperacao "

                If Where.Length > 0 Then
                    Variaveis.StrSql += " where " + Where

                End If

                Using ds = ctx.ObtemDataset(Variaveis.StrSql, "")

                    If ds.Tables(0).Rows.Count > 0 Then

                        ' Only the first matching row counts; a DBNull value makes CBool throw,
                        ' and the Catch leaves the result False.
                        NaoCalcularDifal = CBool(ds.Tables(0).Rows(0)("NaoCalcularDifal"))
                    End If

                End Using

            End Using

        Catch ex As Exception
            Dim TrataErro As TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim Linha() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString + vbCr + vbCr

            TrataErro.Metodo = "NaturezaFenravan.NaoCalcularDifal" + vbCr

            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" + vbCr + ex.Message, vbCritical, "Erro gerando Lista")
        End Try
    End Function

    ''' <summary>
    ''' Codigo 0 means insert; any other value updates the row with that codigo. Booleans are
    ''' written as -1 for True and 0 for False. Nome, CFOPPadrao and Origem are used without + "",
    ''' so Nothing there throws and the method returns False with GlErro set. The four Cfop/NomeNfe
    ''' fields store '' when Nothing.
    ''' </summary>
    Public Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza

        Dim Retorno As Boolean = False
        Variaveis.GlErro = ""
        Try

            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If

            If Natureza.Codigo = 0 Then
                ' Codigo is not in the column list, so the database must assign it; the new value
                ' is not read back into Natureza.
                Variaveis.StrSql = "insert into naturezaoperacao (Nome,CFOPPadrao,LancaReceita,UsarFornecedor,origem,NaoCalcularDifal,CfopDentro,CfopFora,CfopExterior,NomeNfe) values("

                Variaveis.StrSql += "'" + Natureza.Nome.Replace("'", "''") + "',"

                Variaveis.StrSql += "'" + Natureza.CFOPPadrao.Replace("'", "''") + "',"

                ' IIf returns Object, and & turns it into text, so True appends "-1,".
                Variaveis.StrSql += IIf(Natureza.LancaReceita, -1, 0) & ","
                Variaveis.StrSql += IIf(Natureza.UsarFornecedor, -1, 0) & ","
                Variaveis.StrSql += "'" + Natureza.Origem.Replace("'", "''") + "',"
                Variaveis.StrSql += IIf(Natureza.NaoCalcularDifal, -1, 0) & ","
                Variaveis.StrSql += "'" + (Natureza.CfopDentro + "").Replace("'", "''") + "',"
                Variaveis.StrSql += "'" + (Natureza.CfopFora + "").Replace("'", "''") + "',"
                Variaveis.StrSql += "'" + (Natureza.CfopExterior + "").Replace("'", "''") + "',"
                Variaveis.StrSql += "'" + (Natureza.NomeNfe + "").Replace("'", "''") + "')"

            Else
                Variaveis.StrSql = "Update naturezaoperacao set "

                Variaveis.StrSql += "Nome='" + Natureza.Nome.Replace("'", "''") + "',"

                Variaveis.StrSql += "LancaReceita=" & IIf(Natureza.LancaReceita, -1, 0) & ","
                Variaveis.StrSql += "UsarFornecedor=" & IIf(Natureza.UsarFornecedor, -1, 0) & ","
                Variaveis.StrSql += "Origem='" + Natureza.Origem.Replace("'", "''") + "',"
                Variaveis.StrSql += "CFOPPadrao='" + Natureza.CFOPPadrao.Replace("'", "''") + "',"
                Variaveis.StrSql += "NaoCalcularDifal=" & IIf(Natureza.NaoCalcularDifal, -1, 0)
                Variaveis.StrSql += ",CfopDentro='" + (Natureza.CfopDentro + "").Replace("'", "''") + "'"
                Variaveis.StrSql += ",CfopFora='" + (Natureza.CfopFora + "").Replace("'", "''") + "'"
                Variaveis.StrSql += ",CfopExterior='" + (Natureza.CfopExterior + "").Replace("'", "''") + "'"
                Variaveis.StrSql += ",NomeNfe='" + (Natureza.NomeNfe + "").Replace("'", "''") + "'"
                ' When the codigo matches no row, the update changes nothing; the result then
                ' depends only on ExecutaSql.
                Variaveis.StrSql += " where codigo=" & Natureza.Codigo
            End If
            ' As in Exclui, the statement runs on Variaveis.ClAcesso while this Using only
            ' disposes the opened context.
            Using InciciaAcessoBase()

                If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, False, 0, False) Then
                    Retorno = True
                Else
                    Throw New Exception(Variaveis.ClAcesso.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception
            Variaveis.GlErro = ex.Message

        End Try
        Return Retorno

    End Function


    ''' <summary>
    ''' Fulfils the interface's Sub member by calling the public function and dropping the context
    ''' it returns.
    ''' </summary>
    Private Sub INaturezaOperacao_InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        InciciaAcessoBase()
    End Sub
End Class

Public Class NaturezaDralevel

End Class
