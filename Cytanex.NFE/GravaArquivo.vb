' Stores and retrieves XML files as byte blobs in the ArquivoXml table, keyed by NF, Tipo and
' evento. Each method first calls Variaveis.IniciaBase and then works through the shared
' Variaveis.ClAcesso. Grava_Em_Disco and Salva_Registro pick OleDb, MySQL or SQL Server command
' classes by ClAcesso.TipoBanco. Salva_Registro copies a disk file into a new row, Grava_Em_Disco
' writes a stored blob back to a path, and Lista returns row summaries without the blob. Exclui
' deletes through Dapper. Exceptions from Grava_Em_Disco, Salva_Registro and Lista reach the
' caller, while InciciaAcessoBase and Exclui report theirs through TratamentoErro instead.
Imports System.IO
Imports System.IO.Compression
Imports BeltaRex
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BeltaRex.Variaveis
Imports AcessoDados
Imports MySql.Data
Imports MySql.Data.MySqlClient
Public Class GravaArquivo : Implements IGravaArquivo
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Errors while opening are reported and then swallowed, so the caller cannot tell that a
    ''' failure happened.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase()
        Catch ex As Exception
            Dim Erro As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim artErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Erro.DescricaoErro = ex.ToString & Chr(13) & Chr(13)
            Erro.Metodo = "NCMSelvinix.InciciaAcessoBase" & Chr(13)
            Erro.LinhaErro = If(artErro.Length > 1, CInt(Val(artErro(1))), 0)
            Erro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the Arquivo column of a row whose NF matches and writes those bytes to LocalArquivo,
    ''' creating or overwriting the file, then returns the same path. Tipo and Data take no part in
    ''' the lookup, so when several rows share one NF, ExecuteScalar returns the blob of whichever
    ''' row the database yields first.
    ''' </summary>
    Public Function Grava_Em_Disco(NF As String, Tipo As Integer, Data As String, LocalArquivo As String) As String Implements IGravaArquivo.Grava_Em_Disco
        Variaveis.IniciaBase()
        ' This is the shared Variaveis.StrSql, and each command below reads it back, so it must
        ' still hold this query when the command is built.
        StrSql = "Select Arquivo from ArquivoXml where Nf=@NF"
        Dim Arquivo() As Byte

        Using Variaveis.ClAcesso.ConexaoBase

            ' The command class follows ClAcesso.TipoBanco. The same @NF name is used in all three
            ' branches; the OleDb provider binds it by position, not by name.
            Select Case ClAcesso.TipoBanco

                Case AcessoDadosST.TipodoBanco.ACCESS
                    Using Variaveis.ClAcesso.ConexaoBase
                        Using TrataA As New OleDbCommand(Variaveis.StrSql, ClAcesso.ConexaoBase)
                            TrataA.Parameters.AddWithValue("@NF", NF)
                            Arquivo = TrataA.ExecuteScalar()
                        End Using
                    End Using
                Case AcessoDadosST.TipodoBanco.MYSQL
                    Using Variaveis.ClAcesso.ConexaoBase
                        Using TrataA As New MySqlCommand(Variaveis.StrSql, ClAcesso.ConexaoBase)
                            TrataA.Parameters.AddWithValue("@NF", NF)
                            Arquivo = TrataA.ExecuteScalar()
                        End Using
                    End Using
                Case AcessoDadosST.TipodoBanco.SQLSERVER
                    Using Variaveis.ClAcesso.ConexaoBase
                        Using TrataA As New SqlCommand(Variaveis.StrSql, ClAcesso.ConexaoBase)
                            TrataA.Parameters.AddWithValue("@NF", NF)
                            Arquivo = TrataA.ExecuteScalar()
                        End Using
                    End Using

            End Select

        End Using
        IO.File.WriteAllBytes(LocalArquivo, Arquivo)
        Return LocalArquivo
    End Function


    ''' <summary>
    ''' Builds one Grava_Arquivo per matching row, ordered by codigo. Data is formatted as dd/MM/yy,
    ''' and an evento that is null or not numeric becomes 0. The select fetches the blob column, but
    ''' it is not copied into the result.
    ''' </summary>
    Public Function Lista(NF As String, Tipo As Integer, evento As Integer, DataI As String, DataF As String) As List(Of Grava_Arquivo) Implements IGravaArquivo.Lista

        Dim ListaArquivos As New List(Of Grava_Arquivo)
        Dim StSql As String
        Dim Ds As DataSet

        Try
            Variaveis.IniciaBase()
            ' NF is escaped by doubling single quotes, and on MySQL by doubling backslashes first,
            ' so A\B'C becomes A\\B''C. An evento of 0 or less leaves out the evento filter, so
            ' every event for that NF and Tipo matches.
            StSql = "Select * From ArquivoXml where NF='" & Replace(If(ClAcesso.TipoBanco = AcessoDadosST.TipodoBanco.MYSQL, Replace(NF, "\", "\\"), NF), "'", "''") & "' and tipo=" & Tipo & IIf(evento > 0, " and evento=" & evento, "")
            ' Dates are parsed with the current culture and sent as yyyy-MM-dd text. A valid DataI
            ' with an invalid DataF matches that single day, and an invalid DataI drops the date
            ' filter entirely.
            If IsDate(DataI) Then
                If IsDate(DataF) Then
                    StSql = StSql & " and data between '" & Format(CDate(DataI), "yyyy-MM-dd") & "' and '" & Format(CDate(DataF), "yyyy-MM-dd") & "'"
                Else
                    StSql = StSql & " and data='" & Format(CDate(DataI), "yyyy-MM-dd") & "'"
                End If
            End If
            StSql = StSql & " order by codigo"

            Ds = Variaveis.ClAcesso.ObtemDataset(StSql)
            With Ds.Tables(0)
                For I As Integer = 0 To .Rows.Count - 1
                    Dim Arquivo As New Grava_Arquivo

                    Arquivo.Codigo = .Rows(I).Item("Codigo")
                    Arquivo.NF = .Rows(I).Item("NF").ToString
                    Arquivo.tipo = .Rows(I).Item("Tipo")
                    Arquivo.Data = Format(CDate(.Rows(I).Item("data")), "dd/MM/yy")
                    If IsNumeric(.Rows(I).Item("evento")) Then
                        Arquivo.Evento = CInt(.Rows(I).Item("evento"))
                    Else
                        Arquivo.Evento = 0
                    End If
                    ListaArquivos.Add(Arquivo)
                Next
            End With

            ' Ds is disposed only on success. The catch rethrows the original exception with its
            ' stack unchanged.
            Ds.Dispose()
        Catch ex As Exception
            Throw
        End Try

        Return ListaArquivos
    End Function

    ''' <summary>
    ''' Inserts one row holding every byte of LocalArquivo and returns True when a row was affected.
    ''' A TipoBanco outside the three cases inserts nothing and returns False. A missing file or an
    ''' unparsable Data throws straight to the caller, since there is no Try.
    ''' </summary>
    Public Function Salva_Registro(NF As String, Tipo As Integer, Data As String, LocalArquivo As String, evento As Integer) As Boolean Implements IGravaArquivo.Salva_Registro
        Dim result As Boolean

        Variaveis.IniciaBase()
        Select Case ClAcesso.TipoBanco

            Case AcessoDadosST.TipodoBanco.ACCESS
                Using Variaveis.ClAcesso.ConexaoBase

                    Using TrataA As New OleDbCommand("Insert Into ArquivoXML (data,NF,Tipo,Arquivo,evento) Values (@Data,@NF,@Tipo,@Arquivo,@Evento)", ClAcesso.ConexaoBase)
                        ' Each database receives the date in its own form: Access gets
                        ' a Date, MySQL a DateTime, and SQL Server yyyy/MM/dd text.
                        ' Data is parsed with the current culture first.
                        TrataA.Parameters.Add("@Data", OleDbType.Date).Value = CDate(Data)
                        TrataA.Parameters.AddWithValue("@NF", NF)
                        TrataA.Parameters.AddWithValue("@Tipo", Tipo)
                        ' OleDb binds values in the order they are added, and that order matches
                        ' the column list data, NF, Tipo, Arquivo, evento. Reordering these Add
                        ' calls would put values in the wrong columns.
                        TrataA.Parameters.AddWithValue("@Arquivo", IO.File.ReadAllBytes(LocalArquivo))
                        TrataA.Parameters.AddWithValue("@Evento", evento)
                        result = TrataA.ExecuteNonQuery() > 0
                    End Using


                End Using
            Case AcessoDadosST.TipodoBanco.MYSQL

                Using Variaveis.ClAcesso.ConexaoBase

                    Using TrataM As New MySqlCommand("Insert Into ArquivoXML (data,NF,Tipo,Arquivo,evento) Values (@Data,@NF,@Tipo,@Arquivo,@Evento)", ClAcesso.ConexaoBase)
                        ' MySQL and SQL Server bind by name, so order matters less here, but the
                        ' names must match the placeholders in the statement.
                        TrataM.Parameters.AddWithValue("@Data", CDate(Data))
                        TrataM.Parameters.AddWithValue("@NF", NF)
                        TrataM.Parameters.AddWithValue("@Tipo", Tipo)
                        TrataM.Parameters.AddWithValue("@Arquivo", IO.File.ReadAllBytes(LocalArquivo))
                        TrataM.Parameters.AddWithValue("@Evento", evento)
                        result = TrataM.ExecuteNonQuery() > 0
                    End Using


                End Using
            Case AcessoDadosST.TipodoBanco.SQLSERVER
                Using Variaveis.ClAcesso.ConexaoBase

                    Using TrataS As New SqlCommand("Insert Into ArquivoXML (data,NF,Tipo,Arquivo,evento) Values (@Data,@NF,@Tipo,@Arquivo,@Evento)", ClAcesso.ConexaoBase)
                        TrataS.Parameters.AddWithValue("@Data", Format(CDate(Data), "yyyy/MM/dd"))
                        TrataS.Parameters.AddWithValue("@NF", NF)
                        TrataS.Parameters.AddWithValue("@Tipo", Tipo)
                        TrataS.Parameters.AddWithValue("@Arquivo", IO.File.ReadAllBytes(LocalArquivo))
                        TrataS.Parameters.AddWithValue("@Evento", evento)
                        result = TrataS.ExecuteNonQuery() > 0
                    End Using


                End Using
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Removes every row with this NF and Tipo, across all events, as GravaArquivoDapper.Exclui
    ''' does. Returns False when nothing matched or on error.
    ''' </summary>
    Public Function Exclui(NF As String, Tipo As Integer) As Boolean Implements IGravaArquivo.Exclui
        Try
            Variaveis.IniciaBase()
            ' ClAcesso.AbreConexao(False, True) supplies the connection Dapper runs on. The
            ' anonymous object's property names NF and Tipo become the @NF and @Tipo parameters.
            Return Dapper.SqlMapper.Execute(ClAcesso.AbreConexao(False, True), "DELETE FROM ArquivoXml WHERE NF = @NF AND Tipo = @Tipo", New With {NF, Tipo}) > 0
        Catch ex As Exception
            Dim t As TratamentoErro = TratamentoErro.IniciaControleErro()
            t.DescricaoErro = ex.ToString & vbCr & vbCr
            t.Metodo = "GravaArquivo.Exclui" & vbCr
            t.ProcessaErro()
            Return False
        End Try
    End Function
End Class
