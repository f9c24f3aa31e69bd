' Loads the full list of monetary types from table ALID008, ordered by the XTPMONET name column.
' PesquisaTipo_Todos opens the database through InciciaAcessoBase and runs the query on the shared
' ClAcesso connection, using the shared StrSql. It then hands the DataSet to CriaLista, which maps
' each row to a TipoMonetario. On an error the details go to TratamentoErro and the list comes
' back as Nothing, so callers must check for it.
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports AcessoDados
Imports System.Data.SqlClient

Public Class TipoMonetarioAutoPecas
   Implements ITipoMonetario
   Protected GlNomeProjeto As String
   Protected SistemaImplementado As String
   Public Property NomeProjeto As String Implements ITipoMonetario.NomeProjeto
       Get
           Return GlNomeProjeto
       End Get
       Set(value As String)
           ' A blank or whitespace value leaves the global project name untouched, and the field
           ' then mirrors the global, so setting Nothing reads back the current global name.
           If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
           GlNomeProjeto = UtilNFe.Gl_NomeProjeto
       End Set
   End Property

   Sub New()
   End Sub

   Public Sub InciciaAcessoBase() Implements ITipoMonetario.InciciaAcessoBase
       Try
           IniciaBase()
       Catch ex As Exception
           Dim ger As TratamentoErro = TratamentoErro.IniciaControleErro
           Dim ArrayErro() As String = Split(ex.ToString.ToUpper, "LINE")

           ger.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
           ger.Metodo = "Fornecedor.InciciaAcessoBase" & vbCrLf
           If ArrayErro.Length > 1 Then ger.LinhaErro = CInt(Val(ArrayErro(1)))
           ger.ProcessaErro()
       End Try
   End Sub
   Private Function CriaLista(Dr As DataSet) As List(Of TipoMonetario)
       Dim lista As New List(Of TipoMonetario)
       Try
           ' Only the first table is read, and Codigo must convert to Long; one failed conversion
           ' discards every row already built and returns Nothing.
           For x As Integer = 0 To Dr.Tables(0).Rows.Count - 1
               Dim Item As New TipoMonetario
               Item.Codigo = CLng(Dr.Tables(0).Rows(x)("Codigo").ToString)
               Item.Nome = Dr.Tables(0).Rows(x)("XTPMONET").ToString
               Item.DescricaoNFE = Dr.Tables(0).Rows(x)("DescricaoNFE").ToString

               lista.Add(Item)
           Next
       Catch ex As Exception
           lista = Nothing
           Dim ger As TratamentoErro = TratamentoErro.IniciaControleErro
           Dim ArrayErro() As String = Split(ex.ToString.ToUpper, "LINE")
           ger.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
           ger.Metodo = "UnidadeFenravan.ListaUnidade" & vbCrLf
           ger.ProcessaErro()

           MsgBox("Ocorreu o seguinte erro criando a Lista de Unidades:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")

       End Try
       Return lista
   End Function
   Public Function PesquisaTipo_Todos() As List(Of TipoMonetario) Implements ITipoMonetario.PesquisaTipo_Todos
       Dim Lista As New List(Of TipoMonetario)
       Try
           InciciaAcessoBase()
           StrSql = "Select * from ALID008 order by XTPMONET"
           Dim Dr As DataSet = ClAcesso.ObtemDataset(StrSql)
           Lista = CriaLista(Dr)
       Catch ex As Exception
           MsgBox(ex.ToString)
           Lista = Nothing
           Dim ger As TratamentoErro = TratamentoErro.IniciaControleErro
           Dim ArrayErro() As String = Split(ex.ToString.ToUpper, "LINE")
           ger.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
           ger.Metodo = "UnidadeFenravan.ListaUnidade" & vbCrLf
           ger.ProcessaErro()

           MsgBox("Ocorreu o seguinte erro Criando lista de Unindades:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de unidades")

       End Try
       Return Lista
   End Function

End Class
