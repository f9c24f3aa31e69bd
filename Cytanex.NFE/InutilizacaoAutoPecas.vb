' Keeps records of number ranges marked as unused in table numerosinutilizados, each with its
' start, end, justification, protocol and SEFAZ response, and exposes them through
' Inumerosinutilizados. Each public data call first runs InciciaAcessoBase, which calls IniciaBase
' and then uses the shared ClAcesso object. Grava_Inutilizacao builds one INSERT as SQL text.
' Pesquisa_Inutilizacao builds a SELECT and passes the reader to CriaLista, which turns each row
' into a numerosinutilizados object. NomeProjeto reads and writes the project name held in
' BeltaRex.UtilNFe.
Imports BeltaRex

Public Class InutilizacaoAutoPecas
    Implements Inumerosinutilizados
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String


    ''' <summary>
    ''' A blank or whitespace value leaves the shared Gl_NomeProjeto as it was. The local field is
    ''' always recopied from the shared value. So if "A" was set earlier and "" is set now, reading
    ''' the property still gives "A".
    ''' </summary>
    Public Property NomeProjeto As String Implements Inumerosinutilizados.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Failures from IniciaBase are reported through TratamentoErro and are not rethrown. The
    ''' caller carries on and finds any problem later, when it uses ClAcesso.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements Inumerosinutilizados.InciciaAcessoBase
        Try
            IniciaBase()
        Catch ex As Exception
            Dim ControleErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            Dim NumLinha As Integer
            If LinhaErro.Length > 1 AndAlso Integer.TryParse(Split(LinhaErro(1).Trim, vbCr)(0), NumLinha) Then ControleErro.LinhaErro = NumLinha
            ControleErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Reads Dr until it is exhausted and does not close it, because the caller owns it. Text
    ''' columns pass through ToString, so a DBNull value becomes "".
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader) As List(Of numerosinutilizados)
        Dim Lista As New List(Of numerosinutilizados)
        Dim Listatemp As numerosinutilizados

        Try
            While Dr.Read
                Listatemp = New numerosinutilizados
                Listatemp.Codigo = Dr("Codigo")
                ' A null data column turns into "" here, and CDate rejects it. Control then goes
                ' to the Catch, which discards the whole list.
                Listatemp.data = CDate(Dr("data").ToString)
                Listatemp.Final = Dr("numerofinal").ToString
                Listatemp.Inicio = Dr("numeroinicio").ToString
                Listatemp.Justificativa = Dr("justificativa").ToString
                Listatemp.Protocolo = Dr("protocolo").ToString
                Listatemp.RespostaSefaz = Dr("RespostaSefaz").ToString
                Lista.Add(Listatemp)

            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On any failure the caller gets Nothing, not a partial list. Pesquisa_Inutilizacao
            ' passes that Nothing straight back.
            Lista = Nothing
            Dim ControleErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaSelvinix.crialista" & vbCr
            ControleErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Grava Dados na Tabela de Notas Inutilizadas
    ''' </summary>
    ''' <param name="DadosInutilizacao">Objeto com os dados para incluir</param>
    ''' <returns>True se incluir</returns>
    Public Function Grava_Inutilizacao(DadosInutilizacao As numerosinutilizados) As Boolean Implements Inumerosinutilizados.Grava_Inutilizacao
        ' Returns True only when ClAcesso.ExecutaSql reports success. Any exception, including one
        ' from building the SQL, gives False without a message. Codigo is not written.
        Grava_Inutilizacao = False
        Try
            InciciaAcessoBase()
            ' The backslash makes the slashes literal whatever the current culture's date
            ' separator is, so the date always goes out as month/day/two-digit year between #
            ' marks. Single quotes in each text field are doubled so they stay inside the '…'
            ' literals.
            StrSql = "insert into numerosinutilizados (data,numeroinicio,numerofinal,justificativa,Protocolo,RespostaSefaz ) " &
        "values(#" & Format(DadosInutilizacao.data, "MM\/dd\/yy") & "#,'" & Replace(DadosInutilizacao.Inicio, "'", "''") & "','" & Replace(DadosInutilizacao.Final, "'", "''") & "','" &
        Replace(DadosInutilizacao.Justificativa, "'", "''") & "','" & Replace(DadosInutilizacao.Protocolo, "'", "''") & "','" & Replace(DadosInutilizacao.RespostaSefaz, "'", "''") & "')"
            If ClAcesso.ExecutaSql(StrSql, False, 0, False) Then
                Grava_Inutilizacao = True
            Else
                Grava_Inutilizacao = False
            End If
        Catch ex As Exception
            Grava_Inutilizacao = False
        End Try
    End Function

    ''' <summary>
    ''' Retorna uma lista de Inutilizacoes  para o Periodo Pesquisado
    ''' </summary>
    ''' <param name="DataI">Data Inicio</param>
    ''' <param name="dataF">Data fim </param>
    Public Function Pesquisa_Inutilizacao(Optional DataI As String = "", Optional dataF As String = "") As List(Of numerosinutilizados) Implements Inumerosinutilizados.Pesquisa_Inutilizacao
        Dim Dr As IDataReader
        Dim Lista As New List(Of numerosinutilizados)
        Try
            InciciaAcessoBase()

            ' The Between filter is applied only when both dates are given. If either is empty,
            ' every row is returned, ordered by codigo.
            If DataI.Length > 0 And dataF.Length > 0 Then
                StrSql = "Select * from numerosinutilizados where data Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# And #" & Format(CDate(dataF), "MM\/dd\/yy") & "# order by codigo"
            Else
                StrSql = "Select * from numerosinutilizados order by codigo"
            End If
            Dr = ClAcesso.ObtemDataRead(StrSql, False)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Lista = Nothing
            Dim ControleErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim LinhaErro As String() = Split(ex.ToString.ToUpper, "LINE")
            ControleErro.DescricaoErro = ex.ToString & vbCr & vbCr
            ControleErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            ControleErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        Finally
            ' Closing again here covers the paths where the query or CriaLista threw. The empty
            ' Catch absorbs the error when Dr was never assigned or is already closed.
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

End Class
