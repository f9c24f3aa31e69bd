' Dapper edition of the same operation-nature interface, over the naturezaoperacao table and a
' connection and transaction supplied by the caller. Queries pass their rows through CriaLista,
' which copies Codigo, Nome, Origem and UsarFornecedor and inverts LancaReceita; any error returns
' Nothing. SalvaNatureza inserts or updates with flags stored as 1 and 0, not the -1 used by the
' NaturezaNotaSaida edition.
Imports Dapper
Imports System.Data.SqlClient

Public Class NaturezaFabricaDapper
  Implements INaturezaOperacao

  Private _conn As SqlConnection
  Private _trans As SqlTransaction

  Public Sub New(conn As SqlConnection, trans As SqlTransaction)
    _conn = conn
    _trans = trans
  End Sub

  ''' <summary>
  ''' CFOPPadrao and NaoCalcularDifal are not copied, so they keep whatever NaturezaOperacao starts
  ''' with. A Nothing Nome or Origem throws, and the result becomes Nothing.
  ''' </summary>
  Private Function CriaLista(ByVal dados As IEnumerable(Of NaturezaOperacao)) As List(Of NaturezaOperacao)
    Dim lista As New List(Of NaturezaOperacao)()

    Try
      For Each X In dados
        Dim dado As New NaturezaOperacao()

        dado.Codigo = X.Codigo
        dado.Nome = X.Nome.ToString()
        dado.Origem = X.Origem.ToString()
        ' Inverted on read, matching SalvaNatureza, which writes NaoGeraFinaceiro 0 when
        ' LancaReceita is True.
        dado.LancaReceita = Not X.LancaReceita
        dado.UsarFornecedor = X.UsarFornecedor

        lista.Add(dado)
      Next

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function

  Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
    Dim lista As New List(Of NaturezaOperacao)()

    Try

      ' Rows come back sorted by name, so callers see them in alphabetical order.
      Dim sql As String = "SELECT * FROM naturezaoperacao ORDER BY nome"

      Dim resultado As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(sql, transaction:=_trans, buffered:=True).ToList()

      lista = CriaLista(resultado)

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function

  Public Function PesquisaNatureza_Codigo(ByVal Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
    Dim lista As New List(Of NaturezaOperacao)()

    Try
      Dim sql As String = "SELECT * FROM naturezaoperacao WHERE codigo = @codigo"
      Dim resultado As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(sql, New With {.Codigo = Codigo}, transaction:=_trans, buffered:=True).ToList()

      lista = CriaLista(resultado)

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function

  Public Function PesquisaNatureza_Nome(ByVal Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
    Dim lista As New List(Of NaturezaOperacao)()

    Try
      Dim sql As String = "SELECT * FROM naturezaoperacao WHERE nome LIKE @nome"
      ' Prefix match on the name: "Com" becomes "Com%". An empty name becomes "%" and lists every
      ' row.
      Dim resultado As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(sql, New With {.nome = Nome + "%"}, transaction:=_trans, buffered:=True).ToList()

      lista = CriaLista(resultado)

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function

  Public Function PesquisaNatureza_Origem(ByVal Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
    Dim lista As New List(Of NaturezaOperacao)()

    Try
      ' No entrada filter here, so every row with the given origem is returned.
      Dim sql As String = "SELECT * FROM naturezaoperacao WHERE origem = @origem"
      Dim resultado As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(sql, New With {.origem = Origem}, transaction:=_trans, buffered:=True).ToList()

      lista = CriaLista(resultado)

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function

  Public Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
    SalvaNatureza = False
    Try

      ' Codigo 0 inserts and any other value updates; Origem and NaoCalcularDifal are not written
      ' by either branch. Example: LancaReceita True with UsarFornecedor False writes naogera 0
      ' and usarfornecedor 0.
      If Natureza.Codigo = 0 Then
        Dim sql As String = "INSERT INTO naturezaoperacao (Nome, CFOP, NaoGeraFinaceiro, UsarFornecedor) VALUES (@nome, @cfop, @naogera, @usarfornecedor)"

        If _conn.Execute(sql, New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .naogera = If(Natureza.LancaReceita = True, 0, 1), .usarfornecedor = If(Natureza.UsarFornecedor = True, 1, 0)}, transaction:=_trans) <> 0 Then
          SalvaNatureza = True
        End If
      Else
        Dim sql As String = "UPDATE naturezaoperacao SET Nome = @nome, NaoGeraFinaceiro = @naogera, UsarFornecedor = @usarfornecedor, CFOP = @cfop WHERE codigo = @codigo"

        ' A code that matches no row affects 0 rows, so the method returns False.
        If _conn.Execute(sql, New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .naogera = If(Natureza.LancaReceita = True, 0, 1), .usarfornecedor = If(Natureza.UsarFornecedor = True, 1, 0), .codigo = Natureza.Codigo}, transaction:=_trans) <> 0 Then
          SalvaNatureza = True
        End If
      End If
    Catch
      'Se deu erro vai retornar falso
    End Try
  End Function

  Public Function Exclui(ByVal Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
    Return True
  End Function

  Public Function NaoCalcularDifal(ByVal Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
    Return False
  End Function

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            ' Only starts the shared base; the queries above keep using the constructor's
            ' connection.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NaturezaFabricaDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub

    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the global name untouched, and the field then copies whatever
            ' the global holds.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class
