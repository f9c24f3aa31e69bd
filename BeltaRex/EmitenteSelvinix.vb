' Builds the Emitente list for this variant from the empresa table of an Access database.
' RecuperaDadosEmitente asks Inciciar_Acesso_Base for a named connection instance, loads the table
' into a DataSet and passes it to CriaLista. CriaLista turns each row into an Emitente with
' defaults for blank codes and a non-numeric CRT. The instance is then closed by name and
' disposed. Errors are logged through ControleErro and raised through ErroOcorrido, and the caller
' receives Nothing instead of a list.
Imports LordeRio
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports Dapper

Public Class EmitenteSelvinix
    Implements IEmitente

#Region "Variaveis"

    ''' <summary>
    ''' Raised with a readable message each time an error is logged, alongside the ControleErro
    ''' entry.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Descricao As String)
    Dim GlLocalAccess As String = ""
    Private Caminho_Aplicacao As String = ""
    ''' <summary>
    ''' The same name is used to create the instance in Inciciar_Acesso_Base and to close it in
    ''' RecuperaDadosEmitente, so both sides must keep using this constant.
    ''' </summary>
    Private Const NomeInstancia As String = "Access"
#End Region

    Private Structure DadosCidade
        Dim Nome As String
        Dim Estado As String
        Dim Cod As String
    End Structure

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Maps only the first table, one Emitente per row; zero rows give an empty list. This variant
    ''' reads every text column it sets, including InscricaoMunicipal, cnac and Responsavel, and
    ''' DBNull values become empty strings. A null or non-integer Codigo, or a column name the table
    ''' lacks, throws, drops the rows already added and returns Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal DrEmitente As DataSet) As List(Of Emitente)

        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente

        Try
            For i As Integer = 0 To DrEmitente.Tables(0).Rows.Count - 1
                ClEmitente = New Emitente
                ClEmitente.Codigo = CLng(DrEmitente.Tables(0).Rows(i).Item("Codigo").ToString)
                ClEmitente.Nome = DrEmitente.Tables(0).Rows(i).Item("RAZAO").ToString
                ClEmitente.CNPJ = DrEmitente.Tables(0).Rows(i).Item("CGC").ToString
                ClEmitente.CPF = "00000000000"
                ClEmitente.Bairro = DrEmitente.Tables(0).Rows(i).Item("BAIRRO").ToString
                ClEmitente.CEP = DrEmitente.Tables(0).Rows(i).Item("CEP").ToString
                ClEmitente.Fax = DrEmitente.Tables(0).Rows(i).Item("Fax").ToString
                ClEmitente.Estado = DrEmitente.Tables(0).Rows(i).Item("ESTADO").ToString
                ClEmitente.Numero = DrEmitente.Tables(0).Rows(i).Item("numero").ToString
                ClEmitente.Endereco = DrEmitente.Tables(0).Rows(i).Item("ENDERECO").ToString
                ClEmitente.CEP = DrEmitente.Tables(0).Rows(i).Item("CEP").ToString
                ClEmitente.InscricaoEstaduas = DrEmitente.Tables(0).Rows(i).Item("InscricaoEstadual").ToString
                ClEmitente.Complemento = DrEmitente.Tables(0).Rows(i).Item("Complemento").ToString
                ClEmitente.Telefone = DrEmitente.Tables(0).Rows(i).Item("FONE").ToString
                ClEmitente.Cidade = DrEmitente.Tables(0).Rows(i).Item("cidade").ToString
                ClEmitente.InscricaoMunicipal = DrEmitente.Tables(0).Rows(i).Item("InscricaoMunicipal").ToString
                ClEmitente.CNAC = DrEmitente.Tables(0).Rows(i).Item("cnac").ToString
                ClEmitente.Responsavel = DrEmitente.Tables(0).Rows(i).Item("Responsavel").ToString

                ClEmitente.CodigoIndentificacaoConvenio = DrEmitente.Tables(0).Rows(i).Item("CodigoConvenio").ToString
                ClEmitente.CodigoIdentificacaoNaturezaOpercao = DrEmitente.Tables(0).Rows(i).Item("CodigoNaturezaInformacao").ToString
                ' Blank or whitespace-only codes become the string "3": " " is replaced, "4" is
                ' kept.
                If ClEmitente.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ClEmitente.CodigoIndentificacaoConvenio = CStr(3)
                End If

                If ClEmitente.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    ClEmitente.CodigoIdentificacaoNaturezaOpercao = CStr(3)
                End If

                ' Non-numeric text or DBNull gives 0; "2.5" passes IsNumeric and CInt rounds it to
                ' even, giving 2.
                If IsNumeric(DrEmitente.Tables(0).Rows(i).Item("CRT").ToString) = True Then
                    ClEmitente.CRT = CInt(DrEmitente.Tables(0).Rows(i).Item("CRT").ToString)
                Else
                    ClEmitente.CRT = 0
                End If


                ListaEmitente.Add(ClEmitente)
            Next


        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteSelvinix", EX.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try

        Return ListaEmitente

    End Function

    ''' <summary>
    ''' Opens a named Access instance on the path from Variaveis. Any exception is passed on to the
    ''' caller, so RecuperaDadosEmitente logs the original error.
    ''' </summary>
    Private Function Inciciar_Acesso_Base() As AcessoDadosST
        Try

            Dim strLocalBase As String
            Dim TpBanco As AcessoDadosST.TipodoBanco

            strLocalBase = Variaveis.RecuperaLocalBaseAccess
            TpBanco = AcessoDadosST.TipodoBanco.Access
            Dim ClAcessoTemp As AcessoDadosST
            ClAcessoTemp = AcessoDadosST.CriaInstancia(NomeInstancia, TpBanco, "", strLocalBase, "", "", "")
            ' Utilitarios.tipoBanco is state shared outside this class; after each call it holds
            ' the type of this Access instance for any other code that reads it.
            Utilitarios.tipoBanco = ClAcessoTemp.TipoBanco
            ' The first argument is left out, so its declared default applies.
            ClAcessoTemp.AbreConexao(, True)
            Return ClAcessoTemp

        Catch EX As Exception
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Returns a new list built from a fresh connection instance on each call, without the ClAcesso
    ''' field used by the other emitente classes.
    ''' </summary>
    Public Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente = New Emitente

        Try
            Caminho_Aplicacao = CaminhoAplicacao

            Dim strSQL As String = "Select * from empresa"

            ' Disposal runs from the inside out: the DataSet is disposed once CriaLista has copied
            ' its values into Emitente objects, then the named instance is closed and the
            ' connection object disposed.
            Using ClAcessoTemp As AcessoDadosST = Inciciar_Acesso_Base()
                Using Dr As DataSet = ClAcessoTemp.ObtemDataset(strSQL, "")
                    ListaEmitente = CriaLista(Dr)
                End Using
                ' Runs only when ObtemDataset returns. If the query throws, the Using block still
                ' disposes the object, but the instance registered under NomeInstancia is not
                ' closed by this call.
                AcessoDadosST.FechaInstancia(NomeInstancia)
            End Using

        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteSelvinix", EX.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try
        ' A failure inside CriaLista does not throw; it reaches this line as Nothing and is not
        ' logged again here.
        Return ListaEmitente

    End Function

End Class
