' Reads and writes rows of Arquivos_Recebidos_Sefaz, each holding cStat, Emissao, Motivo, UltNSU,
' maxNSU and the Arquivo text. It uses AdoBase's Query and Execute on the constructor's connection
' and transaction. Lista builds its WHERE text and its Dapper parameters side by side so they stay
' matched, and Incluir stores Arquivo as bytes. Errors are logged to ControleErro, and the method
' returns its default.
Imports BeltaRex.Percistencia
Imports System.Data
Imports Dapper
Imports DecisaoControleErros

Public Class ArquivosRecebidosSefazDapper
    Inherits AdoBase

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    Public Function Lista(Optional Id As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "") As List(Of Percistencia.Arquivos_Recebidos_Sefaz)
        Lista = New List(Of Percistencia.Arquivos_Recebidos_Sefaz)
        Try
            Dim sql As New Text.StringBuilder("Select * from Arquivos_Recebidos_Sefaz(nolock) ")

            Dim Where As New Text.StringBuilder
            Dim Parametros As New DynamicParameters

            If Id > 0 Then
                Where.Append(" ID=@Id")
                Parametros.Add("@Id", Id)
            End If

            If IsDate(EmissaoI) Then
                If Where.Length > 0 Then Where.Append(" And ")
                If IsDate(EmissaoF) Then
                    Where.Append("( Emissao Between @EmissaoI And @EmissaoF)")
                    Parametros.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                    Parametros.Add("@EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
                Else
                    Where.Append(" Emissao=@EmissaoI")
                    Parametros.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                End If
            End If

            If Where.Length > 0 Then
                sql.Append(" where ").Append(Where.ToString).Append(" order by id")
            End If

            Lista = Me.Query(Of Percistencia.Arquivos_Recebidos_Sefaz)(sql.ToString(), Parametros).ToList
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "ArquivosRecebidosSefazDapper", ex.Message, "", "Lista")
        End Try
    End Function
    Public Function Incluir(Cabecalho As Percistencia.Arquivos_Recebidos_Sefaz) As Boolean
        Incluir = False
        Try
            Dim Insert As String = "Insert Into Arquivos_Recebidos_Sefaz(cStat,Emissao,Motivo,UltNSU,maxNSU,Arquivo)Values (@cStat,@Emissao,@Motivo,@UltNSU,@maxNSU,@Arquivo)"
            ' Arquivo is stored as UTF-16 bytes (Encoding.Unicode), so readers must decode it the
            ' same way. A non-date Emissao makes CDate throw, which is logged and leaves Incluir
            ' False.
            Dim param = New With {.cStat = Cabecalho.cStat, .Emissao = Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd"), .Motivo = Cabecalho.Motivo, .UltNSU = Cabecalho.UltNSU, .maxNSU = Cabecalho.maxNSU, .Arquivo = System.Text.Encoding.Unicode.GetBytes(Cabecalho.Arquivo)}
            Incluir = Me.Execute(Insert, param) <> 0
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "ArquivosRecebidosSefazDapper", ex.Message, "", "Incluir")
        End Try
    End Function
End Class
