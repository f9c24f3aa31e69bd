' Turns NaturezaNotaSaida rows into NaturezaOperacao objects for the INaturezaOperacao contract
' and writes edited objects back. The four query methods each call InciciaAcessoBase, build SQL in
' StrSql, fetch a DataSet through ClAcesso and map it with CriaLista. NaoCalcularDifal instead
' opens and disposes its own connection from Variaveis.IniciaBase. Exclui and SalvaNatureza run
' one statement through ClAcesso and report failure by returning False with the message in GlErro,
' while the readers log through TratamentoErro, show a dialog and return Nothing. StrSql, ClAcesso
' and GlErro are not declared in this class, so all these methods share them.
Imports System
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports AcessoDados.AcessoDadosST
''' <summary>
''' Operation-type handler for the AUTOPECAS and FENROTRO installations. It reads and writes the
''' NaturezaNotaSaida table.
''' </summary>
Public Class NaturezaAutoPecas
    Implements INaturezaOperacao

    ''' <summary>
    ''' Backing value for NomeProjeto; after each set it holds a copy of the global project name,
    ''' not necessarily the value passed in.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property NomeProjeto() As String Implements INaturezaOperacao.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the global unchanged, so the getter returns the
            ' previous global name: setting "" while the global is "X" makes NomeProjeto return
            ' "X".
            If Not String.IsNullOrWhiteSpace(value) Then BeltaRex.UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property


    ''' <summary>
    ''' Each listing method calls this before it queries. A failure is logged but not rethrown, so
    ''' the caller carries on after a failed start.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If arrerro.Length > 1 Then tratarerro.LinhaErro = CInt(Val(arrerro(1)))
            tratarerro.ProcessaErro()
        End Try
    End Sub


    Private Function CriaLista(ByVal Dr As DataSet) As List(Of NaturezaOperacao)
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            ' Only the first table of the DataSet is read, and rows keep the order the query
            ' returned.
            For j As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                With Dr.Tables(0).Rows(j)
                    Dim K As New NaturezaOperacao
                    K.Codigo = .Item("Codigo")
                    K.Nome = .Item("nome").ToString
                    K.Origem = .Item("Origem").ToString
                    K.CFOPPadrao = .Item("cfop").ToString
                    ' The column stores the negation of LancaReceita, so NaoGeraFinaceiro True
                    ' gives LancaReceita False, and a NULL also gives False. SalvaNatureza writes
                    ' the value back inverted.
                    If Not IsDBNull(.Item("NaoGeraFinaceiro")) Then
                        K.LancaReceita = Not .Item("NaoGeraFinaceiro")
                    Else
                        K.LancaReceita = False
                    End If
                    If Not IsDBNull(.Item("ImprimeFornecedor")) Then
                        K.UsarFornecedor = .Item("ImprimeFornecedor")
                    Else
                        K.UsarFornecedor = False
                    End If
                    If Not IsDBNull(.Item("NaoCalcularDifal")) Then
                        K.NaoCalcularDifal = .Item("NaoCalcularDifal")
                    Else
                        K.NaoCalcularDifal = False
                    End If

                    Lista.Add(K)

                End With
            Next
        Catch ex As Exception
            ' Any bad row throws away the whole list, so the caller gets Nothing instead of a
            ' partial list, after the error is logged and shown.
            Lista = Nothing
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "ListaNatureza.crialista" & vbCr
            If arrerro.Length > 1 Then tratarerro.LinhaErro = CInt(Val(arrerro(1)))
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Natureza:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try

        Return Lista
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim Ds As DataSet

        Dim Lista As New List(Of NaturezaOperacao)

        Try
            InciciaAcessoBase()
            StrSql = "Select * from NaturezaNotaSaida order by nome"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()
        Catch ex As Exception
            ' On failure the result is Nothing, not an empty list, so callers must test for
            ' Nothing before iterating.
            Lista = Nothing
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "NaturezaFenravan.ListaTodasNatureza" & vbCr
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        Finally
            ' On success Ds was already disposed in the Try. If ObtemDataset threw before Ds was
            ' assigned, Ds is Nothing here; this inner Try swallows either case.
            Try
                Ds.Dispose()
            Catch exDispose As Exception

            End Try

        End Try

        Return Lista

    End Function

    Public Function PesquisaNatureza_Codigo(ByVal Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim Ds As DataSet

        Dim Lista As New List(Of NaturezaOperacao)

        Try
            InciciaAcessoBase()
            ' Codigo is a Long, so it is concatenated as plain digits; a code with no row yields
            ' an empty list.
            StrSql = "Select * from NaturezaNotaSaida where codigo=" & Codigo
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()
        Catch ex As Exception
            Lista = Nothing
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "NaturezaFenravan.PesquisaNatureza_Codigo" & vbCr
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        Finally
            Try
                Ds.Dispose()
            Catch exDispose As Exception

            End Try
        End Try

        Return Lista
    End Function

    Public Function PesquisaNatureza_Nome(ByVal Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim Ds As DataSet

        Dim Lista As New List(Of NaturezaOperacao)

        Try
            InciciaAcessoBase()
            ' Prefix match with quotes doubled: Nome "D'Ag" becomes like 'D''Ag%'. An empty Nome
            ' gives like '%' and returns every row.
            StrSql = "Select * from NaturezaNotaSaida where nome like '" & Replace(Nome, "'", "''") & "%'"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()
        Catch ex As Exception
            Lista = Nothing
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "NaturezaFenravan.PesquisaNatureza_Nome" & vbCr
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        Finally
            Try
                Ds.Dispose()
            Catch exDispose As Exception

            End Try

        End Try

        Return Lista
    End Function

    Public Function PesquisaNatureza_Origem(ByVal Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim Ds As DataSet

        Dim Lista As New List(Of NaturezaOperacao)

        Try
            InciciaAcessoBase()
            ' Exact match on origem, restricted further to rows whose entrada column is 0.
            StrSql = "Select * from NaturezaNotaSaida where entrada=0 and origem='" & Replace(Origem, "'", "''") & "'"
            Ds = ClAcesso.ObtemDataset(StrSql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()
        Catch ex As Exception
            Lista = Nothing
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "NaturezaFenravan.PesquisaNatureza_Origem" & vbCr
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        Finally
            Try
                Ds.Dispose()
            Catch exDispose As Exception

            End Try

        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Unlike the listing methods, this does not call InciciaAcessoBase and uses ClAcesso as it
    ''' currently stands. Failure shows no dialog: it returns False and leaves the message in
    ''' GlErro.
    ''' </summary>
    Public Function Exclui(ByVal Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        Exclui = False
        GlErro = ""
        Try
            StrSql = "Delete From NaturezaNotaSaida where Codigo=" & Codigo
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) Then
                Exclui = True
            Else
                Throw New Exception(ClAcesso.ErroOcorrido)
            End If
        Catch ex As Exception
            GlErro = ex.Message
        End Try

    End Function

    Public Function NaoCalcularDifal(ByVal Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Dim Resultado As Boolean = False
        Try
            Using Cl = Variaveis.IniciaBase(Nothing, False)
                Dim Condicao As String = ""
                ' Builds an optional filter: Codigo 5 with Nome "Venda" gives codigo=5 and
                ' nome='Venda'. A Codigo of 0 or less adds no code filter.
                If IsNumeric(Codigo) AndAlso Codigo > 0 Then Condicao = "codigo=" & Codigo
                If Nome.Length > 0 Then
                    If Condicao.Length > 0 Then Condicao = Condicao & " and "
                    Condicao = Condicao & "nome='" & Nome.Replace("'", "''") & "'"
                End If
                StrSql = "Select NaoCalcularDifal from NaturezaNotaSaida "
                ' With no code and an empty name there is no where clause, and the answer comes
                ' from the first row of the whole table.
                If Condicao.Length > 0 Then StrSql = StrSql & " where " & Condicao
                Using Ds = Cl.ObtemDataset(StrSql, "")
                    If Ds.Tables(0).Rows.Count > 0 Then
                        ' A NULL in this column cannot convert to Boolean. It raises an exception
                        ' that the Catch logs, and the method returns False.
                        Resultado = Ds.Tables(0).Rows(0)("NaoCalcularDifal")
                    End If
                End Using
            End Using


        Catch ex As Exception
            Dim tratarerro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim arrerro() As String = Split(ex.ToString().ToUpper(), "LINE")
            tratarerro.DescricaoErro = ex.ToString() & vbCr & vbCr
            tratarerro.Metodo = "NaturezaFenravan.NaoCalcularDifal" & vbCr
            tratarerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro gerando Lista")
        End Try

        Return Resultado
    End Function

    Public Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        SalvaNatureza = False
        GlErro = ""
        Try
            If IsDBNull(Natureza.NaoCalcularDifal) Then Natureza.NaoCalcularDifal = True

            ' Codigo 0 means a new row is inserted; any other code rewrites the row with that
            ' code.
            If Natureza.Codigo = 0 Then
                StrSql = "insert into NaturezaNotaSaida (Nome,CFOP,NaoGeraFinaceiro,ImprimeFornecedor,origem,NaoCalcularDifal) values("
                StrSql = StrSql & "'" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql = StrSql & "'" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                ' Booleans are written as -1 for true and 0 for false. NaoGeraFinaceiro takes the
                ' inverse of LancaReceita, so LancaReceita True stores 0, matching how CriaLista
                ' reads it.
                StrSql = StrSql + (IIf(Natureza.LancaReceita, 0, -1) & ",")
                StrSql = StrSql + (IIf(Natureza.UsarFornecedor, -1, 0) & ",")
                StrSql = StrSql & "'" & Natureza.Origem.Replace("'", "''") & "',"
                StrSql = StrSql + (IIf(Natureza.NaoCalcularDifal, -1, 0) & ")")
            Else
                StrSql = "Update NaturezaNotaSaida set "
                StrSql = StrSql & "Nome='" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql = StrSql + ("NaoGeraFinaceiro=" & IIf(Natureza.LancaReceita, 0, -1) & ",")
                StrSql = StrSql + ("ImprimeFornecedor=" & IIf(Natureza.UsarFornecedor, -1, 0) & ",")
                StrSql = StrSql & "Origem='" & Natureza.Origem.Replace("'", "''") & "',"
                StrSql = StrSql & "CFOP='" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                StrSql = StrSql + ("NaoCalcularDifal=" & IIf(Natureza.NaoCalcularDifal, -1, 0))
                StrSql = StrSql & " where codigo=" & Natureza.Codigo
            End If
            ' When ExecutaSql returns False, its ErroOcorrido text is rethrown so that it lands in
            ' GlErro. A Nothing Nome, CFOPPadrao or Origem also fails inside this Try and returns
            ' False the same way.
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) Then
                SalvaNatureza = True
            Else
                Throw New Exception(ClAcesso.ErroOcorrido)
            End If
        Catch ex As Exception
            GlErro = ex.Message
        End Try
    End Function
End Class
