' Reads and writes the transmission settings kept in ConfiguracaoTransmissao, using Dapper on a
' connection and transaction the caller supplies. The three readers run the same SELECT * and map
' each row to a Configuracao, each filling its own group of columns: the general NFe paths and
' flags, the MDFe ones, or the NFSe ones. Each saver first calls RecuperaConfiguracao only to
' count rows, then inserts when the table is empty or else updates its column group on every row,
' as its UPDATE has no WHERE. Errors are caught and reported through ControleErro, so callers get
' an empty or partial list, or False, instead of an exception.
Imports BeltaRex.Percistencia
Imports System.Data
Imports Dapper
Public Class ConfiguracaoDapper
    ''' <summary>
    ''' Neither field is opened, closed, committed or disposed here; the caller owns the
    ''' connection's lifetime and the transaction's outcome, and every query below runs inside that
    ''' transaction.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Public Function RecuperaConfiguracao() As List(Of Configuracao)
        Dim RetConfiguracao As New List(Of Configuracao)
        Try
            Dim SQL As String = "Select * From ConfiguracaoTransmissao"
            ' The blank argument skips Dapper's parameter slot so that _trans can be passed,
            ' letting the read run inside the caller's open transaction; each row comes back as a
            ' dynamic object whose columns are read by name at run time.
            For Each cft In _conn.Query(SQL,, _trans)
                Dim Configuracao As New Configuracao
                Configuracao.GravaArquivoXmlLocal = cft.GravaArquivoXmlLocal
                Configuracao.Homologacao = cft.Homologacao
                ' A NULL in any of these columns leaves Nothing here. Convert.ToString turns it
                ' into an empty string, so the row is still read.
                Configuracao.LocalArquivoSchema = Convert.ToString(cft.LocalArquivoSchema)
                Configuracao.EnderecoSchema = Convert.ToString(cft.EnderecoSchema)
                Configuracao.LocalArquivoXML = Convert.ToString(cft.LocalArquivoXML)
                Configuracao.LocalArquivoXMLNFe = Convert.ToString(cft.LocalArquivoXMLNFe)

                RetConfiguracao.Add(Configuracao)

            Next
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(RecuperaConfiguracao))
        End Try
        ' After an exception the list holds only the rows mapped before it, and for an empty table
        ' it is empty; callers cannot tell these cases apart.
        Return RetConfiguracao
    End Function
    ''' <summary>
    ''' Maps the same rows as RecuperaConfiguracao but fills only GravaArquivoXmlLocal and the MDFe
    ''' columns, leaving the other properties of each Configuracao unset here.
    ''' </summary>
    Public Function RecuperaConfiguracao_MDFe() As List(Of Configuracao)
        Dim RetConfiguracao As New List(Of Configuracao)
        Try
            Dim SQL As String = "Select * From ConfiguracaoTransmissao"
            For Each cft In _conn.Query(SQL,, _trans)
                Dim Configuracao As New Configuracao
                Configuracao.GravaArquivoXmlLocal = cft.GravaArquivoXmlLocal

                Configuracao.Homologacao_MDFe = cft.Homologacao_MDFe
                ' Unlike the Convert.ToString calls in RecuperaConfiguracao, calling .ToString on
                ' a NULL column throws, so one NULL here ends the loop and the catch returns only
                ' the rows added before that row.
                Configuracao.LocalArquivoSchema_MFDe = cft.LocalArquivoSchema_MFDe.ToString
                Configuracao.LocalArquivoXML_MDFe = cft.LocalArquivoXML_MDFe.ToString
                Configuracao.RNTRC = cft.RNTRC.ToString
                Configuracao.CIOT = cft.CIOT.ToString
                RetConfiguracao.Add(Configuracao)

            Next
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(RecuperaConfiguracao_MDFe))
        End Try
        Return RetConfiguracao
    End Function
    ''' <summary>
    ''' Same pattern for the NFSe columns; its .ToString calls react to a NULL column the same way
    ''' as in the MDFe reader.
    ''' </summary>
    Public Function RecuperaConfiguracao_NFSe() As List(Of Configuracao)
        Dim RetConfiguracao As New List(Of Configuracao)
        Try
            Dim SQL As String = "Select * From ConfiguracaoTransmissao"
            For Each cft In _conn.Query(SQL,, _trans)
                Dim Configuracao As New Configuracao
                Configuracao.GravaArquivoXmlLocal = cft.GravaArquivoXmlLocal

                Configuracao.Homologacao_NFSe = cft.Homologacao_NFSe
                Configuracao.LocalArquivoSchema_NFSe = cft.LocalArquivoSchema_NFSe.ToString
                Configuracao.LocalArquivoXML_NFSe = cft.LocalArquivoXML_NFSe.ToString

                RetConfiguracao.Add(Configuracao)

            Next
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(RecuperaConfiguracao_NFSe))
        End Try
        Return RetConfiguracao
    End Function

    Public Function SalvaConfiguracao(Configuracao As Configuracao) As Boolean
        Dim result As Boolean = False
        Try
            Dim l_config As List(Of Percistencia.Configuracao)
            ' Only the row count is used. RecuperaConfiguracao returns an empty list when its own
            ' read fails, so a failed read sends this method down the INSERT branch.
            l_config = RecuperaConfiguracao()
            ' Assigns to the caller's own object, so the caller sees the empty string afterwards;
            ' the column is then written as an empty string rather than NULL.
            If Configuracao.LocalArquivoXMLNFe Is Nothing Then
                Configuracao.LocalArquivoXMLNFe = ""
            End If

            Dim SQL As String
            ' Example: with an empty table the INSERT adds one row and the method returns True;
            ' with two rows the UPDATE, having no WHERE, rewrites both and Execute returns 2,
            ' which is still True.
            If l_config.Count = 0 Then
                SQL = "Insert Into ConfiguracaoTransmissao(GravaArquivoXmlLocal,Homologacao,LocalArquivoSchema,LocalArquivoXML,EnderecoSchema,LocalArquivoXMLNFe) values(@GravaArquivoXmlLocal,@Homologacao,@LocalArquivoSchema,@LocalArquivoXML,@EnderecoSchema,@LocalArquivoXMLNFe)"
            Else
                SQL = "Update ConfiguracaoTransmissao set GravaArquivoXmlLocal=@GravaArquivoXmlLocal,Homologacao=@Homologacao,LocalArquivoSchema=@LocalArquivoSchema,LocalArquivoXML=@LocalArquivoXML,LocalArquivoXMLNFe=@LocalArquivoXMLNFe,EnderecoSchema=@EnderecoSchema"
            End If
            ' Execute returns the number of affected rows, so the result is True only when at
            ' least one row was inserted or updated.
            result = _conn.Execute(SQL, New With {.GravaArquivoXmlLocal = Configuracao.GravaArquivoXmlLocal, .Homologacao = Configuracao.Homologacao, .LocalArquivoSchema = Configuracao.LocalArquivoSchema, .LocalArquivoXML = Configuracao.LocalArquivoXML, .EnderecoSchema = Configuracao.EnderecoSchema, .LocalArquivoXMLNFe = Configuracao.LocalArquivoXMLNFe}, _trans) > 0
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(SalvaConfiguracao))
            result = False
        End Try
        Return result
    End Function
    Public Function SalvaConfiguracao_MDFe(Configuracao As Configuracao) As Boolean
        Dim result As Boolean = False
        Try
            Dim l_config As List(Of Percistencia.Configuracao)
            ' The general reader is reused only for its count, so a NULL in an MDFe column does
            ' not affect the choice between INSERT and UPDATE.
            l_config = RecuperaConfiguracao()
            If Configuracao.LocalArquivoXML_MDFe Is Nothing Then
                Configuracao.LocalArquivoXML_MDFe = ""
            End If
            Dim SQL As String
            If l_config.Count = 0 Then
                ' An INSERT from this method supplies only the MDFe columns; GravaArquivoXmlLocal
                ' and the NFe and NFSe columns get whatever the table gives omitted columns, and a
                ' later SalvaConfiguracao updates that same row.
                SQL = "Insert Into ConfiguracaoTransmissao(Homologacao_MDFe,LocalArquivoSchema_MFDe,LocalArquivoXML_MDFe,RNTRC,CIOT) values(@Homologacao_MDFe,@LocalArquivoSchema_MFDe,@LocalArquivoXML_MDFe,@RNTRC,@CIOT)"
            Else
                SQL = "Update ConfiguracaoTransmissao set Homologacao_MDFe=@Homologacao_MDFe,LocalArquivoSchema_MFDe=@LocalArquivoSchema_MFDe,LocalArquivoXML_MDFe=@LocalArquivoXML_MDFe,RNTRC=@RNTRC,CIOT=@CIOT"
            End If
            result = _conn.Execute(SQL, New With {.Homologacao_MDFe = Configuracao.Homologacao_MDFe, .LocalArquivoSchema_MFDe = Configuracao.LocalArquivoSchema_MFDe, .LocalArquivoXML_MDFe = Configuracao.LocalArquivoXML_MDFe, .RNTRC = Configuracao.RNTRC, .CIOT = Configuracao.CIOT}, _trans) > 0
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(SalvaConfiguracao_MDFe))
            result = False
        End Try
        Return result
    End Function
    Public Function SalvaConfiguracao_NFSe(Configuracao As Configuracao) As Boolean
        Dim result As Boolean = False
        Try
            Dim l_config As List(Of Percistencia.Configuracao)
            l_config = RecuperaConfiguracao()
            If Configuracao.LocalArquivoXML_NFSe Is Nothing Then
                Configuracao.LocalArquivoXML_NFSe = ""
            End If
            Dim SQL As String
            If l_config.Count = 0 Then
                ' Same choice as the MDFe saver: on an empty table only the three NFSe columns are
                ' supplied, and on a filled one every row receives the same NFSe values.
                SQL = "Insert Into ConfiguracaoTransmissao(Homologacao_NFSe,LocalArquivoSchema_NFSe,LocalArquivoXML_NFSe) values(@Homologacao_NFSe,@LocalArquivoSchema_NFSe,@LocalArquivoXML_NFSe)"
            Else
                SQL = "Update ConfiguracaoTransmissao set Homologacao_NFSe=@Homologacao_NFSe,LocalArquivoSchema_NFSe=@LocalArquivoSchema_NFSe,LocalArquivoXML_NFSe=@LocalArquivoXML_NFSe"
            End If
            result = _conn.Execute(SQL, New With {.Homologacao_NFSe = Configuracao.Homologacao_NFSe, .LocalArquivoSchema_NFSe = Configuracao.LocalArquivoSchema_NFSe, .LocalArquivoXML_NFSe = Configuracao.LocalArquivoXML_NFSe}, _trans) > 0
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(SalvaConfiguracao_NFSe))
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Deletes from Certificado, not ConfiguracaoTransmissao, by its Id; returns True when at least
    ''' one row is removed and False when no Id matches or the delete throws.
    ''' </summary>
    Public Function Excluir(ByVal ID As Integer) As Boolean
        'Começa com False
        Dim result As Boolean = False
        Try
            Dim cmdText As String
            cmdText = "Delete from Certificado Where Id=@Id"

            'EXECUTE --------------------------
            result = _conn.Execute(cmdText, New With {.Id = ID}, _trans) > 0

        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "ConfiguracaoDapper", ex.Message, "", NameOf(Excluir))
            result = False
        End Try
        Return result

    End Function

End Class
