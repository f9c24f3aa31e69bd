' Stores and reads endpoint rows, one per address, state, service type and production or
' homologation flag. Each public method takes a connection from GetClasseConexao and labels it
' with the UtilNFe names when they are set, otherwise with the AcessoDados.Utilitarios names. It
' then builds SQL text and runs it. In Finally it disposes the connection unless a transaction is
' open. The constructor writes the shared Utilitarios names, so an instance changes them for all
' their users. Lista maps rows through CriaLista, and when a requested service has no rows it
' inserts a fixed pair and reads again.
Imports CytanexControleErros
Imports BeltaRex.Percistencia

Namespace ADO
    Public Class AdoWebService
        ''' <summary>
        ''' Every method replaces this connection with a new one, and the Finally blocks read it
        ''' back, so two calls running at once on one instance would share it.
        ''' </summary>
        Dim ClAcesso As AcessoDados.AcessoDadosST
        ''' <summary>
        ''' Row count from the latest ExecutaSql; the write methods turn a count above zero into
        ''' True.
        ''' </summary>
        Dim Afetados As Integer = 0
        ''' <summary>
        ''' Appended to the table name only in Lista's select; the insert, update and delete
        ''' statements name the table without it.
        ''' </summary>
        Private _Sigla As String = ""
        Protected ReadOnly GlNomeProjeto As String
        Protected ReadOnly SistemaImplementado As String
        ''' <summary>
        ''' A blank name keeps the value already in AcessoDados.Utilitarios, so the read-only fields
        ''' copy whatever was last stored there. An omitted Sigla leaves the plain table name in
        ''' Lista.
        ''' </summary>
        Public Sub New(NomeProjeto As String, Sistema_Implementado As String, Optional Sigla As String = "")
            If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
                AcessoDados.Utilitarios.NomeProjeto = NomeProjeto
            End If
            If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
                AcessoDados.Utilitarios.SistemaImplementado = Sistema_Implementado
            End If
            GlNomeProjeto = AcessoDados.Utilitarios.NomeProjeto
            SistemaImplementado = AcessoDados.Utilitarios.SistemaImplementado
            _Sigla = Sigla
        End Sub
        ''' <summary>
        ''' Rewrites all five columns of the row whose Id equals WebService.ID. It returns True only
        ''' when ExecutaSql reports an affected row, so an ID with no row gives False.
        ''' </summary>
        Public Function Alterar(WebService As WebService) As Boolean
            Dim RetValue As Boolean = False
            Dim Sql As String = ""
            Try
                ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
                ' IIf evaluates both branches and picks the UtilNFe name when it is not Nothing,
                ' else the Utilitarios name the constructor set.
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)
                Sql = "Update WebServiceSefaz Set "
                ' Single quotes in text values are doubled so they stay inside the SQL literal,
                ' e.g. O'X is written as 'O''X'.
                Sql &= "Endereco='" & Replace(WebService.Endereco, "'", "''") & "',"
                Sql &= "Estado='" & Replace(WebService.Estado, "'", "''") & "',"
                Sql &= "Servico=" & WebService.Servico & ","
                Sql &= "Homologacao=" & WebService.Homologacao & ","
                Sql &= "Producao=" & WebService.Producao
                Sql &= " Where Id=" & WebService.ID

                Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

                If Afetados > 0 Then
                    RetValue = True
                End If
            Catch ex As Exception

            Finally
                ' An exception in the main block leaves RetValue False and is not logged. A
                ' failure while disposing is sent to ControleErro with the SQL text and forces
                ' False, even after a successful update.
                Try
                    ' Disposal happens only when no transaction is active, so a caller's open
                    ' transaction keeps the connection open.
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch ex As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", "AdoWebService", ex.Message, Sql, NameOf(Alterar))
                    RetValue = False
                End Try

            End Try

            Return RetValue
        End Function
        ''' <summary>
        ''' Deletes by Id. ID 7 gives "Delete from WebServiceSefaz Where Id=7", and False is
        ''' returned when no row had that Id.
        ''' </summary>
        Public Function Excluir(ID As Integer) As Boolean
            Dim RetValue As Boolean = False
            Dim Sql As String = ""
            Try

                ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
                ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

                Sql = "Delete from WebServiceSefaz"
                Sql &= " Where Id=" & ID
                Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

                If Afetados > 0 Then
                    RetValue = True
                End If
            Catch ex As Exception

            Finally
                Try
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch ex As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", "AdoWebService", ex.Message, Sql, NameOf(Excluir))
                    RetValue = False
                End Try

            End Try

            Return RetValue
        End Function
        ''' <summary>
        ''' Inserts one row with the five data columns. Id is not in the column list, and
        ''' WebService.ID is not changed here.
        ''' </summary>
        Public Function Incluir(WebService As WebService) As Boolean
            Dim RetValue As Boolean = False
            Dim Sql As String = ""
            Try
                ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
                ' Only NomeProjeto is set on this connection; SistemaImplementado stays as
                ' GetClasseConexao returned it.
                ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
                Sql = "Insert Into WebServiceSefaz(Endereco,Estado,Homologacao,Producao,Servico"
                Sql &= ")values("
                Sql &= "'" & Replace(WebService.Endereco, "'", "''") & "',"
                Sql &= "'" & Replace(WebService.Estado, "'", "''") & "',"
                ' Values follow the column list order Endereco, Estado, Homologacao, Producao,
                ' Servico, which differs from Alterar's Set order. Keep values and columns aligned
                ' when adding one.
                Sql &= "" & WebService.Homologacao & ","
                Sql &= "" & WebService.Producao & ","
                Sql &= "" & WebService.Servico & ")"

                Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)

                If Afetados > 0 Then
                    RetValue = True
                End If
            Catch ex As Exception

            Finally
                Try
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch ex As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", "AdoWebService", ex.Message, Sql, NameOf(Incluir))
                    RetValue = False
                End Try

            End Try

            Return RetValue
        End Function
        ''' <summary>
        ''' Returns rows matching the filters. An empty Estado, a False flag or a Servico of -1 adds
        ''' no condition for that column. On an error the result is whatever had been read, which is
        ''' empty if nothing was.
        ''' </summary>
        Public Function Lista(Optional ByVal Estado As String = "", Optional ByVal Producao As Boolean = False, Optional ByVal Homologacao As Boolean = False, Optional ByVal Contigencia As Boolean = False, Optional Servico As TipoServico = -1) As List(Of WebService)
            Dim RetValue As New List(Of WebService)
            Dim Sql As String = ""
            Dim DR As IDataReader
            ' Pass counter: 0 on the first read, set to 1 after seeding so that a second empty
            ' read ends the loop instead of seeding again.
            Dim K As Integer = 0
            Try
                ' The loop runs at most twice. A read that finds rows exits at once. An empty
                ' first read seeds defaults and reads again, and an empty second read exits with
                ' an empty list.
                Do

                    Sql = ""
                    Dim SqlWhere As String = ""
                    ' Each pass takes a connection and labels it as Alterar does, and the select
                    ' is rebuilt from scratch.
                    ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
                    ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
                    ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

                    Sql = "Select * From WebServiceSefaz" & _Sigla
                    ' Each active filter adds " Where " if it is first and " and " otherwise.
                    ' Estado 'MG', Producao True and Servico StatusNFe give "Select * From
                    ' WebServiceSefaz Where Estado='MG' and Producao=true and Servico=" followed
                    ' by that enum's number.
                    If Estado.Length > 0 Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Estado='" & Replace(Estado, "'", "''") & "'"
                    End If
                    If Producao Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Producao=true"
                    End If
                    If Homologacao Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Homologacao=true"
                    End If
                    ' -1 is the default meaning any service; the enum is concatenated as its
                    ' numeric value.
                    If Servico > -1 Then
                        If SqlWhere.Length = 0 Then
                            SqlWhere = " Where "
                        Else
                            SqlWhere &= " and "
                        End If
                        SqlWhere &= "Servico=" & Servico
                    End If
                    Sql &= SqlWhere
                    DR = ClAcesso.ObtemDataRead(Sql, False)
                    ' CriaLista consumes the reader, and the Count of its result decides whether
                    ' seeding runs.
                    RetValue = CriaLista(DR)

                    If RetValue.Count = 0 Then
                        ' The reader is closed before more statements run on the same connection.
                        Call DR.Close()
                        DR = Nothing
                        If K = 1 Then
                            Exit Do
                        End If
                        ' Each TipoServico case inserts two rows for that service, one for
                        ' homologation and one for production. A value with no case here,
                        ' including the -1 default, inserts nothing, so the second read is empty
                        ' too. Seeded rows carry Estado 'MG' or 'AN', so Lista("SP",
                        ' Servico:=StatusNFe) on an empty table inserts two MG rows and then
                        ' re-reads with Estado='SP', returning nothing.
                        If Servico = TipoServico.ConsultarNFe Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hnfe.fazenda.mg.gov.br/nfe2/services/NFeConsultaProtocolo4', 'MG', 0, 10)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://nfe.fazenda.mg.gov.br/nfe2/services/NFeConsultaProtocolo4', 'MG', 1, 10)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.RecuperarXMLEntrada Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom1.nfe.fazenda.gov.br/NFeDistribuicaoDFe/NFeDistribuicaoDFe.asmx', 'AN', 0, 16)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www1.nfe.fazenda.gov.br/NFeDistribuicaoDFe/NFeDistribuicaoDFe.asmx', 'AN', 1, 16)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.CancelarNFe Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hnfe.fazenda.mg.gov.br/nfe2/services/NFeRecepcaoEvento4', 'MG', 0, 4)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://nfe.fazenda.mg.gov.br/nfe2/services/NFeRecepcaoEvento4', 'MG', 1, 4)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.InutilizarNumeroNFe Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hnfe.fazenda.mg.gov.br/nfe2/services/NFeInutilizacao4', 'MG', 0, 6)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://nfe.fazenda.mg.gov.br/nfe2/services/NFeInutilizacao4', 'MG', 1, 6)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.CartaCorrecao Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hnfe.fazenda.mg.gov.br/nfe2/services/NFeRecepcaoEvento4', 'MG', 0, 8)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://nfe.fazenda.mg.gov.br/nfe2/services/NFeRecepcaoEvento4', 'MG', 1, 8)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.StatusNFe Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hnfe.fazenda.mg.gov.br/nfe2/services/NFeStatusServico4', 'MG', 0, 9)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://nfe.fazenda.mg.gov.br/nfe2/services/NFeStatusServico4', 'MG', 1, 9)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.TransmitirNFeContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx', 'MG', 0, 2)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx', 'MG', 1, 2)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.ConsuntaPrococoloContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx', 'MG', 0, 22)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx', 'MG', 1, 22)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.InutilizarNumeroNFeContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeInutilizacao4/NFeInutilizacao4.asmx', 'MG', 0, 19)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeInutilizacao4/NFeInutilizacao4.asmx', 'MG', 1, 19)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.CancelarNFeContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 0, 28)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 1, 28)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.CartaCorrecaoContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 0, 29)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 1, 29)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.StatusNFeContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx', 'MG', 0, 20)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx','MG', 1, 20)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.EventoContigencia Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 0, 21)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 1, 21)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        If Servico = TipoServico.ManifestoNFe Then
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (1,'https://hom1.nfe.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx', 'MG', 0, 12)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                            Sql = "INSERT  into webservicesefaz(Homologacao,endereco,Estado,Producao,Servico)VALUES (0,'https://www.nfe.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx','MG', 1, 12)"
                            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
                        End If
                        ' Marks that seeding ran; the loop then rebuilds and reruns the same
                        ' select.
                        K = 1
                    Else
                        ' This pass found rows, so the loop ends and returns them.
                        Exit Do
                    End If
                Loop
            Catch ex As Exception

            Finally
                Try
                    ' Same disposal rule as the write methods. A disposal error is logged, but the
                    ' list already read is still returned.
                    If ClAcesso.TransacaoEstaAtiva = False Then
                        ClAcesso.Dispose()
                    End If
                Catch ex As Exception
                    Call New ControleErro().ErroOcorrido("BeltaRex", "AdoWebService", ex.Message, Sql, NameOf(Lista))
                End Try

            End Try
            Return RetValue
        End Function
        ''' <summary>
        ''' Maps each reader row to a WebService and returns the list. A failing row stops the read;
        ''' the error is logged with no SQL text and the rows added so far are returned.
        ''' </summary>
        Private Function CriaLista(DR As IDataReader) As List(Of WebService)
            Dim RetValue As New List(Of WebService)
            Try
                ' Replaced for each row, so an empty reader adds nothing.
                Dim C As New WebService
                Do While DR.Read()
                    C = New WebService
                    ' Homologacao, ID, Producao and Servico are assigned from raw column values,
                    ' so a DBNull or mismatched type throws into the Catch below.
                    C.Homologacao = DR("Homologacao")
                    ' ToString turns a DBNull in Endereco or Estado into an empty string instead
                    ' of throwing.
                    C.Endereco = DR("Endereco").ToString
                    C.Estado = DR("Estado").ToString
                    C.ID = DR("ID")
                    C.Producao = DR("Producao")
                    C.Servico = DR("Servico")
                    RetValue.Add(C)
                Loop
            Catch ex As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoWebService", ex.Message, "", NameOf(CriaLista))
            End Try
            Return RetValue
        End Function
    End Class
End Namespace
