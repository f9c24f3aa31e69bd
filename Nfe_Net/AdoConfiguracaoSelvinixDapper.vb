' Reads and writes rows of the configuracoes table through Dapper, using a connection and
' transaction that the caller supplies. Lista fetches untyped rows, and CriaLista copies each
' column into a Configuracao through the UtilNFe helpers. Incluir and Alterar both build their
' parameters with ParametrosConfiguracao. No method throws: each one catches exceptions, stores
' the message in Erro and returns its default value, an empty list or False, so callers must check
' Erro. Erro is cleared only by the constructor, so a message from an earlier call can remain.
Imports Dapper
Imports System.Data.SqlClient
Imports BeltaRex

Public Class AdoConfiguracaoSelvinixDapper

    ''' <summary>
    ''' The connection and transaction are kept exactly as given, and every statement runs on them,
    ''' so the caller opens, commits and disposes them.
    ''' </summary>
    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Private Const TableName As String = "configuracoes"
    Private _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Sub New(ByVal conn As SqlConnection, ByVal trans As SqlTransaction)
        Erro = ""
        _conn = conn
        _trans = trans
    End Sub

    Public Function Lista(Optional ByVal MostraBranco As Boolean = False) As List(Of Configuracao)
        Dim Lst As New List(Of Configuracao)
        Try

            Dim sql As String = "Select * from configuracoes"
            ' The untyped Query returns Dapper's dynamic rows, which CriaLista reads as
            ' dictionaries keyed by column name; buffered loads every row before returning.
            Dim result = _conn.Query(sql, transaction:=_trans, buffered:=True)
            Lst = CriaLista(result)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Lst
    End Function

    Private Function CriaLista(ByVal dados As IEnumerable(Of Object)) As List(Of Configuracao)
        Dim Lst As New List(Of Configuracao)

        Try
            ' If any row fails to convert, for example SSL text that CBool cannot parse, the loop
            ' stops there: the rows already added are returned and Erro holds the message.
            For Each item As IDictionary(Of String, Object) In dados
                Dim Obj As New Configuracao
                With Obj
                    .Id = UtilNFe.GetValorInteiro(item, "Id")
                    .LocalTxtServidor = UtilNFe.GetValorString(item, "LocalTxtServidor")
                    .LocalTxtLocal = UtilNFe.GetValorString(item, "LocalTxtLocal")
                    .LocalImagemServidor = UtilNFe.GetValorString(item, "LocalImagemServidor")
                    .LocalImagemLocal = UtilNFe.GetValorString(item, "LocalImagemLocal")
                    .EmailEnvio = UtilNFe.GetValorString(item, "EmailEnvio")
                    .ServidorSMPT = UtilNFe.GetValorString(item, "ServidorSMPT")
                    .UsuarioEmail = UtilNFe.GetValorString(item, "UsuarioEmail")
                    .senha = UtilNFe.GetValorString(item, "senha")
                    .MaquinaAuto = UtilNFe.GetValorString(item, "MaquinaAuto")
                    .Maquina = UtilNFe.GetValorString(item, "Maquina")
                    .HoraProgramada = UtilNFe.GetValorString(item, "HoraProgramada")
                    .PortaSMTP = UtilNFe.GetValorString(item, "PortaSMTP")
                    ' SSL is read as text and converted by CBool, so "True" or "False" convert,
                    ' and numeric text such as "-1" or "0" gives True when nonzero.
                    .SSL = CBool(UtilNFe.GetValorString(item, "SSL"))
                End With
                Lst.Add(Obj)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Lst
    End Function

    Public Function Incluir(ByVal Lc As Configuracao) As Boolean
        Dim ok As Boolean = False

        Try

            ' The id column is always written as the literal 1, so Lc.Id is not sent with the
            ' insert.
            Dim sql As String = "Insert into configuracoes(id,LocalTxtServidor,LocalTxtLocal,LocalImagemServidor,LocalImagemLocal," &
                 "EmailEnvio,ServidorSMPT,UsuarioEmail,senha,MaquinaAuto,Maquina,HoraProgramada,PortaSMTP,SSL) " &
                 "values(1,@LocalTxtServidor,@LocalTxtLocal,@LocalImagemServidor,@LocalImagemLocal,@EmailEnvio,@ServidorSMPT,@UsuarioEmail,@Senha," &
                 "@MaquinaAuto,@Maquina,@HoraProgramada,@PortaSMTP,@SSL)"
            Dim p = ParametrosConfiguracao(Lc)
            Dim result As Integer = _conn.Execute(sql, p, transaction:=_trans)
            If result > 0 Then
                ok = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ok
    End Function

    Public Function Alterar(ByVal Lc As Configuracao) As Boolean
        Dim ok As Boolean = False
        ' An Id of 0 returns False before any SQL runs and leaves Erro unchanged.
        If Lc.Id = 0 Then Return ok
        Try
            Dim sql As String = "Update configuracoes set LocalTxtServidor=@LocalTxtServidor, LocalTxtLocal=@LocalTxtLocal, LocalImagemServidor=@LocalImagemServidor,LocalImagemLocal=@LocalImagemLocal, " &
                "EmailEnvio=@EmailEnvio, ServidorSMPT=@ServidorSMPT, UsuarioEmail=@UsuarioEmail,senha=@Senha, " &
                "MaquinaAuto=@MaquinaAuto, SSL=@SSL, Maquina=@Maquina, HoraProgramada=@HoraProgramada, PortaSMTP=@PortaSMTP " &
                 "Where Id=@Id"
            Dim p = ParametrosConfiguracao(Lc)
            p.Add("Id", Lc.Id)

            Dim result As Integer = _conn.Execute(sql, p, transaction:=_trans)
            ' Execute returns the number of affected rows, so False also results when no row has
            ' this Id.
            If result > 0 Then
                ok = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ok
    End Function

    Private Shared Function ParametrosConfiguracao(ByVal Lc As Configuracao) As DynamicParameters
        Dim p = New DynamicParameters

        p.Add("LocalTxtServidor", Lc.LocalTxtServidor)
            p.Add("LocalTxtLocal", Lc.LocalTxtLocal)
            p.Add("LocalImagemServidor", Lc.LocalImagemServidor)
            p.Add("LocalImagemLocal", Lc.LocalImagemLocal)
            p.Add("EmailEnvio", Lc.EmailEnvio)
            p.Add("ServidorSMPT", Lc.ServidorSMPT)
            p.Add("UsuarioEmail", Lc.UsuarioEmail)
            p.Add("Senha", Lc.senha)
            ' MaquinaAuto is always the current machine name, whatever Lc.MaquinaAuto holds, while
            ' Maquina falls back to that name only when it is empty or Nothing.
            p.Add("MaquinaAuto", Environment.MachineName)
        p.Add("Maquina", If(String.IsNullOrEmpty(Lc.Maquina),
                                      Environment.MachineName, Lc.Maquina))
        ' Any text IsDate accepts is sent as a DateTime; anything else, including empty or
        ' "25:00", becomes 18:00:00.
        ' Text with only a time is given today's date.
        Dim hora As Date
        If IsDate(Lc.HoraProgramada) Then
            hora = CDate(Lc.HoraProgramada)
        Else
            hora = CDate("18:00:00")
        End If
        ' CDate of text that holds only a time leaves the date part at year 1, which this test
        ' detects, so "07:30" becomes today at 07:30, while text with a full date keeps its own
        ' day.
        If hora.Date = Date.MinValue Then hora = Date.Today.Add(hora.TimeOfDay)
        p.Add("HoraProgramada", hora)
        p.Add("PortaSMTP", Lc.PortaSMTP)
            ' SSL is sent as -1 for True and 0 for False, the numeric value VB gives True.
            p.Add("SSL", If(Lc.SSL = True,-1,0))

        Return p
    End Function

End Class
