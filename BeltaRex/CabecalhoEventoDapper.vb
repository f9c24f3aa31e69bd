' Reads and writes rows of the CabecalhoEvento table through Dapper, using the connection and
' transaction handed to the AdoBase base class. Lista builds a filtered SELECT and passes the rows
' to CriaLista, which turns them into CabecalhoEvento objects. Incluir, Alterar and Excluir each
' run a single parameterized command. Every public method catches its own exceptions, stores the
' message in Erro and reports it to ControleErro, then returns an empty list or False instead of
' throwing.
Imports System.Data
Imports AcessoDados
Imports DecisaoControleErros
Imports Dapper
Imports BeltaRex.Percistencia

Public Class CabecalhoEventoDapper
    Inherits AdoBase
    Implements IDisposable
    ''' <summary>
    ''' Set once by Dispose(Boolean) so that repeated calls do nothing further.
    ''' </summary>
    Dim disposedValue As Boolean = False        ' To detect redundant calls
    ''' <summary>
    ''' Holds the message of the last exception caught by any public method. A later successful call
    ''' does not clear it, so reset it before checking it after a call.
    ''' </summary>
    Dim _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
        Erro = ""
    End Sub

    ''' <summary>
    ''' Only Lista calls this, always with MostraBranco False. When True, an empty CabecalhoEvento
    ''' is placed ahead of the mapped rows.
    ''' </summary>
    Private Function CriaLista(ByVal dados As IEnumerable(Of IDictionary(Of String, Object)), Optional MostraBranco As Boolean = False) As List(Of CabecalhoEvento)
        Dim cs As New List(Of CabecalhoEvento)
        If (MostraBranco = True) Then
            cs.Add(New CabecalhoEvento)
        End If
        For Each registro As IDictionary(Of String, Object) In dados
            Dim c As New CabecalhoEvento
            c.ChaveAcesso = UtilNFe.GetValorString(registro, "ChaveAcesso")
            ' Emissao is read as text, parsed by CDate and rewritten as dd/MM/yyyy text. A null or
            ' unparsable value throws, and the whole list is then lost to Lista's catch.
            c.Emissao = Format(CDate(UtilNFe.GetValorString(registro, "Emissao")), "dd/MM/yyyy")
            ' ID and cStat are converted with CInt on the raw value, so a DBNull in either column
            ' throws.
            c.ID = CInt(registro("ID"))
            c.NSU = UtilNFe.GetValorString(registro, "NSU")
            c.Protocolo = UtilNFe.GetValorString(registro, "Protocolo")
            c.RespostaSefaz = UtilNFe.GetValorString(registro, "RespostaSefaz")
            c.cStat = CInt(registro("cStat"))
            c.CodEvento = UtilNFe.GetValorString(registro, "CodEvento")
            c.DescricaoEvento = ""
            cs.Add(c)
        Next
        Return cs
    End Function

    ''' <summary>
    ''' An Id of 0 skips the ID filter, and a non-date EmissaoI skips the date filter. EmissaoF is
    ''' only looked at when EmissaoI is a valid date. With no filters, every row comes back without
    ''' ORDER BY.
    ''' </summary>
    Public Function Lista(Optional Id As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "") As List(Of CabecalhoEvento)
        Dim cs As List(Of CabecalhoEvento) = New List(Of CabecalhoEvento)
        Try
            Dim cSQL As String = "Select * from CabecalhoEvento (nolock)"
            Dim p As New DynamicParameters
            Dim cExt As String = ""
            If (Id > 0) Then
                cExt = " ID=@ID"
                p.Add("@ID", Id)
            End If
            If IsDate(EmissaoI) Then
                ' Joins the date condition to an ID filter. For example, Id 5 with only EmissaoI
                ' valid yields " ID=@ID And Emissao=@EmissaoI".
                If cExt.Length > 0 Then cExt &= " And "
                If IsDate(EmissaoF) Then
                    cExt &= "(Emissao Between @EmissaoI And @EmissaoF)"
                    ' CDate parses the input by the current culture, and the value is then sent as
                    ' yyyy-MM-dd text.
                    p.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                    p.Add("@EmissaoF", Format(CDate(EmissaoF), "yyyy-MM-dd"))
                Else
                    cExt &= "Emissao=@EmissaoI"
                    p.Add("@EmissaoI", Format(CDate(EmissaoI), "yyyy-MM-dd"))
                End If
            End If
            If cExt.Length > 0 Then
                cSQL = cSQL & " where " & cExt & " order by NSU"
            End If
            Dim dados As IEnumerable(Of IDictionary(Of String, Object)) = Me.Query(Of IDictionary(Of String, Object))(cSQL, p)
            ' If the query fails, cs stays the empty list created above.
            If dados IsNot Nothing Then
                cs = CriaLista(dados, False)
            End If
        Catch ex As Exception
            Erro = ex.Message
            Call New ControleErro().ErroOcorrido("BeltaRex", "CabecalhoEventoDapper", ex.Message, "", "Lista")
        End Try
        Return cs
    End Function

    Public Function Incluir(ByVal Cabecalho As CabecalhoEvento) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim cSQL As String = "Insert into CabecalhoEvento(ChaveAcesso,RespostaSefaz,Emissao,Protocolo,NSU,cStat,CodEvento,arquivo)" &
                "values(@ChaveAcesso,@RespostaSefaz,@Emissao,@Protocolo,@NSU,@cStat,@CodEvento,@Arquivo)"

            Dim p As New DynamicParameters
            ' Arquivo is stored as UTF-16 bytes. A Nothing Arquivo makes GetBytes throw, so the
            ' insert returns False.
            p.Add("@Arquivo", System.Text.Encoding.Unicode.GetBytes(Cabecalho.Arquivo))
            p.Add("@ChaveAcesso", Cabecalho.ChaveAcesso)
            p.Add("@Emissao", Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd"))
            p.Add("@cStat", Cabecalho.cStat)
            p.Add("@Protocolo", Cabecalho.Protocolo)
            p.Add("@RespostaSefaz", Cabecalho.RespostaSefaz)
            p.Add("@NSU", Cabecalho.NSU)
            p.Add("@CodEvento", Cabecalho.CodEvento)
            Retorno = Me.Execute(cSQL, p) <> 0
        Catch ex As Exception
            Erro = ex.Message
            Call New ControleErro().ErroOcorrido("BeltaRex", "CabecalhoEventoDapper", ex.Message, "", "Incluir")
            Retorno = False
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Matches the row by ID and never touches the arquivo column. It returns False when no row has
    ''' that ID.
    ''' </summary>
    Public Function Alterar(ByVal Cabecalho As CabecalhoEvento) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim cSQL As String = "Update CabecalhoEvento set ChaveAcesso=@ChaveAcesso, RespostaSefaz=@RespostaSefaz, Emissao=@Emissao," &
                " Protocolo=@Protocolo, NSU=@NSU, cStat=@cStat, CodEvento=@CodEvento where ID=@ID"

            Dim p As New DynamicParameters
            p.Add("@ChaveAcesso", Cabecalho.ChaveAcesso)
            p.Add("@RespostaSefaz", Cabecalho.RespostaSefaz)
            p.Add("@Emissao", Format(CDate(Cabecalho.Emissao), "yyyy-MM-dd"))
            p.Add("@Protocolo", Cabecalho.Protocolo)
            p.Add("@NSU", Cabecalho.NSU)
            p.Add("@cStat", Cabecalho.cStat)
            p.Add("@CodEvento", Cabecalho.CodEvento)
            p.Add("@ID", Cabecalho.ID)
            Retorno = Me.Execute(cSQL, p) > 0
        Catch ex As Exception
            Erro = ex.Message
            Call New ControleErro().ErroOcorrido("BeltaRex", "CabecalhoEventoDapper", ex.Message, "", "Alterar")
            Retorno = False
        End Try
        Return Retorno
    End Function

    Public Function Excluir(ByVal id As Integer) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim cSQL As String = "Delete from CabecalhoEvento where ID=@ID"
            ' The anonymous object's ID property supplies the @ID parameter.
            Retorno = Me.Execute(cSQL, New With {.ID = id}) > 0
        Catch ex As Exception
            Erro = ex.Message
            Call New ControleErro().ErroOcorrido("BeltaRex", "CabecalhoEventoDapper", ex.Message, "", "Excluir")
            Retorno = False
        End Try
        Return Retorno
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        ' Releases nothing of its own and only marks the instance as disposed.
        If Not Me.disposedValue Then
            Me.disposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub

End Class
