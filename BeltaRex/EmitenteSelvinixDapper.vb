' RecuperaDadosEmitente runs a fixed SELECT on the empresa table through Dapper, using the
' connection and transaction captured by the constructor. It buffers the rows and lets CriaLista
' convert them. Any failure, whether in the query or in a single row, is logged through
' ControleErro and raised as ErroOcorrido, and the result becomes Nothing.
Imports System.Data.OleDb

''' <summary>
''' Issuer reader for the SELVINIX edition. It maps each row of the empresa table through
''' GetValorString.
''' </summary>
Public Class EmitenteSelvinixDapper
  Inherits AdoBase
  Implements IEmitente

  ''' <summary>
  ''' Shadows hides the base member of the same name, so handlers attached through an AdoBase
  ''' reference do not receive these messages.
  ''' </summary>
  Public Shadows Event ErroOcorrido(Descricao As String)

  Private Const NomeInstancia As String = "Access"

  Sub New(conn As IDbConnection, trans As IDbTransaction)
		MyBase.New(conn, trans)
		cnn = conn
		Me.trans = trans

  End Sub
  ''' <summary>
  ''' Held so the query can call Dapper directly with the same connection and transaction given to
  ''' the base constructor.
  ''' </summary>
  Private ReadOnly cnn As IDbConnection
  Private ReadOnly trans As IDbTransaction

  Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
		Throw New NotImplementedException()
  End Function

  Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Percistencia.Emitente)

		Dim Lista As New List(Of Percistencia.Emitente)

		Try
			 For Each Linha As Object In dados
					 Dim Empresa As New Percistencia.Emitente

					 ' Codigo is read as text here, while the FENRAVAN reader reads it as an
					 ' integer.
					 Empresa.Codigo = GetValorString(Linha, "Codigo")
					 Empresa.Nome = GetValorString(Linha, "RAZAO")
					 Empresa.CNPJ = GetValorString(Linha, "CGC")
					 Empresa.CPF = "00000000000"
					 Empresa.Bairro = GetValorString(Linha, "BAIRRO")
					 Empresa.CEP = GetValorString(Linha, "CEP")
					 Empresa.Fax = GetValorString(Linha, "Fax")
					 Empresa.Estado = GetValorString(Linha, "ESTADO")
					 Empresa.Numero = GetValorString(Linha, "numero")
					 Empresa.Endereco = GetValorString(Linha, "ENDERECO")
					 Empresa.InscricaoEstaduas = GetValorString(Linha, "InscricaoEstadual")
					 Empresa.Complemento = GetValorString(Linha, "Complemento")
					 Empresa.Telefone = GetValorString(Linha, "FONE")
					 Empresa.Cidade = GetValorString(Linha, "cidade")
					 Empresa.InscricaoMunicipal = GetValorString(Linha, "InscricaoMunicipal")
					 Empresa.CNAC = GetValorString(Linha, "cnac")
					 Empresa.Responsavel = GetValorString(Linha, "Responsavel")
					 Empresa.CodigoIndentificacaoConvenio = GetValorString(Linha, "CodigoConvenio")
					 Empresa.CodigoIdentificacaoNaturezaOpercao = GetValorString(Linha, "CodigoNaturezaInformacao")
					 ' A blank code from either column is stored as 3.
					 If Empresa.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
						  Empresa.CodigoIndentificacaoConvenio = 3
					 End If
					 If Empresa.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
						  Empresa.CodigoIdentificacaoNaturezaOpercao = 3
					 End If
					 ' Any CRT that IsNumeric accepts is converted whole, e.g. "2" gives 2. An
					 ' empty or non-numeric value gives 0 instead of throwing.
					 Dim ValorString As String = GetValorString(Linha, "CRT")
					 Empresa.CRT = If(IsNumeric(ValorString), CInt(ValorString), 0)
					 Lista.Add(Empresa)
			Next
		Catch ex As Exception
			 ' A single failing row discards every row read so far.
			 Lista = Nothing
			 Dim Control As New DecisaoControleErros.ControleErro
			 Call Control.ErroOcorrido("BeltaRex", "EmitenteSelvinixDapper", ex.Message, "", "CriaLista")
			 RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
		End Try

		Return Lista

  End Function

  Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente

		Dim Lista As New List(Of Percistencia.Emitente)

		Try
				Dim query As String = "Select * from empresa"

				Dim Registros As IEnumerable(Of Object)

				' The parameters argument is Nothing because the query has no placeholders.
				' Buffering loads all rows before CriaLista runs.
				Registros = Dapper.SqlMapper.Query(Of Object)(cnn, query, Nothing, trans, buffered:=True)

				Dim sqlQueryResult As List(Of Object) = Registros.ToList()
				Lista = CriaLista(sqlQueryResult)
		Catch ex As Exception
			 Lista = Nothing
			 Dim Control As New DecisaoControleErros.ControleErro
			 Call Control.ErroOcorrido("BeltaRex", "EmitenteSelvinixDapper", ex.Message, "", "RecuperaDadosEmitente")
			 RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
		End Try

		Return Lista

  End Function

End Class
