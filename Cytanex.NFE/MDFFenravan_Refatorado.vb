' Reads and saves MDF headers and the invoice rows tied to them through Dapper-based DAO classes.
' GravaMDF opens a connection and a transaction and writes the header by insert or update. It then
' hands the same connection and transaction to GravaDadosMDF, so the header and its rows commit or
' roll back together. The data methods catch their own errors and answer with an empty list, False
' or 0, and some show a message box first. GlNomeProjeto, filled through NomeProjeto, feeds the
' DAO that the single-statement methods build.
Imports AcessoDados
Imports BeltaRex

''' <summary>
''' Keeps MDF headers and their invoice rows. ListaDados and GravaMDF open their own connection on
''' each call. The other public methods create mdfDao from GlNomeProjeto and SistemaImplementado
''' on each call, and those that write commit its transaction.
''' </summary>
Public Class MDFFenravan_Refatorado
  Implements IMDF

  Protected GlNomeProjeto As String
  Protected SistemaImplementado As String

  ''' <summary>
  ''' Shared by ListaDados and GravaDadosMDF. Each of them replaces it with a DAO bound to its own
  ''' connection, so it only ever holds the last one built.
  ''' </summary>
  Private mdfDadosDao As Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDadosDapper

  Public Property NomeProjeto As String Implements IMDF.NomeProjeto
    Get
      Return GlNomeProjeto
    End Get
    Set(ByVal value As String)

      ' A blank or Nothing value leaves the global project name as it is, and the field copies the
      ' global either way. Setting "" while the global holds "A" therefore makes NomeProjeto
      ' return "A".
      If Not String.IsNullOrWhiteSpace(value) Then
        UtilNFe.Gl_NomeProjeto = value
      End If

      GlNomeProjeto = UtilNFe.Gl_NomeProjeto
    End Set
  End Property
  Public Sub InciciaAcessoBase() Implements IMDF.InciciaAcessoBase
    Try
      Call Variaveis.IniciaBase(Nothing, False)
    Catch ex As Exception
      Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro()
      ' The upper-cased exception text is split at each "LINE", so the piece after the first one
      ' starts with the line number. Val reads its leading digits: " 42 ..." gives 42, and text
      ' with no leading number gives 0.
      Dim TextoErro As String() = Split(ex.ToString.ToUpper(), "LINE")
      Erro.DescricaoErro = ex.ToString & vbCr & vbCr
      Erro.Metodo = "MDFFenravan.InciciaAcessoBase" & vbCr
      ' Only when "LINE" appears is there a second piece to read; otherwise LinhaErro keeps its
      ' default.
      If TextoErro.Length > 1 Then Erro.LinhaErro = CInt(Val(TextoErro(1)))
      Erro.ProcessaErro()
    End Try
  End Sub
  ''' <summary>
  ''' A positive ID wins and returns at most that one record. Otherwise a positive IDNota returns
  ''' the rows from ListaPorCodigoMDF. With both at 0 the list comes back empty.
  ''' </summary>
  Public Function ListaDados(Optional ByVal ID As Integer = 0, Optional ByVal IDNota As Integer = 0) As List(Of MDFDados) Implements IMDF.ListaDados
    ListaDados = New List(Of MDFDados)

    Try

      Using classeConexao As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
        Dim conn As IDbConnection = classeConexao.AbreConexao(False, True)

        ' AbreConexao may hand back a connection that is not open yet, so it is opened here before
        ' the DAO uses it.
        If conn.State <> ConnectionState.Open Then
          conn.Open()
        End If

        mdfDadosDao = New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDadosDapper(conn, Nothing)

        If ID > 0 Then
          Dim dado As MDFDados = mdfDadosDao.BuscaPorCodigo(ID)

          If dado Is Nothing Then
            ' The throw lands in the catch below, so a missing record reaches the caller as a
            ' message and an empty list rather than as an exception.
            Throw New Exception("Erro Pesquisando o MDF, verifique e tente novamente")
          End If

          ListaDados.Add(dado)

        ElseIf IDNota > 0 Then
          ListaDados = mdfDadosDao.ListaPorCodigoMDF(IDNota)
        End If

      End Using

    Catch ex As Exception
      LogarErro("ListaDados", ex)
      MsgBox("Erro buscando dados do MDF: " & ex.Message, MsgBoxStyle.Critical, "Erro")
    End Try
  End Function
  ''' <summary>
  ''' Codigo 0 means a new header and any other value an update of that header; IDGerado carries the
  ''' header key back. Returns True only after the commit.
  ''' </summary>
  Public Function GravaMDF(MDF As MDF, ListaDAdos As List(Of MDFDados), ByRef IDGerado As Integer) As Boolean Implements IMDF.GravaMDF
    GravaMDF = False

    Try

      Using classeConexao As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
        Dim conn As IDbConnection = classeConexao.AbreConexao(False, True)

        If conn.State <> ConnectionState.Open Then
          conn.Open()
        End If

        ' Header and rows share this transaction, so a failure in either leaves nothing
        ' half-written.
        Dim Trans As IDbTransaction = conn.BeginTransaction()
        Try
          Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(conn, Trans)

          If MDF.Codigo = 0 Then
            Dim IDVenda As Integer = mdfDao.Insere(MDF)

            ' IDGerado is set before the check, so a failed insert leaves the caller holding the
            ' value Insere returned alongside False.
            IDGerado = IDVenda

            If IDVenda <= 0 Then
              Throw New Exception("Erro inserindo o MDF, verifique e tente novamente")
            End If

            If Not GravaDadosMDF(ListaDAdos, IDVenda, conn, Trans) Then
              Throw New Exception("Erro gravando os dados do MDF, verifique e tente novamente")
            End If

          Else
            If Not mdfDao.Atualiza(MDF) Then
              Throw New Exception("Erro atualizando o MDF, verifique e tente novamente")
            End If

            IDGerado = MDF.Codigo

            If Not GravaDadosMDF(ListaDAdos, MDF.Codigo, conn, Trans) Then
              Throw New Exception("Erro gravando os dados do MDF, verifique e tente novamente")
            End If
          End If

          Trans.Commit()
          GravaMDF = True

        Catch ex As Exception
          ' Undoes the header and any rows already written, then rethrows so the outer catch turns
          ' the failure into False and a message.
          Trans.Rollback()
          Throw
        End Try
      End Using
    Catch ex As Exception
      GravaMDF = False
      LogarErro("GravaMDF", ex)
      MsgBox("Erro gravando MDF: " & ex.Message, MsgBoxStyle.Critical, "Erro")
    End Try
  End Function
  ''' <summary>
  ''' Upserts each row keyed on ChaveAcesso and CodigoMDF. Rows already stored for this MDF but
  ''' absent from Lista are left untouched. It either returns True or throws, and the rethrow is
  ''' what triggers the caller's rollback.
  ''' </summary>
  Private Function GravaDadosMDF(ByVal Lista As List(Of MDFDados), ByVal CodigoMDF As Integer, ByVal Conn As IDbConnection, ByVal Trans As IDbTransaction) As Boolean
    GravaDadosMDF = False
    Try
      mdfDadosDao = New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDadosDapper(Conn, Trans)

      For i As Integer = 0 To Lista.Count - 1

        ' This lookup picks insert or update. Example: keys K1 and K2, with only K1 stored under
        ' this MDF, updates K1 through its stored Codigo and inserts K2.
        Dim Dados As MDFDados = mdfDadosDao.BuscaPorChaveAcessoECodigoMDF(Lista(i).ChaveAcesso, CodigoMDF)

        If Dados Is Nothing Then
          If Not mdfDadosDao.Insere(CodigoMDF, Lista(i).NumeroNfe, Lista(i).ChaveAcesso, Lista(i).Cliente, Lista(i).Valor) Then
            Throw New Exception($"Erro inserindo a NFe {Lista(i).NumeroNfe}, verifique e tente novamente")
          End If
        Else
          If Not mdfDadosDao.Atualiza(Dados.Codigo, CodigoMDF, Lista(i).NumeroNfe, Lista(i).ChaveAcesso, Lista(i).Cliente, Lista(i).Valor) Then
            Throw New Exception($"Erro atualizando a NFe {Lista(i).NumeroNfe}, verifique e tente novamente")
          End If
        End If
      Next
      GravaDadosMDF = True

    Catch ex As Exception
      GravaDadosMDF = False
      LogarErro("GravaDadosMDF", ex)
      Throw
    End Try
  End Function
  ''' <summary>
  ''' This and the other single-write methods build a fresh DAO from GlNomeProjeto and
  ''' SistemaImplementado and commit right after the one write. A failure returns False with no
  ''' message.
  ''' </summary>
  Public Function GravaChaveAcesso(ByVal ID_MDF As Integer, ByVal Chave As String) As Boolean Implements IMDF.GravaChaveAcesso
    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      GravaChaveAcesso = mdfDao.GravaChaveAcesso(ID_MDF, Chave)
      mdfDao.Commit()

    Catch ex As Exception
      LogarErro("GravaChaveAcesso", ex)
      Return False
    End Try
  End Function
  ''' <summary>
  ''' The filters go to the DAO unchanged. On failure a message is shown and the empty list created
  ''' above is returned.
  ''' </summary>
  Public Function Lista(ByVal IDNota As Integer, Optional Chave As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional Cliente As String = "") As List(Of MDF) Implements IMDF.Lista
    Lista = New List(Of MDF)

    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      Lista = mdfDao.Lista(IDNota, Chave, EmissaoI, EmissaoF, Cliente)

    Catch ex As Exception
      LogarErro("Lista", ex)
      MsgBox("Erro buscando MDFs: " & ex.Message, MsgBoxStyle.Critical, "Erro")
    End Try
  End Function
  Public Function GravaProtocoloAutorizacao(ByVal ID_MDF As Integer, ByVal Protocolo As String) As Boolean Implements IMDF.GravaProtocoloAutorizacao
    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      GravaProtocoloAutorizacao = mdfDao.GravaProtocoloAutorizacao(ID_MDF, Protocolo)
      mdfDao.Commit()

    Catch ex As Exception
      LogarErro("GravaProtocoloAutorizacao", ex)
      Return False
    End Try
  End Function
  Public Function GravaStatus(ByVal ID_MDF As Integer, ByVal Status As String) As Boolean Implements IMDF.GravaStatus
    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      GravaStatus = mdfDao.GravaStatus(ID_MDF, Status)
      mdfDao.Commit()

    Catch ex As Exception
      LogarErro("GravaStatus", ex)
      Return False
    End Try
  End Function
  Public Function Busca_Numero_MDF() As Integer Implements IMDF.Busca_Numero_MDF
    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      ' Read only, so there is no Commit; a failure gives 0.
      Busca_Numero_MDF = mdfDao.BuscaNumeroMDF()

    Catch ex As Exception
      LogarErro("Busca_Numero_MDF", ex)
      Return 0
    End Try
  End Function
  Public Function Grava_Numero_MDF(ByVal Numero As Integer) As Boolean Implements IMDF.Grava_Numero_MDF
    Try
      Dim mdfDao As New Global.Cytanex.NFE.Decisao.NFE.DAO.Dapper.DAOMDFDapper(GlNomeProjeto, SistemaImplementado)

      Grava_Numero_MDF = mdfDao.GravaNumeroMDF(Numero)
      mdfDao.Commit()

    Catch ex As Exception
      LogarErro("Grava_Numero_MDF", ex)
      Return False
    End Try
  End Function
  Private Sub LogarErro(metodo As String, ex As Exception)
  End Sub
End Class
