' Reads and saves the transmission settings kept in the ConfiguracaoTransmissao table for NF-e,
' MDF-e and NFS-e, and deletes rows from the Certificado table. Every method follows the same
' cycle: get a connection from AcessoDadosST into the ClAcesso field, set its project and module
' names from Gl_NomeProjeto and Gl_SistemaImplementado, run one SQL text, and dispose the
' connection in Finally unless a transaction is active. Each save method first reads the table
' through RecuperaConfiguracao to choose between Insert and Update. Because that read replaces and
' disposes ClAcesso, the save methods open their own connection only after it returns.
Imports AcessoDados
Imports BeltaRex.Percistencia

Namespace ADO
Public Class AdoConfiguracao
    ''' <summary>
    ''' Holds the connection of whichever method is running. Each method replaces it and disposes it
    ''' in its Finally, so two calls on one instance must not overlap.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Rows affected by the latest ExecutaSql. It is overwritten by each write and read right after
    ''' it is assigned.
    ''' </summary>
    Private Afetados As Integer = 0
    Private _Sigla As String = ""
    ''' <summary>
    ''' Read-only copies of the names that were in effect after the constructor ran. The data
    ''' methods read Gl_NomeProjeto and Gl_SistemaImplementado directly, not these fields.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' iniciar acesso ao banco
    ''' </summary>
    ''' <param name="NomeProjeto">nome dado ex. NACFe</param>
    ''' <param name="Sistema_Implementado">Modulo endicação deste projeto ex.copnfe2</param>
    ''' <param name="Sigla">informar sigla para pagar manual no arquivo public_site</param>
    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String,
            Optional ByVal Sigla As String = "")
        ' Only non-blank arguments replace the values. A blank argument keeps whatever an earlier
        ' constructor of this class or of AdoPis_Cofins left there. For example, New
        ' AdoConfiguracao("NACFe", "") changes the project name but keeps the existing module
        ' name.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            Gl_SistemaImplementado = Sistema_Implementado
        End If
        ' Copied after the checks, so the fields hold the effective values, including ones kept
        ' from earlier.
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado
        _Sigla = Sigla
    End Sub

    ''' <summary>
    ''' duplica aspas simples para uso seguro do valor em comando sql
    ''' </summary>
    Private Function TrataAspas(ByVal Valor As String) As String
        ' Doubles each single quote so the value stays inside its quoted SQL literal. For example,
        ' C:\it's becomes C:\it''s.
        Return Replace(Valor, "'", "''")
    End Function

    ''' <summary>
    ''' recupera configuração tabela ConfiguracaoTransmissao
    ''' </summary>
    ''' <returns>retorno: lista de configurações</returns>
    Function RecuperaConfiguracao() As List(Of Configuracao)
        ' Returns one entry per table row. Any error while reading is passed on to the caller
        ' after the connection is released.
        Dim Lista As New List(Of Configuracao)
        Dim sSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' Falls back to Utilitarios when the value is Nothing. IIf evaluates both branches, so
            ' the Utilitarios value is read even when it is not used.
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ClAcesso.LerConfiguracao("ConfigBanco")
            sSql = "Select * From ConfiguracaoTransmissao"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(sSql, False)
            ' A new object is created for each row, so the list entries never share one instance.
            Dim retorno As New Configuracao
            Do While dr.Read()
                retorno = New Configuracao
                ' These two columns are assigned from Object by implicit conversion, while the
                ' text columns below use ToString, which turns a NULL (DBNull) into an empty
                ' string.
                retorno.GravaArquivoXmlLocal = dr.Item("GravaArquivoXmlLocal")
                retorno.Homologacao = dr.Item("Homologacao")

                retorno.LocalArquivoSchema = dr.Item("LocalArquivoSchema").ToString
                retorno.EnderecoSchema = dr.Item("EnderecoSchema").ToString
                retorno.LocalArquivoXML = dr.Item("LocalArquivoXML").ToString
                retorno.LocalArquivoXMLNFe = dr.Item("LocalArquivoXMLNFe").ToString
                Lista.Add(retorno)
            Loop
        Catch ex As Exception
            Throw
        Finally
            Try
                ' A connection that is inside an active transaction is left open for that
                ' transaction.
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                ' Only errors raised while disposing are logged here. Errors from the query are
                ' passed on by the Catch above.
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "RecuperaConfiguracao")

            End Try
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' recupera configuração tabela ConfiguracaoTransmissao MDF-e
    ''' </summary>
    ''' <returns>retorno: lista de configurações</returns>
    Function RecuperaConfiguracao_MDFe() As List(Of Configuracao)
        ' Unlike RecuperaConfiguracao, a read error is not passed on to the caller. The list holds
        ' the rows read before the error, possibly none.
        Dim Lista As New List(Of Configuracao)
        Dim sSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ClAcesso.LerConfiguracao("ConfigBanco")
            sSql = "Select * From ConfiguracaoTransmissao"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(sSql, False)
            Dim retorno As New Configuracao
            Do While dr.Read()
                retorno = New Configuracao
                retorno.GravaArquivoXmlLocal = dr.Item("GravaArquivoXmlLocal")
                ' Only the MDF-e columns and GravaArquivoXmlLocal are read. The NF-e and NFS-e
                ' properties keep their defaults.
                retorno.Homologacao_MDFe = dr.Item("Homologacao_MDFe")
                retorno.LocalArquivoSchema_MFDe = dr.Item("LocalArquivoSchema_MFDe").ToString
                retorno.LocalArquivoXML_MDFe = dr.Item("LocalArquivoXML_MDFe").ToString
                retorno.RNTRC = dr.Item("RNTRC").ToString
                retorno.CIOT = dr.Item("CIOT").ToString

                Lista.Add(retorno)
            Loop
        Catch ex As Exception

        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "RecuperaConfiguracao_MDFe")

            End Try
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' recupera configuração tabela ConfiguracaoTransmissao NFSe
    ''' </summary>
    ''' <returns>retorno: lista de configurações</returns>
    Function RecuperaConfiguracao_NFSe() As List(Of Configuracao)
        ' As in the MDF-e read, an error leaves the rows read so far, possibly none, and is not
        ' passed on to the caller.
        Dim Lista As New List(Of Configuracao)
        Dim sSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ClAcesso.LerConfiguracao("ConfigBanco")
            sSql = "Select * From ConfiguracaoTransmissao"
            Dim dr As IDataReader = ClAcesso.ObtemDataRead(sSql, False)
            Dim retorno As New Configuracao
            Do While dr.Read()
                retorno = New Configuracao
                retorno.GravaArquivoXmlLocal = dr.Item("GravaArquivoXmlLocal")
                ' Only the NFS-e columns and GravaArquivoXmlLocal are read into each entry.
                retorno.Homologacao_NFSe = dr.Item("Homologacao_NFSe")
                retorno.LocalArquivoSchema_NFSe = dr.Item("LocalArquivoSchema_NFSe").ToString
                retorno.LocalArquivoXML_NFSe = dr.Item("LocalArquivoXML_NFSe").ToString


                Lista.Add(retorno)
            Loop
        Catch ex As Exception

        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "RecuperaConfiguracao_MDFe")

            End Try
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' salva configuração tabela ConfiguracaoTransmissao
    ''' </summary>
    ''' <param name="Configuracao"></param>
    ''' <returns>returno: boolean</returns>
    Public Function SalvaConfiguracao(ByVal Configuracao As Configuracao) As Boolean
        ' Becomes True only when the write changes at least one row.
        Dim retorno As Boolean = False
        Dim sSql As String = ""
        Try
            Dim Lista As New List(Of Configuracao)
            ' This must run before GetClasseConexao below. RecuperaConfiguracao assigns and
            ' disposes the ClAcesso field itself, so calling it later would dispose the connection
            ' this method uses. If that read fails, its error is raised here and nothing is
            ' written.
            Lista = RecuperaConfiguracao()
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' Only LocalArquivoXMLNFe gets an empty default. The other text properties are passed
            ' to TrataAspas as they are.
            If (Configuracao.LocalArquivoXMLNFe Is Nothing) Then
                Configuracao.LocalArquivoXMLNFe = ""
            End If
            ' An empty table gets a new row. Otherwise the existing rows are updated. For example,
            ' with no rows the Insert fills all six NF-e columns, and with one row that row is
            ' overwritten.
            If Lista.Count = 0 Then
                sSql = "Insert Into ConfiguracaoTransmissao(GravaArquivoXmlLocal,Homologacao,LocalArquivoSchema,LocalArquivoXML,EnderecoSchema,LocalArquivoXMLNFe"
                sSql &= ")values("
                ' These two values are concatenated without quotes, in their Visual Basic string
                ' form.
                sSql &= Configuracao.GravaArquivoXmlLocal & ","
                sSql &= Configuracao.Homologacao & ","
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoSchema) & "',"
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoXML) & "',"
                sSql &= "'" & TrataAspas(Configuracao.EnderecoSchema) & "',"
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoXMLNFe) & "')"

            Else
                ' The Update has no Where clause, so it applies to every row of the table.
                sSql = "Update ConfiguracaoTransmissao set "
                sSql &= "GravaArquivoXmlLocal=" & Configuracao.GravaArquivoXmlLocal & ","
                sSql &= "Homologacao=" & Configuracao.Homologacao & ","
                sSql &= "LocalArquivoSchema='" & TrataAspas(Configuracao.LocalArquivoSchema) & "',"
                sSql &= "LocalArquivoXML='" & TrataAspas(Configuracao.LocalArquivoXML) & "',"
                sSql &= "LocalArquivoXMLNFe='" & TrataAspas(Configuracao.LocalArquivoXMLNFe) & "',"
                sSql &= "EnderecoSchema='" & TrataAspas(Configuracao.EnderecoSchema) & "'"
            End If
            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)
            If Afetados > 0 Then
                retorno = True
            End If
        Catch ex As Exception
            ' Errors from the read or the write are logged here, and the result stays False.
            Dim xEx As New LordeRio.ControleErro
            Call xEx.ErroOcorrido("BeltaRex",
                                  "AdoConfiguracao",
                                  ex.Message,
                                  sSql,
                                  "SalvaConfiguracao")
        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "SalvaConfiguracao")
                ' A failure while disposing turns even a successful save into False.
                retorno = False
            End Try
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' salva configuração tabela ConfiguracaoTransmissao MDF-e
    ''' </summary>
    ''' <param name="Configuracao"></param>
    ''' <returns>returno: boolean</returns>
    Public Function SalvaConfiguracao_MDFe(ByVal Configuracao As Configuracao) As Boolean
        Dim retorno As Boolean = False
        Dim sSql As String = ""
        Try
            Dim Lista As New List(Of Configuracao)
            ' The insert-or-update choice uses the NF-e read. Any row counts, so an MDF-e save
            ' after an NF-e save updates that row. The same call order as in SalvaConfiguracao
            ' applies.
            Lista = RecuperaConfiguracao()
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            If (Configuracao.LocalArquivoXML_MDFe Is Nothing) Then
                Configuracao.LocalArquivoXML_MDFe = ""
            End If
            If Lista.Count = 0 Then
                ' The Insert fills only the MDF-e columns. GravaArquivoXmlLocal and the NF-e
                ' columns get whatever the table gives columns left out of an Insert.
                sSql = "Insert Into ConfiguracaoTransmissao(Homologacao_MDFe,LocalArquivoSchema_MFDe,LocalArquivoXML_MDFe,RNTRC,CIOT"
                sSql &= ")values("
                sSql &= Configuracao.Homologacao_MDFe & ","
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoSchema_MFDe) & "',"
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoXML_MDFe) & "',"
                sSql &= "'" & TrataAspas(Configuracao.RNTRC) & "',"
                sSql &= "'" & TrataAspas(Configuracao.CIOT) & "')"

            Else
                ' Only the MDF-e columns are changed, on every row, so the NF-e and NFS-e settings
                ' in the same row are kept.
                sSql = "Update ConfiguracaoTransmissao set "
                sSql &= "Homologacao_MDFe=" & Configuracao.Homologacao_MDFe & ","
                sSql &= "LocalArquivoSchema_MFDe='" & TrataAspas(Configuracao.LocalArquivoSchema_MFDe) & "',"
                sSql &= "LocalArquivoXML_MDFe='" & TrataAspas(Configuracao.LocalArquivoXML_MDFe) & "',"
                sSql &= "RNTRC='" & TrataAspas(Configuracao.RNTRC) & "',"
                sSql &= "CIOT='" & TrataAspas(Configuracao.CIOT) & "'"
            End If
            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)
            If Afetados > 0 Then
                retorno = True
            End If
        Catch ex As Exception
            Dim xEx As New LordeRio.ControleErro
            Call xEx.ErroOcorrido("BeltaRex",
                                  "AdoConfiguracao",
                                  ex.Message,
                                  sSql,
                                  "SalvaConfiguracao_MDFe")
        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "SalvaConfiguracao_MDFe")
                retorno = False
            End Try
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' salva configuração tabela ConfiguracaoTransmissao NFS-e
    ''' </summary>
    ''' <param name="Configuracao"></param>
    ''' <returns>returno: boolean</returns>
    Public Function SalvaConfiguracao_NFSe(ByVal Configuracao As Configuracao) As Boolean
        Dim retorno As Boolean = False
        Dim sSql As String = ""
        Try
            Dim Lista As New List(Of Configuracao)
            ' Uses the NF-e read to choose insert or update, with the same call order as the other
            ' save methods.
            Lista = RecuperaConfiguracao()
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            If (Configuracao.LocalArquivoXML_NFSe Is Nothing) Then
                Configuracao.LocalArquivoXML_NFSe = ""
            End If
            If Lista.Count = 0 Then
                ' The Insert fills only the three NFS-e columns, and the Update below changes only
                ' those columns, on every row.
                sSql = "Insert Into ConfiguracaoTransmissao(Homologacao_NFSe,LocalArquivoSchema_NFSe,LocalArquivoXML_NFSe"
                sSql &= ")values("
                sSql &= Configuracao.Homologacao_NFSe & ","
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoSchema_NFSe) & "',"
                sSql &= "'" & TrataAspas(Configuracao.LocalArquivoXML_NFSe) & "')"
            Else
                sSql = "Update ConfiguracaoTransmissao set "
                sSql &= "Homologacao_NFSe=" & Configuracao.Homologacao_NFSe & ","
                sSql &= "LocalArquivoSchema_NFSe='" & TrataAspas(Configuracao.LocalArquivoSchema_NFSe) & "',"
                sSql &= "LocalArquivoXML_NFSe='" & TrataAspas(Configuracao.LocalArquivoXML_NFSe) & "'"

            End If
            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)
            If Afetados > 0 Then
                retorno = True
            End If
        Catch ex As Exception
            Dim xEx As New LordeRio.ControleErro
            Call xEx.ErroOcorrido("BeltaRex",
                                  "AdoConfiguracao",
                                  ex.Message,
                                  sSql,
                                  "SalvaConfiguracao_NFSe")
        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoConfiguracao",
                                      exc.Message,
                                      sSql,
                                      "SalvaConfiguracao_MDFe")
                retorno = False
            End Try
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' exclui registro da tabela certificado
    ''' </summary>
    ''' <param name="ID">id registro</param>
    ''' <returns>retorno: boolean</returns>
    Function Excluir(ByVal ID As Integer) As Boolean
        ' Becomes True only when a row with this Id was removed. An unknown Id, or an error in the
        ' delete, leaves it False.
        Dim retorno As Boolean = False
        Dim sSql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            sSql = "Delete from Certificado"
            ' The Id is an Integer, so it is concatenated as digits without quotes.
            sSql &= " Where Id=" & ID

            Afetados = ClAcesso.ExecutaSql(sSql, False, 0, False)
            If Afetados > 0 Then
                retorno = True
            End If
        Catch ex As Exception

        Finally
            Try
                If (ClAcesso.TransacaoEstaAtiva = False) Then
                    ClAcesso.Dispose()
                End If
            Catch exc As Exception
                Dim objErro As New LordeRio.ControleErro
                Call objErro.ErroOcorrido("BeltaRex",
                                      "AdoCertificado",
                                      exc.Message,
                                      sSql,
                                      "Excluir")
                retorno = False
            End Try
        End Try
        Return retorno
    End Function
End Class
End Namespace
