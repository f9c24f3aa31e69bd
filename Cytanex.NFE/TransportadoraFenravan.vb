' Reads, inserts and updates carrier records in table tblTransportadora. Pesquisa builds a
' filtered SELECT and runs it as a data reader through the shared ClAcesso and StrSql, and
' CriaLista turns each row into an upper-cased Transportadora. Incluir and Alterar build INSERT
' and UPDATE text with single quotes doubled, and they report success only when a row changed.
' Each method first reopens the database through InciciaAcessoBase or IniciaBase. Read errors are
' logged, shown and returned as Nothing, while write errors are swallowed and returned as False.
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports AcessoDados
Imports System.Data.SqlClient
Public Class TransportadoraFenravan
   Implements ITransportadora

   Public Sub InciciaAcessoBase() Implements ITransportadora.InciciaAcessoBase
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
   Private Function CriaLista(Dr As IDataReader) As List(Of Transportadora)
       Dim lista As New List(Of Transportadora)
       Try
           While Dr.Read
               Dim item As New Transportadora
               ' The codigo column must convert to Long, and a DBNull raises an error. Any failure
               ' while reading ends the loop, throws away the rows already read and returns
               ' Nothing.
               item.Codigo = CType(Dr("codigo"), Long)
               item.Nome = Dr("razaosocial").ToString.ToUpper
               item.CNPJ = Dr("cnpj").ToString.ToUpper
               item.CPF = ""
               item.Bairro = Dr("Bairro").ToString.ToUpper
               item.CEP = ""
               item.Cidade = Dr("cidade").ToString.ToUpper
               item.Estado = Dr("estado").ToString.ToUpper
               item.Numero = ""
               item.Endereco = Dr("endereco").ToString.ToUpper
               item.InscricaoEstaduas = Dr("ie").ToString.ToUpper
               item.CPF = Dr("placa").ToString.ToUpper

               lista.Add(item)
           End While
       Catch ex As Exception
           lista = Nothing
           Dim ger As TratamentoErro = TratamentoErro.IniciaControleErro
           Dim ArrayErro() As String = Split(ex.ToString.ToUpper, "LINE")
           ger.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
           ger.Metodo = "FornecedorFenravan.crialista" & vbCrLf
           If ArrayErro.Length > 1 Then ger.LinhaErro = CInt(Val(ArrayErro(1)))
           ger.ProcessaErro()
           MsgBox("Ocorreu o seguinte erro Criando a lista de Transportadora:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Erro Criando a lista de Transportadora")
       End Try
       Return lista
   End Function
   Public Function Pesquisa(Codigo As Long, Optional ByVal Cnpj As String = "") As List(Of Transportadora) Implements ITransportadora.Pesquisa
       Dim Dr As IDataReader
       Dim lista As New List(Of Transportadora)
       Try
           InciciaAcessoBase()
           StrSql = "Select * from tbltransportadora "
           Dim Where As String = ""
           ' Filters are joined with AND. A Codigo of 0 or less and an empty or Nothing Cnpj leave
           ' the WHERE off, so every carrier is returned.
           If Codigo > 0 Then
               Where &= " Codigo = " & Codigo
           End If
           ' Spaces, dots, dashes and slashes are stripped from Cnpj before matching, so '1.2/3-4'
           ' is compared as '1234'. With Codigo 5 as well, the filter reads Codigo = 5 and
           ' CNPJ='1234'.
           If Not Cnpj Is Nothing AndAlso Cnpj.Length > 0 Then
               If Where.Length > 0 Then
                   Where &= " and "
               End If
               Where &= "CNPJ='" & Cnpj.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", "").Replace("-", "").Replace("'", "''") & "'"
           End If
           If Where.Length > 0 Then
               StrSql &= " where " & Where
           End If
           Dr = ClAcesso.ObtemDataRead(StrSql)
           lista = CriaLista(Dr)
           Dr.Close()
       Catch ex As Exception
           lista = Nothing
           Dim ger As TratamentoErro = TratamentoErro.IniciaControleErro
           ger.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
           ger.Metodo = "Transportadora.Pesquisa" & vbCrLf
           ger.LinhaErro = 0
           ger.ProcessaErro()
           MsgBox("Ocorreu o seguinte erro Pesquisando Transportadora: " & " " & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Erro Criando a lista de Transportadora")
       Finally
           ' Closes the reader again, whatever happened, and ignores any error, so it is released
           ' even when the query or CriaLista failed.
           Try
               Dr.Close()
           Catch ex As Exception

           End Try
       End Try
       Return lista
   End Function
   Public Function Incluir(Lista As Transportadora) As Boolean Implements ITransportadora.Incluir
       Dim retorno As Boolean = False
       Try
           ClAcesso = IniciaBase()
           ' Placa, Motorista, Fone1, Fone2, Fax and Contato are always written as empty strings.
           ' A Nothing Nome, Endereco, Bairro, Cidade, Estado or CEP throws, and the Catch turns
           ' that into False.
           StrSql = "Insert into tblTransportadora (RazaoSocial,cnpj,IE,Placa,Motorista,Endereco,Bairro,Cidade,"
           StrSql &= "Estado,CEP,Fone1,Fone2,Fax,Contato"
           StrSql &= ")values("
           StrSql &= "'" & Lista.Nome.Replace("'", "''") & "',"
           StrSql &= "'" & Replace(Lista.CNPJ, "'", "''") & "',"
           StrSql &= "'" & Replace(Lista.InscricaoEstaduas, "'", "''") & "',"
           StrSql &= "'" & "" & "',"
           StrSql &= "'" & "" & "',"
           StrSql &= "'" & Lista.Endereco.Replace("'", "''") & "',"
           StrSql &= "'" & Lista.Bairro.Replace("'", "''") & "',"
           StrSql &= "'" & Lista.Cidade.Replace("'", "''") & "',"
           StrSql &= "'" & Lista.Estado.Replace("'", "''") & "',"
           StrSql &= "'" & Lista.CEP.Replace("'", "''") & "',"
           StrSql &= "'" & "" & "',"
           StrSql &= "'" & "" & "',"
           StrSql &= "'" & "" & "',"
           StrSql &= "'" & "" & "')"
           ' True only when ExecutaSql reports at least one affected row; a zero count returns
           ' False whether or not ErroOcorrido holds text.
           If ClAcesso.ExecutaSql(StrSql) > 0 Then
               retorno = True
           Else
               If ClAcesso.ErroOcorrido.Length > 0 Then
               Else

               End If
           End If
       Catch ex As Exception
           retorno = False
       End Try
       Return retorno
   End Function
   ''' <summary>
   ''' Being Private, this is reachable only through the ITransportadora interface. It leaves Placa,
   ''' Motorista and the phone fields unchanged, and it returns False when no row has the given
   ''' Codigo.
   ''' </summary>
   Private Function Alterar(Lista As Transportadora) As Boolean Implements ITransportadora.Alterar
       Dim retorno As Boolean = False
       Try
           ClAcesso = IniciaBase()
           StrSql = "Update tblTransportadora Set "
           StrSql &= "RazaoSocial='" & Lista.Nome.Replace("'", "''") & "',"
           StrSql &= "cnpj='" & Replace(Lista.CNPJ, "'", "''") & "',"
           StrSql &= "ie='" & Replace(Lista.InscricaoEstaduas, "'", "''") & "',"
           StrSql &= "Endereco='" & Lista.Endereco.Replace("'", "''") & "',"
           StrSql &= "Bairro='" & Lista.Bairro.Replace("'", "''") & "',"
           StrSql &= "Cidade='" & Lista.Cidade.Replace("'", "''") & "',"
           StrSql &= "Estado='" & Lista.Estado.Replace("'", "''") & "',"
           StrSql &= "CEP='" & Lista.CEP.Replace("'", "''") & "'"

           StrSql &= " where Codigo=" & Lista.Codigo
           If ClAcesso.ExecutaSql(StrSql) > 0 Then
               retorno = True
           Else
               If ClAcesso.ErroOcorrido.Length > 0 Then
               End If
           End If
       Catch ex As Exception
           retorno = False
       End Try
       Return retorno

   End Function
End Class
