' Provides the same IArquivoXml operations as the OleDb class over any IDbConnection, with named @
' parameters instead of positional ones. Writes bind anonymous objects whose property names supply
' the values for the @ names; the XML goes as UTF-8 bytes and the date as formatted text. Reads
' build a WHERE clause from the non-empty filters and map each row back into an ArquivoXML,
' including the ChaveAcesso column. Failures are caught and logged through ControleErro, and only
' Incluir also raises AdoCliente_Erro.
Imports Dapper
Imports DecisaoControleErros
Imports BeltaRex.Percistencia
Imports System.Data

Public Class ArquivoFenravanDapper
    Inherits AdoBase
    Implements IArquivoXml

    Public Event AdoCliente_Erro(ByVal Descricao As String)

    ''' <summary>
    ''' Appended to the ArquivoXML table name in every statement; it is never reassigned after its
    ''' initializer.
    ''' </summary>
    Private ReadOnly _Sigla As String = ""

    Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    ''' <summary>
    ''' Routes IArquivoXml.Commit to the inherited Commit.
    ''' </summary>
    Private Sub IArquivoXml_Commit() Implements IArquivoXml.Commit
        Commit()
    End Sub

    Public Function Alterar(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Alterar
        Dim result = False
        Try
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0
            Dim strsql = "update ArquivoXML" & _Sigla & " set Arquivo=@Arquivo, Data=@Data, NF=@NF, tipo=@Operacao, evento=@NumeroEvento, ChaveAcesso=@ChaveAcesso where codigo=@ID"
            result = Execute(strsql, New With {.Arquivo = Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo), .Data = Format(CDate(ArquivoXML.Data), "yyyy/MM/dd"), .NF = ArquivoXML.NumeroNF, ArquivoXML.Operacao, ArquivoXML.NumeroEvento, ArquivoXML.ChaveAcesso, ArquivoXML.ID}) > 0
        Catch ex As Exception
            Dim Ex_Alterar As New ControleErro
            Ex_Alterar.ErroOcorrido("BeltaRex", "ArquivoFenravanDapper", ex.Message, "", "Alterar")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Uses the same bindings as Alterar, minus ID. Data is sent as yyyy/MM/dd text, so a value
    ''' CDate cannot read fails before the insert and is logged and reported through
    ''' AdoCliente_Erro.
    ''' </summary>
    Public Function Incluir(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Incluir
        Dim result = False
        Try
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0
            Dim B = System.Text.Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)
            Dim strsql = "Insert Into ArquivoXML" & _Sigla & "(Arquivo,Data,NF,tipo,evento,ChaveAcesso) Values (@Arquivo,@Data,@NF,@Operacao,@NumeroEvento,@ChaveAcesso)"
            result = Execute(strsql, New With {.Arquivo = B, .Data = Format(CDate(ArquivoXML.Data), "yyyy/MM/dd"), .NF = ArquivoXML.NumeroNF, ArquivoXML.Operacao, ArquivoXML.NumeroEvento, ArquivoXML.ChaveAcesso}) > 0
        Catch ex As Exception
            Dim Ex_Incluir As New ControleErro
            Ex_Incluir.ErroOcorrido("BeltaRex", "ArquivoFenravanDapper", ex.Message, "", "Incluir")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Unlike the OleDb version, NF is matched exactly and only when NumeroNF is numeric, and Chave
    ''' filters on ChaveAcesso. On an exception the list holds the rows mapped before it.
    ''' </summary>
    Public Function Recuperar(DataI As String, DataF As String, NumeroNF As String, Operacao As TipoServico, Chave As String, InOperacao As String) As List(Of ArquivoXML) Implements IArquivoXml.Recuperar
        Dim resposta As New List(Of ArquivoXML)
        Dim reader As IEnumerable(Of IDictionary(Of String, Object))
        Try
            Dim strsql = "Select * From ArquivoXML" & _Sigla
            Dim condicoes As New List(Of String)
            Dim Param = New DynamicParameters
            ' And evaluates both sides; both dates must be non-empty for the BETWEEN filter to be
            ' added.
            If DataI.Length > 0 And DataF.Length > 0 Then
                condicoes.Add("(Data between @DataI and @DataF)")
                Param.Add("@DataI", CDate(DataI))
                Param.Add("@DataF", CDate(DataF))
            End If
            If IsNumeric(NumeroNF) Then
                condicoes.Add("NF=@NF")
                Param.Add("@NF", NumeroNF)
            End If
            If Operacao <> TipoServico.NaoSelecionado Then
                condicoes.Add("Tipo=@Tipo")
                Param.Add("@Tipo", CInt(Operacao))
            End If
            If Chave.Length > 0 Then
                condicoes.Add("ChaveAcesso=@Chave")
                Param.Add("@Chave", Chave)
            End If
            If InOperacao.Length > 0 Then
                Dim InOp = InOperacao.Split(",").Where(Function(s) IsNumeric(s.Trim)).Select(Function(s) CInt(s.Trim)).ToList
                ' The parsed integers are written into the SQL as literals rather than parameters,
                ' so "4, 7" gives Tipo in (4,7). Only values that passed IsNumeric and CInt reach
                ' the text.
                If InOp.Count > 0 Then condicoes.Add("Tipo in (" & String.Join(Of Integer)(",", InOp) & ")")
            End If

            If condicoes.Count > 0 Then
                strsql &= " Where " & String.Join(" and ", condicoes)
            End If
            reader = Query(Of IDictionary(Of String, Object))(strsql, Param)
            If Not reader Is Nothing Then
                For Each row As IDictionary(Of String, Object) In reader
                    Dim ArquivoXML As New ArquivoXML
                    ArquivoXML.ID = GetValorInteiro(row, "codigo")
                    Dim Objectarquivo = GetValor(row, "Arquivo")
                    If TypeOf Objectarquivo Is Byte() Then
                        ArquivoXML.Arquivo = System.Text.Encoding.UTF8.GetString(CType(Objectarquivo, Byte()))
                    Else
                        ArquivoXML.Arquivo = If(Objectarquivo, "").ToString
                    End If
                    ' Unlike the OleDb version, an empty Data column makes CDate throw, which ends
                    ' the loop and returns the rows mapped so far.
                    ArquivoXML.Data = Format(CDate(GetValorString(row, "Data")), "dd/MM/yyyy")
                    ArquivoXML.NumeroNF = GetValorString(row, "NF")
                    ArquivoXML.Operacao = CType(GetValorInteiro(row, "Tipo"), TipoServico)
                    ArquivoXML.NumeroEvento = GetValorInteiro(row, "evento")
                    ArquivoXML.ChaveAcesso = GetValorString(row, "ChaveAcesso")
                    resposta.Add(ArquivoXML)
                Next
            End If
        Catch ex As Exception
            Dim Ex_Recuperar As New ControleErro
            Ex_Recuperar.ErroOcorrido("BeltaRex", "ArquivoFenravanDapper", ex.Message, "", "Recuperar")
        End Try
        Return resposta
    End Function

    ''' <summary>
    ''' Writes a HistoricoNFE row with Cliente fixed to NFC-e. The date goes as yyyy-MM-dd text, a
    ''' different separator from the yyyy/MM/dd used for ArquivoXML rows.
    ''' </summary>
    Public Function Salva_Historico(ArquivoXML As ArquivoXML) As Boolean Implements IArquivoXml.Salva_Historico
        Dim result = False
        Try
            Dim strSql_Historico = "Insert Into HistoricoNFE(data,nf,chave,Retorno,Cliente,TipoNota) values(@Data,@NF,@Chave,@Retorno,@Cliente,@TipoNota)"
            result = Execute(strSql_Historico, New With {.Data = Format(CDate(ArquivoXML.Data), "yyyy-MM-dd"), .NF = ArquivoXML.NumeroNF, .Chave = ArquivoXML.ChaveAcesso, .Retorno = ArquivoXML.Arquivo, .Cliente = "NFC-e", ArquivoXML.TipoNota}) > 0
        Catch ex As Exception
            Dim Ex_Salva_Historico As New ControleErro
            Ex_Salva_Historico.ErroOcorrido("BeltaRex", "ArquivoFenravanDapper", ex.Message, "", "Salva_Historico")
        End Try
        Return result
    End Function
    Public Sub Rolback() Implements IArquivoXml.Rolback
    End Sub

End Class
