' Reads and writes output operation natures in the NaturezaNotaSaida table with Dapper, over a
' SqlConnection and an optional SqlTransaction passed to the constructor. The class never opens,
' commits or closes them, so the caller owns that order. The query methods run their SQL and pass
' the rows through CriaLista, which copies them and flips LancaReceita; any error makes them
' return Nothing. Write methods return True when at least one row was affected and False on any
' error, and boolean flags are stored as -1 and 0.
Imports Dapper
Imports System.Data.SqlClient
Imports BeltaRex

Public Class NaturezaAutoPecasDapper
  Implements INaturezaOperacao

  Protected GlNomeProjeto As String
  Protected SistemaImplementado As String

  Private _conn As SqlConnection
  Private _trans As SqlTransaction

  Private Const TableName As String = "NaturezaNotaSaida"
  Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
    Get
      Return GlNomeProjeto
    End Get
    Set(ByVal value As String)

      ' A blank value keeps the current global name, and the field always mirrors the global after
      ' the set.
      If Not String.IsNullOrWhiteSpace(value) Then
        UtilNFe.Gl_NomeProjeto = value
      End If

      GlNomeProjeto = UtilNFe.Gl_NomeProjeto
    End Set
  End Property
  ''' <summary>
  ''' Both objects are kept as given and used by every query. A Nothing transaction runs each
  ''' statement on its own.
  ''' </summary>
  Public Sub New(conn As SqlConnection, trans As SqlTransaction)
    _conn = conn
    _trans = trans
  End Sub
  ''' <summary>
  ''' Copies each row into a new NaturezaOperacao. A Nothing Nome, Origem or CFOPPadrao makes
  ''' ToString throw, and the whole result then becomes Nothing rather than a partial list.
  ''' </summary>
  Private Function CriaLista(ByVal dados As IEnumerable(Of NaturezaOperacao)) As List(Of NaturezaOperacao)
    Dim lista As New List(Of NaturezaOperacao)()

    Try
      For Each X In dados
        Dim dado As New NaturezaOperacao()

        dado.Codigo = X.Codigo
        dado.Nome = X.Nome.ToString()
        dado.Origem = X.Origem.ToString()
        dado.CFOPPadrao = X.CFOPPadrao.ToString()
        ' Inverted on read, matching SalvaNatureza, which stores 0 in NaoGeraFinaceiro when
        ' LancaReceita is True.
        dado.LancaReceita = Not X.LancaReceita
        ' Yields True only when the source value is True, and False otherwise.
        dado.UsarFornecedor = If(X.UsarFornecedor = True, True, False)
        dado.NaoCalcularDifal = If(X.NaoCalcularDifal = True, True, False)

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
      Dim sql As String = "SELECT * FROM NaturezaNotaSaida ORDER BY nome"

      ' buffered:=True loads every row into memory before CriaLista walks them.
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
      Dim sql As String = "SELECT * FROM NaturezaNotaSaida WHERE codigo = @codigo"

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
      Dim sql As String = "SELECT * FROM NaturezaNotaSaida WHERE nome LIKE @nome"

      ' Prefix match: "Ven" becomes "Ven%" and finds names starting with "Ven". An empty or
      ' Nothing name becomes "%" and matches every row.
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
      ' Unlike the other searches, this one also keeps only rows with entrada = 0.
      Dim sql As String = "SELECT * FROM NaturezaNotaSaida WHERE entrada = 0 AND origem = @origem"

      Dim resultado As List(Of NaturezaOperacao) = _conn.Query(Of NaturezaOperacao)(sql, New With {.origem = Origem}, transaction:=_trans, buffered:=True).ToList()

      lista = CriaLista(resultado)

    Catch ex As Exception
      Return Nothing
    End Try

    Return lista
  End Function
  Public Function Exclui(ByVal Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
    Dim resultado As Boolean = False
    Try
      Dim sql As String = "DELETE FROM NaturezaNotaSaida WHERE Codigo = @codigo"

      ' Execute returns the affected row count. A code with no row gives 0 and so False.
      If _conn.Execute(sql, New With {.Codigo = Codigo}, transaction:=_trans) <> 0 Then
        resultado = True
      End If
    Catch
      'Se deu erro vai retornar falso
    End Try

    Return resultado
  End Function

  Public Function NaoCalcularDifal(ByVal Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal

    Dim resultado As Boolean = False
    Try

      ' Starting from WHERE 1=1 lets each optional filter be appended with AND. Codigo 5 with Nome
      ' "Venda" yields "... WHERE 1=1 AND codigo = @codigo AND nome = @nome".
      Dim sql As String = "SELECT NaoCalcularDifal FROM NaturezaNotaSaida WHERE 1=1"
      Dim parametros = New DynamicParameters()

      If IsNumeric(Codigo) Then
        If Codigo > 0 Then
          sql &= " AND codigo = @codigo"
          parametros.Add("codigo", Codigo)
        End If
      End If

      ' A Nothing Nome throws here, and the catch turns that into False.
      If Nome.Length > 0 Then
        sql &= " AND nome = @nome"
        parametros.Add("nome", Nome)
      End If

      ' Read as Boolean?, so no row and a NULL column both give Nothing and therefore False. With
      ' no filter added, the value comes from whichever row the database returns first.
      Dim naoCalculoDifal? As Boolean = _conn.QueryFirstOrDefault(Of Boolean?)(sql, parametros, transaction:=_trans)
      If naoCalculoDifal.HasValue Then resultado = naoCalculoDifal.Value

    Catch
      'Se deu erro vai retornar falso
    End Try

    Return resultado
  End Function

  Public Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
    SalvaNatureza = False
    Try
      If IsDBNull(Natureza.NaoCalcularDifal) Then Natureza.NaoCalcularDifal = True

      ' Codigo 0 inserts a new row, and any other value updates the row with that code.
      ' LancaReceita True stores NaoGeraFinaceiro 0, otherwise -1. UsarFornecedor goes to
      ' ImprimeFornecedor and NaoCalcularDifal to its own column, each as -1 or 0.
      If Natureza.Codigo = 0 Then '' Insert
        Dim sql As String = "INSERT INTO NaturezaNotaSaida (Nome, CFOP, NaoGeraFinaceiro, ImprimeFornecedor, origem, NaoCalcularDifal) VALUES (@nome, @cfop, @naogera, @imprimir, @origem, @naocalcular)"

        If _conn.Execute(sql, New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .naogera = If(Natureza.LancaReceita = True, 0, -1), .imprimir = If(Natureza.UsarFornecedor = True, -1, 0), .origem = Natureza.Origem, .naocalcular = If(Natureza.NaoCalcularDifal = True, -1, 0)}, transaction:=_trans) <> 0 Then
          SalvaNatureza = True
        End If
      Else '' Update
        Dim sql As String = "UPDATE NaturezaNotaSaida SET Nome = @nome, NaoGeraFinaceiro = @naogera, ImprimeFornecedor = @imprimir, Origem = @origem, CFOP = @cfop, NaoCalcularDifal = @naocalcular WHERE codigo = @codigo"

        If _conn.Execute(sql, New With {.nome = Natureza.Nome, .cfop = Natureza.CFOPPadrao, .naogera = If(Natureza.LancaReceita = True, 0, -1), .imprimir = If(Natureza.UsarFornecedor = True, -1, 0), .origem = Natureza.Origem, .naocalcular = If(Natureza.NaoCalcularDifal = True, -1, 0), .codigo = Natureza.Codigo}, transaction:=_trans) <> 0 Then
          SalvaNatureza = True
        End If
      End If
    Catch
      'Se deu erro vai retornar falso
    End Try
  End Function


    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            ' Unlike the MDF class, no line number is parsed out of the exception text.
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "NaturezaAutoPecasDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
