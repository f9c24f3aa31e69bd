' Records and lists invalidated NF-e number ranges in the numerosinutilizados table, with one
' class per system edition and a factory that picks among them by UtilNFe.Gl_SistemaImplementado.
' In each class here, Grava_Inutilizacao and Pesquisa_Inutilizacao first call InciciaAcessoBase to
' start the base through Variaveis, then put their SQL in the shared Variaveis.StrSql and run it
' through Variaveis.ClAcesso. Reads hand the rows to a private CriaLista that maps each row to a
' numerosinutilizados object; Inutilizadosindustrial reads a DataSet, the others a data reader. A
' failed read shows message boxes, is reported through BeltaRex.TratamentoErro and returns
' Nothing; a failed write returns False.
Imports BeltaRex
Imports AcessoDados
Imports System.Data.SqlClient
''' <summary>
''' FENRAVAN variant, read through a forward-only data reader. The other variants repeat this logic, so
''' a change to the SQL or to the column names usually has to be made in each of them.
''' </summary>
Public Class InutilizadosFenravan
    Implements Inumerosinutilizados

    ''' <summary>
    ''' Per-instance copy of the project name, refreshed from UtilNFe.Gl_NomeProjeto each time
    ''' NomeProjeto is set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the global name untouched, and the field then copies
            ' the global anyway. If the global holds "X", setting NomeProjeto to "" makes it
            ' return "X". A non-blank value changes the global for every other user of UtilNFe as
            ' well.
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            ' A failure here is reported and swallowed, so the calling method goes on and any
            ' later failure on the query surfaces in that method's own Try.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If ErroMsg.Length > 1 Then Local.LinhaErro = CInt(Val(ErroMsg(1)))
            Local.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Reads until Read returns False and leaves the reader open, so the caller must close it. On
    ''' any exception the partly built list is dropped and Nothing is returned instead.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of numerosinutilizados)
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            Dim nota As numerosinutilizados
            Do While Dr.Read
                nota = New numerosinutilizados
                ' Codigo is assigned without conversion, so it takes whatever type the provider
                ' returns. The other columns go through ToString, which turns a database null into
                ' an empty string.
                nota.Codigo = Dr("Codigo")
                ' The date becomes text through ToString, so its layout follows the current
                ' culture rather than the MM/dd/yy form used when writing.
                nota.data = Dr("data").ToString
                nota.Final = Dr("numerofinal").ToString
                nota.Inicio = Dr("numeroinicio").ToString
                nota.Justificativa = Dr("justificativa").ToString
                nota.Protocolo = Dr("protocolo").ToString
                nota.RespostaSefaz = Dr("RespostaSefaz").ToString
                Listanotas.Add(nota)
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Nothing, not an empty list, marks a failed read, so Pesquisa_Inutilizacao passes
            ' Nothing on to its caller.
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.crialista" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Listanotas
    End Function

    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        Try
            InciciaAcessoBase()
            ' Codigo is left out of the column list, so its value comes from the database side.
            ' The date sits between # delimiters, month first, with a two-digit year. The escaped
            ' slash stays literal whatever the culture's date separator, so 3 May 2024 becomes
            ' #05/03/24#. Each text value has its single quotes doubled to stay inside its
            ' literal, so O'Neil becomes 'O''Neil'.
            Variaveis.StrSql = "insert into numerosinutilizados (data,numeroinicio,numerofinal,justificativa,Protocolo,RespostaSefaz) " &
                            "values(#" & Format(DadosInutilizacao.data, "MM\/dd\/yy") & "#," &
                            "'" & Replace(DadosInutilizacao.Inicio, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Final, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Justificativa, "'", "''") & "'," & "'" & Replace(DadosInutilizacao.Protocolo, "'", "''") & "','" & Replace(DadosInutilizacao.RespostaSefaz, "'", "''") & "')"
            ' Returns the Boolean result of ExecutaSql unchanged.
            If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, 0, False) Then Return True Else Return False
        Catch ex As Exception
            ' Unlike the read path, a write failure shows no message and is not reported, so False
            ' is the caller's only sign of it.
            Return False
        End Try
    End Function

    Public Function Pesquisa_Inutilizacao(Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim DrDadosNota As IDataReader = Nothing
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            InciciaAcessoBase()
            ' The date filter applies only when both bounds are non-empty. If DataI is
            ' "01/03/2024" and dataF is "", the unfiltered query runs and every row is returned.
            ' And does not short-circuit, so a Nothing argument throws here and lands in the
            ' Catch.
            If DataI.Length > 0 And dataF.Length > 0 Then
                ' CDate parses each bound with the current culture, then Format rewrites it month
                ' first for the SQL. Between includes both end dates.
                Variaveis.StrSql = "Select * from numerosinutilizados where data Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "# order by codigo"
            Else
                Variaveis.StrSql = "Select * from numerosinutilizados order by codigo"
            End If
            ' The reader from ObtemDataRead is consumed entirely by CriaLista before it is closed.
            DrDadosNota = Variaveis.ClAcesso.ObtemDataRead(Variaveis.StrSql, False)
            Listanotas = CriaLista(DrDadosNota)
            DrDadosNota.Close()

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Failure yields Nothing after two message boxes and a TratamentoErro report, so
            ' callers must check for Nothing.
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        Finally
            Try
                DrDadosNota.Close()
            Catch ex As Exception
            End Try
        End Try
        ' On success with no matching rows, this is an empty list, not Nothing.
        Return Listanotas
    End Function
End Class
''' <summary>
''' Industrial variant with the same SQL and column mapping, but it loads the whole result into a
''' DataSet before building the list.
''' </summary>
Public Class Inutilizadosindustrial
    Implements Inumerosinutilizados

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If ErroMsg.Length > 1 Then Local.LinhaErro = CInt(Val(ErroMsg(1)))
            Local.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first table of the DataSet, by row index. An empty table gives an empty list,
    ''' and any exception gives Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of numerosinutilizados)
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            Dim nota As numerosinutilizados
            With Dr.Tables(0)
                For i = 0 To .Rows.Count - 1
                    nota = New numerosinutilizados
                    ' Column names must match the table exactly as in the reader variants. A
                    ' missing column throws and turns the whole result into Nothing.
                    nota.Codigo = .Rows(i)("Codigo")
                    nota.data = .Rows(i)("data").ToString
                    nota.Final = .Rows(i)("numerofinal").ToString
                    nota.Inicio = .Rows(i)("numeroinicio").ToString
                    nota.Justificativa = .Rows(i)("justificativa").ToString
                    nota.Protocolo = .Rows(i)("protocolo").ToString
                    nota.RespostaSefaz = .Rows(i)("RespostaSefaz").ToString
                    Listanotas.Add(nota)
                Next
            End With

        Catch ex As Exception
            MsgBox(ex.ToString)
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaFabrica.crialista" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Listanotas
    End Function

    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        Try
            InciciaAcessoBase()
            ' Same insert text as the other variants, with the same date format and quote
            ' doubling.
            Variaveis.StrSql = "insert into numerosinutilizados (data,numeroinicio,numerofinal,justificativa,Protocolo,RespostaSefaz) " &
                            "values(#" & Format(DadosInutilizacao.data, "MM\/dd\/yy") & "#," &
                            "'" & Replace(DadosInutilizacao.Inicio, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Final, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Justificativa, "'", "''") & "'," & "'" & Replace(DadosInutilizacao.Protocolo, "'", "''") & "','" & Replace(DadosInutilizacao.RespostaSefaz, "'", "''") & "')"
            If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, 0, False) Then Return True Else Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Pesquisa_Inutilizacao(Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim Drdadosnotas As DataSet = Nothing
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            InciciaAcessoBase()
            ' Both bounds are required for the date filter here as well; otherwise every row is
            ' listed, ordered by codigo.
            If DataI.Length > 0 And dataF.Length > 0 Then
                Variaveis.StrSql = "Select * from numerosinutilizados where data Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "# order by codigo"
            Else
                Variaveis.StrSql = "Select * from numerosinutilizados order by codigo"
            End If
            ' The DataSet already holds every row in memory, so no connection-bound reader has to
            ' stay open while CriaLista runs.
            Drdadosnotas = Variaveis.ClAcesso.ObtemDataset(Variaveis.StrSql, "")
            Listanotas = CriaLista(Drdadosnotas)
            ' The DataSet is disposed once the list is built; the list holds independent objects
            ' and does not depend on it.
            Drdadosnotas.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Same failure contract as the other variants: Nothing after messages and a
            ' TratamentoErro report.
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaFabrica.Pesquisa_Codigo" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        Finally
            Try
                Drdadosnotas.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Listanotas
    End Function
End Class
''' <summary>
''' Dralevel variant, using the same data reader approach as FENRAVAN.
''' </summary>
Public Class InutilizadosDralevel
    Implements Inumerosinutilizados

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If ErroMsg.Length > 1 Then Local.LinhaErro = CInt(Val(ErroMsg(1)))
            Local.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Same reader mapping as in InutilizadosFenravan; the caller closes the reader.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of numerosinutilizados)
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            Dim nota As numerosinutilizados
            Do While Dr.Read
                nota = New numerosinutilizados
                nota.Codigo = Dr("Codigo")
                nota.data = Dr("data").ToString
                nota.Final = Dr("numerofinal").ToString
                nota.Inicio = Dr("numeroinicio").ToString
                nota.Justificativa = Dr("justificativa").ToString
                nota.Protocolo = Dr("protocolo").ToString
                nota.RespostaSefaz = Dr("RespostaSefaz").ToString
                Listanotas.Add(nota)
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.crialista" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Listanotas
    End Function

    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        Try
            InciciaAcessoBase()
            Variaveis.StrSql = "insert into numerosinutilizados (data,numeroinicio,numerofinal,justificativa,Protocolo,RespostaSefaz) " &
                            "values(#" & Format(DadosInutilizacao.data, "MM\/dd\/yy") & "#," &
                            "'" & Replace(DadosInutilizacao.Inicio, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Final, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Justificativa, "'", "''") & "'," & "'" & Replace(DadosInutilizacao.Protocolo, "'", "''") & "','" & Replace(DadosInutilizacao.RespostaSefaz, "'", "''") & "')"
            If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, 0, False) Then Return True Else Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same query choice as the FENRAVAN variant. Here the reader is closed only inside the Try,
    ''' with no Finally block.
    ''' </summary>
    Public Function Pesquisa_Inutilizacao(Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim DrDadosNota As IDataReader
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            InciciaAcessoBase()
            If DataI.Length > 0 And dataF.Length > 0 Then
                Variaveis.StrSql = "Select * from numerosinutilizados where data Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "# order by codigo"
            Else
                Variaveis.StrSql = "Select * from numerosinutilizados order by codigo"
            End If
            DrDadosNota = Variaveis.ClAcesso.ObtemDataRead(Variaveis.StrSql, False)
            Listanotas = CriaLista(DrDadosNota)
            DrDadosNota.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' As in the other variants, failure returns Nothing, not an empty list.
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try
        Return Listanotas
    End Function
End Class
Public MustInherit Class FabricaNumerosInutilizados
    ''' <summary>
    ''' Picks the storage class for the configured system. The name is compared after ToUpper, so
    ''' "Fenravan" and "FENRAVAN" select the same class. Any other name, including an empty one, yields
    ''' Nothing, so callers must check the result before use.
    ''' </summary>
    Public Shared Function CriaNotaFiscal() As Inumerosinutilizados
        ' Gl_SistemaImplementado must be set before this call, since ToUpper on Nothing throws and
        ' there is no Try here. Each call builds a new instance; nothing is cached.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New InutilizadosSelvinix


            Case "FENRAVAN"
                Return New InutilizadosFenravan
            Case "FABRICA"
                Return New Inutilizadosindustrial


            Case "DRALEVEL"
                Return New InutilizadosDralevel

            Case "AUTOPECAS"
                Return New InutilizacaoAutoPecas
            ' An unknown system name gives Nothing, so code that calls methods on the result
            ' without checking fails with a null reference.
            Case Else
                Return Nothing
        End Select
    End Function


End Class
''' <summary>
''' Selvinix variant, using the same data reader approach as FENRAVAN.
''' </summary>
Public Class InutilizadosSelvinix
    Implements Inumerosinutilizados
    ''' <summary>
    ''' Same role as the fields in the other variants: a per-instance copy of the global project
    ''' name.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto

        End Set
    End Property

    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If ErroMsg.Length > 1 Then Local.LinhaErro = CInt(Val(ErroMsg(1)))
            Local.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Same mapping rules as the other reader variants: nulls become empty strings, and any
    ''' exception discards the list.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of numerosinutilizados)
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            Dim nota As numerosinutilizados
            Do While Dr.Read
                nota = New numerosinutilizados
                nota.Codigo = Dr("Codigo")
                nota.data = Dr("data").ToString
                nota.Final = Dr("numerofinal").ToString
                nota.Inicio = Dr("numeroinicio").ToString
                nota.Justificativa = Dr("justificativa").ToString
                nota.Protocolo = Dr("protocolo").ToString
                nota.RespostaSefaz = Dr("RespostaSefaz").ToString
                Listanotas.Add(nota)
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.crialista" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Listanotas
    End Function

    ''' <summary>
    ''' Builds the same insert as the other variants, so the table layout must match in every
    ''' edition's database.
    ''' </summary>
    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        Try
            InciciaAcessoBase()
            Variaveis.StrSql = "insert into numerosinutilizados (data,numeroinicio,numerofinal,justificativa,Protocolo,RespostaSefaz) " &
                            "values(#" & Format(DadosInutilizacao.data, "MM\/dd\/yy") & "#," &
                            "'" & Replace(DadosInutilizacao.Inicio, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Final, "'", "''") & "'," &
                            "'" & Replace(DadosInutilizacao.Justificativa, "'", "''") & "'," & "'" & Replace(DadosInutilizacao.Protocolo, "'", "''") & "','" & Replace(DadosInutilizacao.RespostaSefaz, "'", "''") & "')"
            If Variaveis.ClAcesso.ExecutaSql(Variaveis.StrSql, 0, False) Then Return True Else Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Declared as Nothing so the Finally block can reach the reader even when ObtemDataRead was
    ''' never reached.
    ''' </summary>
    Public Function Pesquisa_Inutilizacao(Optional ByVal DataI As String = "", Optional ByVal dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim DrDadosNota As IDataReader = Nothing
        Dim Listanotas As New List(Of numerosinutilizados)
        Try
            InciciaAcessoBase()
            If DataI.Length > 0 And dataF.Length > 0 Then
                Variaveis.StrSql = "Select * from numerosinutilizados where data Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "# order by codigo"
            Else
                Variaveis.StrSql = "Select * from numerosinutilizados order by codigo"
            End If
            ' The reader goes straight to CriaLista, and the list it returns is returned unchanged
            ' when no exception occurs.
            DrDadosNota = Variaveis.ClAcesso.ObtemDataRead(Variaveis.StrSql, False)
            Listanotas = CriaLista(DrDadosNota)
            DrDadosNota.Close()

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Nothing signals a failed read to callers, as in every variant here.
            Listanotas = Nothing
            Dim ErroMsg As String() = Split(ex.ToString.ToUpper, "LINE")
            Dim Local As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Local.DescricaoErro = ex.ToString & vbCr & vbCr
            Local.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            Local.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        Finally
            Try
                DrDadosNota.Close()
            Catch ex As Exception
            End Try
        End Try
        ' Returns the list built from the rows, or Nothing if any step above failed.
        Return Listanotas
    End Function
End Class
