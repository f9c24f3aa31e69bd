''' <summary>
''' Issuer registration data read from the EMPRESA table.
''' </summary>
Public Class EmitenteIndustrial
    Implements IEmitente
    Private Structure DadosCidade
        Friend Nome As String
        Friend Estado As String
        Friend Cod As String
    End Structure

    ''' <summary>
    ''' Builds one Emitente for each EMPRESA row. Any failure returns Nothing instead of a partial
    ''' list and shows a message box.
    ''' </summary>
    Private Function CriaLista(ByVal DrEmitente As DataSet) As List(Of Emitente)

        ' Starting from an empty list means an EMPRESA table with no rows gives an empty list.
        ' Nothing is returned only when the Catch runs.
        Dim Lista As New List(Of Emitente)

        Try

            ' Each row becomes one Emitente, kept in the dataset's row order. A DBNull column
            ' turns into an empty string through ToString, so only Codigo can make a row fail on a
            ' missing value.
            For cont = 0 To DrEmitente.Tables(0).Rows.Count - 1
                Dim cliente As New Emitente

                ' CLng throws on an empty or non-numeric Codigo, which sends the whole load to the
                ' Catch.
                cliente.Codigo = CLng(DrEmitente.Tables(0).Rows(cont)("Codigo").ToString)
                ' The column and property names differ: RAZAO fills Nome, CGC fills CNPJ and FONE
                ' fills Telefone. A renamed column makes the indexer throw, and the whole list is
                ' then lost.
                cliente.Nome = DrEmitente.Tables(0).Rows(cont)("RAZAO").ToString
                cliente.CNPJ = DrEmitente.Tables(0).Rows(cont)("CGC").ToString
                ' CPF is always eleven zeros, and the issuer is identified by CNPJ.
                ' InscricaoMunicipal is always empty.
                cliente.CPF = "00000000000"
                cliente.Bairro = DrEmitente.Tables(0).Rows(cont)("BAIRRO").ToString
                cliente.CEP = DrEmitente.Tables(0).Rows(cont)("CEP").ToString
                cliente.Fax = DrEmitente.Tables(0).Rows(cont)("Fax").ToString
                cliente.Estado = DrEmitente.Tables(0).Rows(cont)("ESTADO").ToString
                cliente.Numero = DrEmitente.Tables(0).Rows(cont)("numero").ToString
                cliente.Endereco = DrEmitente.Tables(0).Rows(cont)("ENDERECO").ToString
                cliente.InscricaoEstaduas = DrEmitente.Tables(0).Rows(cont)("InscricaoEstadual").ToString
                cliente.CodigoIndentificacaoConvenio = DrEmitente.Tables(0).Rows(cont)("CodigoConvenio").ToString
                cliente.CodigoIdentificacaoNaturezaOpercao = DrEmitente.Tables(0).Rows(cont)("CodigoNaturezaInformacao").ToString
                cliente.Complemento = DrEmitente.Tables(0).Rows(cont)("Complemento").ToString
                cliente.Telefone = DrEmitente.Tables(0).Rows(cont)("FONE").ToString
                cliente.Cidade = DrEmitente.Tables(0).Rows(cont)("cidade").ToString
                cliente.InscricaoMunicipal = ""
                cliente.CNAC = DrEmitente.Tables(0).Rows(cont)("cnac").ToString

                cliente.Responsavel = DrEmitente.Tables(0).Rows(cont)("Responsavel").ToString
                ' A blank convenio code or natureza code falls back to 3.
                If cliente.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    cliente.CodigoIndentificacaoConvenio = 3
                End If
                If cliente.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    cliente.CodigoIdentificacaoNaturezaOpercao = 3
                End If
                Lista.Add(cliente)

            Next

        Catch ex As Exception
            ' Entries added before the failing row are thrown away with the list, so callers see
            ' either every row or none.
            Lista = Nothing
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Empresafabrica.PCrialista" & vbCr
            tr.ProcessaErro()
            ' The box is shown after the error has been logged. Because MsgBox is modal, the
            ' caller waits here until it is dismissed.
            MsgBox("Ocorreu o seguinte erro criando a Lista de emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista de emitente")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Returns the AcessoDadosST that IniciaBase produces. When IniciaBase throws, the Catch logs
    ''' the error and the function falls through to its end. A Visual Basic function then returns
    ''' Nothing, so callers must check for it.
    ''' </summary>
    Public Function InciciaAcessoBase() As AcessoDados.AcessoDadosST Implements IEmitente.InciciaAcessoBase
        Try

            Return IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            ' Pos(1) is the trace text that follows the first "LINE" marker.
            tr.Metodo = "ClienteSelvinix.InciciaAcessoBase" & vbCr
            If Pos.Length > 1 Then tr.LinhaErro = CInt(Val(Pos(1)))

            tr.ProcessaErro()

        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing after showing a message when the query fails. It also returns Nothing when
    ''' CriaLista fails.
    ''' </summary>
    Public Function RecuperaDadosEmitente() As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim ListaEmitente As New List(Of Emitente)
        Dim DrFilial As DataSet
        Dim Emitente As New Emitente
        Try

            ' IniciaBase is called directly here, not through InciciaAcessoBase. A connection
            ' failure therefore reaches this method's Catch and shows a message box, instead of
            ' only being logged and swallowed.
            Call IniciaBase(Nothing, False)

            ' Select * keeps every column that CriaLista reads by name in the result.
            StrSql = "Select * from EMPRESA"

            DrFilial = ClAcesso.ObtemDataset(StrSql, "")

            ' CriaLista handles its own exceptions. A mapping error there returns Nothing and
            ' shows CriaLista's message box, so this Catch handles only query and connection
            ' failures.
            ListaEmitente = CriaLista(DrFilial)

        Catch ex As Exception
            ListaEmitente = Nothing
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Pos() As String = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "EmitenteFabrica.RecuperaDadosEmitente" & vbCr
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando os dados do Emitente")
        End Try

        Return ListaEmitente

    End Function

    ''' <summary>
    ''' An empty body makes this return Nothing. AtualizaNossoNumero below likewise returns False.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, Conta As String) As List(Of PContaBanco) Implements IEmitente.Recupera_Dados_Conta
    End Function

    Public Function AtualizaNossoNumero(Conta As String) As Boolean Implements IEmitente.AtualizaNossoNumero
    End Function

    ''' <summary>
    ''' Holds the project name as it stood the last time NomeProjeto was set. The getter does not
    ''' read UtilNFe again.
    ''' </summary>
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements IEmitente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' Whitespace counts as blank here. If another class set the shared name to "X",
            ' assigning "" here leaves "X" in place, and NomeProjeto then reads "X".
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class
