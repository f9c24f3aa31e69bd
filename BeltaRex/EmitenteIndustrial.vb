' Builds the Emitente list for this variant from the EMPRESA table, loaded whole into a DataSet.
' RecuperaDadosEmitente calls IniciaBase to put the connection class in ClAcesso, runs the query
' through it and passes the DataSet to CriaLista, which maps rows and fills defaults. Each of the
' three methods logs its own exceptions through ControleErro and raises ErroOcorrido with the
' message. Failures in CriaLista or RecuperaDadosEmitente make the caller receive Nothing instead
' of a list.
Imports LordeRio
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports Dapper

Public Class EmitenteIndustrial
    Implements IEmitente

    Public Event ErroOcorrido(ByVal Descricao As String)

    Private ClAcesso As AcessoDadosST
    Private Structure DadosCidade
        Dim Nome As String
        Dim Estado As String
        Dim Cod As String
    End Structure

    ''' <summary>
    ''' Maps only the first table of the DataSet, one Emitente per row in row order; an empty table
    ''' gives an empty list. This variant reads Fax, Responsavel and cnac but always leaves
    ''' InscricaoMunicipal empty. DBNull text becomes an empty string through ToString, while a null
    ''' or non-integer Codigo throws in CLng, discards the rows already added and returns Nothing.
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
                ' CPF is a constant for every row, not taken from the table.
                ClEmitente.CPF = "00000000000"
                ClEmitente.Bairro = DrEmitente.Tables(0).Rows(i).Item("BAIRRO").ToString
                ClEmitente.CEP = DrEmitente.Tables(0).Rows(i).Item("CEP").ToString
                ClEmitente.Fax = DrEmitente.Tables(0).Rows(i).Item("Fax").ToString
                ClEmitente.Estado = DrEmitente.Tables(0).Rows(i).Item("ESTADO").ToString
                ClEmitente.Numero = DrEmitente.Tables(0).Rows(i).Item("numero").ToString
                ClEmitente.Endereco = DrEmitente.Tables(0).Rows(i).Item("ENDERECO").ToString
                ClEmitente.InscricaoEstaduas = DrEmitente.Tables(0).Rows(i).Item("InscricaoEstadual").ToString
                ClEmitente.CodigoIndentificacaoConvenio = DrEmitente.Tables(0).Rows(i).Item("CodigoConvenio").ToString
                ClEmitente.CodigoIdentificacaoNaturezaOpercao = DrEmitente.Tables(0).Rows(i).Item("CodigoNaturezaInformacao").ToString
                ClEmitente.Complemento = DrEmitente.Tables(0).Rows(i).Item("Complemento").ToString
                ClEmitente.Telefone = DrEmitente.Tables(0).Rows(i).Item("FONE").ToString
                ClEmitente.Cidade = DrEmitente.Tables(0).Rows(i).Item("cidade").ToString
                ClEmitente.InscricaoMunicipal = ""
                ClEmitente.CNAC = DrEmitente.Tables(0).Rows(i).Item("cnac").ToString
                ClEmitente.Responsavel = DrEmitente.Tables(0).Rows(i).Item("Responsavel").ToString

                ' Blank or whitespace-only codes are replaced by the string "3", so " " becomes
                ' "3" and "7" stays "7".
                If ClEmitente.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ClEmitente.CodigoIndentificacaoConvenio = CStr(3)
                End If

                If ClEmitente.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    ClEmitente.CodigoIdentificacaoNaturezaOpercao = CStr(3)
                End If

                ' Non-numeric text or DBNull gives 0; a decimal such as "1.5" passes IsNumeric and
                ' CInt rounds it to even, giving 2.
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

            [ME].ErroOcorrido("BeltaRex", "EmitenteIndustrial", EX.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try

        Return ListaEmitente

    End Function

    ''' <summary>
    ''' Only fetches the connection class into ClAcesso, and logs under the method name
    ''' "InciciaAcessoBase", so log entries from this step carry that name. A failure is not
    ''' rethrown, so ClAcesso keeps its earlier value and the query in RecuperaDadosEmitente fails
    ''' next and is logged again.
    ''' </summary>
    Public Sub IniciaBase()
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
        Catch EX As Exception
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteIndustrial", EX.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try

    End Sub

    Public Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente = New Emitente


        Try
            IniciaBase()
            Dim strSQL As String = "Select * from EMPRESA"

            Dim Dr As DataSet
            ' The whole table is held in memory before CriaLista runs, so the connection is no
            ' longer needed while rows are mapped.
            Dr = ClAcesso.ObtemDataset(strSQL, "")
            ListaEmitente = CriaLista(Dr)
        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteIndustrial", EX.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try
        ' A failure logged inside CriaLista is not rethrown; it arrives here only as a Nothing
        ' return, so RecuperaDadosEmitente does not log it a second time.
        Return ListaEmitente

    End Function

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function

End Class
