''' <summary>
''' Reads issuer records for the FABRICA edition from a SQL Server EMPRESA table with Dapper and
''' maps each row to a Percistencia.Emitente. RecuperaDadosEmitente queries directly on the
''' SqlConnection and SqlTransaction kept by the constructor and buffers every row into a list. It
''' passes that list to CriaLista, which reads each column by late-bound member access on the row
''' object. Errors are logged through ControleErro and raised as ErroOcorrido, and the caller then
''' gets Nothing instead of an exception.
''' </summary>
Public Class EmitenteIndustrialDapper
Inherits AdoBase
    Implements IEmitente
    Public Event ErroOcorrido(Descricao As String)


    ''' <summary>
    ''' Kept so RecuperaDadosEmitente can call Dapper directly with the same connection and
    ''' transaction.
    ''' </summary>
    Private _conn As SqlClient.SqlConnection
    Private _trans As SqlClient.SqlTransaction

    Sub New(ByVal conn As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub


    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Percistencia.Emitente)

        Dim Lista As New List(Of Percistencia.Emitente)

        Try
            For Each Linha As Object In dados
                Dim Empresa As New Percistencia.Emitente

                ' Codigo, RAZAO and CGC call ToString on the value, so a NULL in any of them
                ' throws and the whole result becomes Nothing. The other columns use
                ' Convert.ToString, which gives an empty string for a null.
                Empresa.Codigo = Linha.Codigo.ToString()
                Empresa.Nome = Linha.RAZAO.ToString()
                Empresa.CNPJ = Linha.CGC.ToString()
                Empresa.CPF = "00000000000"
                Empresa.Bairro = Convert.ToString(Linha.BAIRRO)
                Empresa.CEP = Convert.ToString(Linha.CEP)
                Empresa.Fax = Convert.ToString(Linha.Fax)
                Empresa.Estado = Convert.ToString(Linha.ESTADO)
                Empresa.Numero = Convert.ToString(Linha.numero)
                Empresa.Endereco = Convert.ToString(Linha.ENDERECO)
                Empresa.InscricaoEstaduas = Convert.ToString(Linha.InscricaoEstadual)
                Empresa.CodigoIndentificacaoConvenio = Convert.ToString(Linha.CodigoConvenio)
                Empresa.CodigoIdentificacaoNaturezaOpercao = Convert.ToString(Linha.CodigoNaturezaInformacao)
                Empresa.Complemento = Convert.ToString(Linha.Complemento)
                Empresa.Telefone = Convert.ToString(Linha.FONE)
                Empresa.Cidade = Convert.ToString(Linha.cidade)
                ' This edition never fills the municipal registration.
                Empresa.InscricaoMunicipal = ""
                Empresa.CNAC = Convert.ToString(Linha.cnac)
                Empresa.Responsavel = Convert.ToString(Linha.Responsavel)
                ' A blank code from either column is stored as 3.
                If Empresa.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    Empresa.CodigoIndentificacaoConvenio = 3
                End If
                If Empresa.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    Empresa.CodigoIdentificacaoNaturezaOpercao = 3
                End If
                ' A non-numeric CRT, including an empty one, becomes 0, e.g. "3" gives 3 and
                ' "" gives 0. The FENRAVAN reader instead defaults to 1 and keeps only the first
                ' digit.
                If IsNumeric(Convert.ToString(Linha.CRT)) Then
                    Empresa.CRT = CInt(Linha.CRT.ToString())
                Else
                    Empresa.CRT = 0
                End If
                Lista.Add(Empresa)
            Next
        Catch ex As Exception
            ' Discarding the partial list means one bad row yields Nothing for the whole call.
            Lista = Nothing
            Dim Control As New DecisaoControleErros.ControleErro
            Call Control.ErroOcorrido("BeltaRex", "EmitenteIndustrialDapper", ex.Message, "", "CriaLista")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try

        Return Lista

    End Function

    Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim Lista As New List(Of Percistencia.Emitente)
        Try
            Dim query = "Select * from EMPRESA"

            Dim Registros As IEnumerable(Of Object)
            ' buffered:=True reads every row before returning, so the reader is finished before
            ' CriaLista runs.
            Registros = Dapper.SqlMapper.Query(Of Object)(_conn, query, transaction:=_trans, buffered:=True)

            Dim sqlQueryResult As List(Of Object) = Registros.ToList()
            ' If CriaLista fails, it has already reported the error, and its Nothing is passed
            ' back without a second event.
            Lista = CriaLista(sqlQueryResult)
        Catch ex As Exception
            Lista = Nothing
            Dim Control As New DecisaoControleErros.ControleErro
            Call Control.ErroOcorrido("BeltaRex", "EmitenteIndustrialDapper", ex.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function
End Class
