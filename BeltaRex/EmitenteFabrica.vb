' Builds the Emitente list for this variant by streaming the EMPRESAS table through a data reader
' instead of loading a DataSet. RecuperaDadosEmitente calls InciciaAcessoBase to put the
' connection class in ClAcesso, then hands an open reader to CriaLista, which maps rows as it
' reads them. Each step logs its errors through ControleErro and also announces them through the
' ErroOcorrido event, and the caller receives Nothing instead of a list.
Imports LordeRio
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports Dapper

Public Class EmitenteFabrica
    Implements IEmitente
    ''' <summary>
    ''' Raised with a readable message after each logged error, so a listener can show it without
    ''' reading the log.
    ''' </summary>
    Public Event ErroOcorrido(ByVal Descricao As String)

    Private ClAcesso As AcessoDadosST

    Private Structure DadosCidade
        Dim Nome As String
        Dim Estado As String
        Dim Cod As String
    End Structure

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Makes a single forward pass, one Emitente per Read, so the reader must still be open and
    ''' cannot be reread afterwards. This variant takes the state registration from column "IE" and
    ''' CNAC from "cnac"; an unknown column name or a Codigo that CLng cannot convert throws,
    ''' discards rows already added and returns Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal DrEmitente As IDataReader) As List(Of Emitente)

        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente

        Try

            While DrEmitente.Read

                ClEmitente = New Emitente
                ClEmitente.Codigo = CLng(DrEmitente("Codigo").ToString)
                ClEmitente.Nome = DrEmitente("RAZAO").ToString
                ClEmitente.CNPJ = DrEmitente("CGC").ToString
                ClEmitente.CPF = "00000000000"
                ClEmitente.Bairro = DrEmitente("BAIRRO").ToString
                ClEmitente.CEP = DrEmitente("CEP").ToString
                ClEmitente.Estado = DrEmitente("ESTADO").ToString
                ClEmitente.Numero = DrEmitente("numero").ToString
                ClEmitente.Endereco = DrEmitente("ENDERECO").ToString
                ClEmitente.InscricaoEstaduas = DrEmitente("IE").ToString
                ClEmitente.Telefone = DrEmitente("FONE").ToString
                ClEmitente.Cidade = DrEmitente("cidade").ToString
                ClEmitente.InscricaoMunicipal = DrEmitente("InscricaoMunicipal").ToString
                ClEmitente.CNAC = DrEmitente("cnac").ToString

                ' "3" gives 3, "2.5" gives 2 because CInt rounds to even, and "" or non-numeric
                ' text gives 0.
                If IsNumeric(DrEmitente("CRT").ToString) = True Then
                    ClEmitente.CRT = CInt(DrEmitente("CRT").ToString)
                Else
                    ClEmitente.CRT = 0
                End If


                ListaEmitente.Add(ClEmitente)

            End While

        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteFabrica", EX.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try

        Return ListaEmitente

    End Function

    ''' <summary>
    ''' Only fetches the connection class into ClAcesso. A failure is logged and raised but not
    ''' rethrown, so ClAcesso keeps its earlier value, Nothing on a first call; its use in
    ''' RecuperaDadosEmitente then throws, and that error is logged and raised a second time.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try


            ClAcesso = AcessoDadosST.GetClasseConexao(False)

        Catch EX As Exception

            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteFabrica", EX.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try
    End Sub

    Public Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente = New Emitente

        Try

            InciciaAcessoBase()


            Dim strSQL As String = "Select * from EMPRESAS"
            ' The Using block disposes the reader once CriaLista has consumed every row, and also
            ' when CriaLista returns Nothing.
            Using Dr As IDataReader = ClAcesso.ObtemDataRead(strSQL, False)

                ListaEmitente = CriaLista(Dr)
            End Using
        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteFabrica", EX.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & EX.Message)
        End Try
        Return ListaEmitente

    End Function


End Class
