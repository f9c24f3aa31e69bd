' Stores XML documents in an ArquivoXML table whose name gets the optional Sigla suffix from the
' constructor, reads them back with optional filters, and writes history rows to HistoricoNFE.
' Each public method fetches the connection object from AcessoDadosST.GetClasseConexao and sets
' its project name before running one statement. In Finally, each method disposes that object
' unless a transaction is active on it. Inserts and updates send the XML text as UTF-8 bytes
' through SqlCommand parameters, and Recuperar decodes those bytes back. Exceptions in the main
' Try are swallowed, so callers only see False or a shorter list; only disposal errors reach
' ControleErro.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text
Imports AcessoDados
Imports DecisaoControleErros

Public Class ArquivoFenravan
    Inherits AdoBase
    Implements IArquivoXml

    ''' <summary>
    ''' Shared by all methods; each call overwrites it with the object from GetClasseConexao, and
    ''' its Finally disposes whatever the field holds at that moment.
    ''' </summary>
    Dim ClAcesso As AcessoDadosST

    Public Event AdoCliente_Erro(ByVal Descricao As String)
    ''' <summary>
    ''' Appended directly to the table name: the default empty value targets ArquivoXML, while a
    ''' Sigla of X targets ArquivoXMLX.
    ''' </summary>
    Private _Sigla As String = ""

    ''' <summary>
    ''' This constructor leaves _Sigla empty, so the instance uses the unsuffixed ArquivoXML table.
    ''' </summary>
    Sub New(ByVal conn As OleDbConnection, ByVal transaction As OleDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String, Optional Sigla As String = "")
        MyBase.New(NomeProjeto, Sistema_Implementado)
        _Sigla = Sigla
    End Sub



    ''' <summary>
    ''' Returns True only when ExecuteNonQuery reports at least one row; any exception in the Try
    ''' leaves Retorno at False.
    ''' </summary>
    Public Function Incluir(ByVal ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Incluir
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Dim strS As String
        Dim qtdregAfetado As Integer = 0
        Dim ByteArquivo() As Byte

        Try
            ClAcesso = AcessoDadosST.GetClasseConexao()

            ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
            ClAcesso.AbreConexao()
            qtdregAfetado = 0
            ' A non-numeric NumeroEvento is replaced by 0 before it is bound to @NumeroEvento.
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0

            ' Encoded as UTF-8 to match the UTF8.GetString decode in Recuperar.
            ByteArquivo = Encoding.UTF8.GetBytes(ArquivoXML.Arquivo)

            strS = "Insert Into ArquivoXML" & _Sigla & "(Arquivo,Data,NF,tipo,evento,ChaveAcesso)" &
                  " Values " &
                  " (@Arquivo,@Data,@NF,@Operacao,@NumeroEvento,@ChaveAcesso)"
            Using AdoExecutar As New SqlClient.SqlCommand(strS, ClAcesso.ConexaoBase)
                AdoExecutar.Parameters.AddWithValue("@Arquivo", ByteArquivo)
                ' CDate parses Data with the current culture, and the value is then sent as
                ' yyyy/MM/dd text, so AddWithValue binds a string rather than a Date.
                AdoExecutar.Parameters.AddWithValue("@Data", Format(CDate(ArquivoXML.Data), "yyyy/MM/dd"))
                AdoExecutar.Parameters.AddWithValue("@NF", ArquivoXML.NumeroNF)
                AdoExecutar.Parameters.AddWithValue("@Operacao", ArquivoXML.Operacao)
                AdoExecutar.Parameters.AddWithValue("@NumeroEvento", ArquivoXML.NumeroEvento)
                AdoExecutar.Parameters.AddWithValue("@ChaveAcesso", ArquivoXML.ChaveAcesso)
                qtdregAfetado = AdoExecutar.ExecuteNonQuery
            End Using

            If qtdregAfetado > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
        Finally
            Try
                ' A connection with an active transaction stays open so the caller can still
                ' finish that transaction through Commit.
                If Not (ClAcesso.TransacaoEstaAtiva) Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, Sql, "Incluir")
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds one SELECT on the suffixed table and appends each filter only when its argument is
    ''' present, joining filters with "and"; with no filters, every row is read.
    ''' </summary>
    Public Function Recuperar(ByVal DataI As String, ByVal DataF As String, ByVal NumeroNF As String, ByVal Operacao As Percistencia.TipoServico, ByVal Chave As String, ByVal InOperacao As String) As List(Of Percistencia.ArquivoXML) Implements IArquivoXml.Recuperar
        Dim ArquivoXMLs As New List(Of Percistencia.ArquivoXML)
        Dim ArquivoXML As Percistencia.ArquivoXML
        Dim Sql As String = ""
        Dim Where As String

        Try
            Where = ""
            ClAcesso = AcessoDadosST.GetClasseConexao()
            ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto

            Sql = "Select * From ArquivoXML" & _Sigla

            ' Applied only when both dates are given. Between includes both ends, and the literals
            ' use the yyyyMMdd form.
            If DataI.Length > 0 And DataF.Length > 0 Then
                Where = " Where (Data between '" & Format(CDate(DataI), "yyyyMMdd") & "' and '" & Format(CDate(DataF), "yyyyMMdd") & "')"
            End If

            ' The NF filter applies only when NumeroNF is numeric, and the value is quoted with
            ' each apostrophe doubled.
            If IsNumeric(NumeroNF) Then
                If Where.Length = 0 Then
                    Where = " Where "
                Else
                    Where += " and "
                End If

                Where += "NF='" & NumeroNF.Replace("'", "''") & "'"
            End If


            ' The enum is concatenated as its integer value, so a member worth 2 adds Tipo=2; this
            ' filter can be combined with the InOperacao list.
            If Operacao <> Percistencia.TipoServico.NaoSelecionado Then
                If Where.Length = 0 Then
                    Where = " Where "
                Else
                    Where += " and "
                End If

                Where += "Tipo=" & Operacao
            End If
            If Chave.Length > 0 Then
                If Where.Length = 0 Then
                    Where = " Where "
                Else
                    Where += " and "
                End If

                Where += "ChaveAcesso='" & Chave.Replace("'", "''") & "'"
            End If

            ' A list such as " 1, 3" is rewritten by ListaInteiros to "1,3", giving Tipo in (1,3);
            ' a bad item throws, the Catch absorbs the error, and an empty list is returned.
            If InOperacao.Length > 0 Then
                If Where.Length = 0 Then
                    Where = " Where "
                Else
                    Where += " and "
                End If

                Where += "Tipo in (" & ListaInteiros(InOperacao) & ")"
            End If

            If Where.Length > 0 Then
                Sql += Where
            End If

            ' Sql holds the full query, so a logged disposal error shows the SQL that ran.
            Using dr As IDataReader = ClAcesso.ObtemDataRead(Sql)
                ArquivoXML = New Percistencia.ArquivoXML
                Dim Codificacao As Encoding = Encoding.UTF8
                While dr.Read
                    ' A new object is created per row so that each list entry is a separate
                    ' instance.
                    ArquivoXML = New Percistencia.ArquivoXML
                    ArquivoXML.ID = dr.Item("codigo")
                    ArquivoXML.Arquivo = Codificacao.GetString(CType(dr.Item("Arquivo"), Byte()))
                    ' Data is handed back as dd/MM/yyyy text, whatever the column's own type is.
                    ArquivoXML.Data = Format(CDate(dr.Item("Data").ToString), "dd/MM/yyyy")
                    ArquivoXML.NumeroNF = dr.Item("NF")
                    ArquivoXML.Operacao = CInt(dr.Item("Tipo"))
                    ArquivoXML.NumeroEvento = CInt(dr.Item("evento"))
                    ArquivoXML.ChaveAcesso = dr.Item("ChaveAcesso").ToString
                    ArquivoXMLs.Add(ArquivoXML)
                End While
                dr.Close()
            End Using

        Catch ex As Exception
        Finally
            Try
                If Not (ClAcesso.TransacaoEstaAtiva) Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "AdoArquivoXML", ex.Message, Sql, "Recuperar")
            End Try
        End Try
        ' If reading fails partway, the rows added before the failure are still returned.
        Return ArquivoXMLs
    End Function

    ''' <summary>
    ''' Overwrites every column of the row whose codigo equals ArquivoXML.ID; the result is True
    ''' only when a row changed, so an unknown ID yields False.
    ''' </summary>
    Public Function Alterar(ByVal ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Alterar
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Dim strS As String
        Dim qtdregAfetado As Integer = 0


        Try
            ClAcesso = AcessoDadosST.GetClasseConexao()
            ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
            ClAcesso.AbreConexao()

            qtdregAfetado = 0
            ' Same fallback as in Incluir: a non-numeric NumeroEvento is stored as 0.
            If Not IsNumeric(ArquivoXML.NumeroEvento) Then ArquivoXML.NumeroEvento = 0


            strS = "update ArquivoXML" & _Sigla & " set
                     Arquivo=@Arquivo,
                     Data=@Data,
                     NF=@NF,
                     tipo=@Operacao,
                     evento=@NumeroEvento,
                     ChaveAcesso=@ChaveAcesso 
               where codigo=@ID"

            Using AdoExecutar As New SqlClient.SqlCommand(strS, ClAcesso.ConexaoBase)

                AdoExecutar.Parameters.AddWithValue("@Arquivo", Encoding.UTF8.GetBytes(ArquivoXML.Arquivo))
                AdoExecutar.Parameters.AddWithValue("@Data", Format(CDate(ArquivoXML.Data), "yyyy/MM/dd"))
                AdoExecutar.Parameters.AddWithValue("@NF", ArquivoXML.NumeroNF)
                AdoExecutar.Parameters.AddWithValue("@Operacao", ArquivoXML.Operacao)
                AdoExecutar.Parameters.AddWithValue("@NumeroEvento", ArquivoXML.NumeroEvento)
                AdoExecutar.Parameters.AddWithValue("@ChaveAcesso", ArquivoXML.ChaveAcesso)

                AdoExecutar.Parameters.AddWithValue("@ID", ArquivoXML.ID)

                qtdregAfetado = AdoExecutar.ExecuteNonQuery
            End Using

            If qtdregAfetado > 0 Then
                Retorno = True
            End If


        Catch ex As Exception

        Finally
            Try
                If Not (ClAcesso.TransacaoEstaAtiva) Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, Sql, "Incluir")
                Retorno = False
            End Try

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds the insert as literal SQL with apostrophes doubled in each text value; HistoricoNFE
    ''' takes no Sigla suffix, and a Nothing field makes Replace throw, which ends in False.
    ''' </summary>
    Public Function Salva_Historico(ByVal ArquivoXML As Percistencia.ArquivoXML) As Boolean Implements IArquivoXml.Salva_Historico
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao()
            ClAcesso.NomeProjeto = UtilNFe.Gl_NomeProjeto
            Sql = "Insert Into HistoricoNFE(data,nf,chave,Retorno,Cliente,TipoNota"
            Sql += ")values("
            ' The date uses hyphens here (yyyy-MM-dd), unlike the slash form bound in Incluir and
            ' Alterar.
            Sql += "'" & Format(CDate(ArquivoXML.Data), "yyyy-MM-dd") & "',"  'data,
            Sql += "'" & ArquivoXML.NumeroNF.Replace("'", "''") & "',"
            Sql += "'" & ArquivoXML.ChaveAcesso.Replace("'", "''") & "',"
            Sql += "'" & ArquivoXML.Arquivo.Replace("'", "''") & "',"
            ' Cliente is always the fixed text NFC-e, whatever the input object holds.
            Sql += "'" & "NFC-e" & "',"
            Sql += "'" & ArquivoXML.TipoNota.Replace("'", "''") & "')"

            ' Retorno becomes True only when ExecutaSql returns a value above zero.
            If ClAcesso.ExecutaSql(Sql) > 0 Then
                Retorno = True
            End If

        Catch EX As Exception
        Finally
            Try
                If Not (ClAcesso.TransacaoEstaAtiva) Then
                    ClAcesso.Dispose()
                End If
            Catch ex As Exception
                Dim cErro As New ControleErro
                cErro.ErroOcorrido("BeltaRex", "ArquivoFenravan", ex.Message, Sql, "Salva_Historico")
                Retorno = False
            End Try

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Normalizes a comma-separated list so that only parsed integers reach the IN clause, turning
    ''' " 4, -2" into "4,-2"; an empty item, as in "1,,2" or a trailing comma, fails TryParse and
    ''' throws ArgumentException.
    ''' </summary>
    Private Shared Function ListaInteiros(ByVal Valores As String) As String
        Dim Itens As New List(Of String)
        For Each Parte As String In Valores.Split(","c)
            Dim Valor As Integer
            If Not Integer.TryParse(Parte.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, Valor) Then
                Throw New ArgumentException("InOperacao")
            End If
            Itens.Add(Valor.ToString(CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", Itens)
    End Function

    ''' <summary>
    ''' Implemented under a private name so the interface's Commit maps onto the inherited AdoBase
    ''' Commit without a name clash.
    ''' </summary>
    Private Sub IArquivoXml_Commit() Implements IArquivoXml.Commit
        Commit()
    End Sub
    Sub Rolback() Implements IArquivoXml.Rolback
    End Sub
End Class
