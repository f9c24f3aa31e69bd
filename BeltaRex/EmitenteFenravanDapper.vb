' Reads issuer records for the FENRAVAN edition from the empresa table, turns each row into a
' Percistencia.Emitente, and can flag every company as part of a municipal agreement.
' RecuperaDadosEmitente builds the SELECT and runs it through the inherited Query on the
' connection and transaction given to the constructor. It then hands the dictionary rows to
' CriaLista. Failures are logged through ControleErro and raised as ErroOcorrido instead of being
' thrown, so callers see Nothing or False along with the event.
Imports System.Data.OleDb

Public Class EmitenteFenravanDapper
  Inherits AdoBase
  Implements IEmitente

  ''' <summary>
  ''' Shadows hides the base member of the same name, so handlers must be attached through a
  ''' reference typed as this class to get these messages.
  ''' </summary>
  Public Shadows Event ErroOcorrido(Descricao As String)

  Protected GlNomeProjeto As String
  Protected SistemaImplementado As String

  Sub New(conn As IDbConnection, transaction As IDbTransaction)
		MyBase.New(conn, transaction)

  End Sub

  ''' <summary>
  ''' A non-blank value updates the shared Gl_NomeProjeto first, and the field is then copied from
  ''' it. A blank or Nothing assignment leaves both holding the last shared value.
  ''' </summary>
  Public Property NomeProjeto As String
		Get
			Return GlNomeProjeto
		End Get
		Set
			If Not String.IsNullOrWhiteSpace(Value) Then
				 Gl_NomeProjeto = Value
			End If
			GlNomeProjeto = Gl_NomeProjeto
		End Set
  End Property

  ''' <summary>
  ''' If a row throws, the error is reported and the rows already added are still returned, unlike
  ''' the other readers, which return Nothing.
  ''' </summary>
  Private Function CriaLista(dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of Percistencia.Emitente)

		Dim Lista As New List(Of Percistencia.Emitente)

		Try

				For Each Linha As IDictionary(Of String, Object) In dados
					 Dim Empresa As New Percistencia.Emitente

					 Empresa.Codigo = GetValorInteiro(Linha, "Codigo")
					 Empresa.Nome = GetValorString(Linha, "RAZAO")
					 Empresa.CNPJ = GetValorString(Linha, "CGC")
					 Empresa.CPF = "00000000000"
					 Empresa.Bairro = GetValorString(Linha, "BAIRRO")
					 Empresa.CEP = GetValorString(Linha, "CEP")
					 Empresa.Complemento = GetValorString(Linha, "Complemento")
					 Empresa.Estado = GetValorString(Linha, "ESTADO")
					 Empresa.Numero = GetValorString(Linha, "numero")
					 Empresa.Endereco = GetValorString(Linha, "ENDERECO")
					 Empresa.InscricaoEstaduas = GetValorString(Linha, "InscricaoEstadual")
					 Empresa.Fax = GetValorString(Linha, "Fax")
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
					 Dim RetornoPadrao As Integer = 1 'Simples nacional
					 Dim CRT As String = GetValorString(Linha, "CRT")
					 ' Only the first character is used, e.g. "31" gives 3. An empty CRT keeps the
					 ' default 1, and a non-digit first character makes CInt throw, which ends the
					 ' loop.
					 If CRT.Length > 0 Then
						  RetornoPadrao = CInt(Mid(CRT, 1, 1))
					 End If
					 ' A missing key, Nothing or DBNull all give False.
					 If Linha.ContainsKey("UsarReformaTributaria") AndAlso Linha("UsarReformaTributaria") IsNot Nothing AndAlso Not IsDBNull(Linha("UsarReformaTributaria")) Then
						  Empresa.UsarReformaTributaria = CBool(Linha("UsarReformaTributaria"))
					 Else
						  Empresa.UsarReformaTributaria = False
					 End If

					 ' An absent ConvenioMunicipal column leaves MunicipioConveniado at the
					 ' Emitente default.
					 If Linha.ContainsKey("ConvenioMunicipal") Then
						  If Linha("ConvenioMunicipal") IsNot Nothing AndAlso Not IsDBNull(Linha("ConvenioMunicipal")) Then
								Empresa.MunicipioConveniado = CBool(Linha("ConvenioMunicipal"))
						  Else
								Empresa.MunicipioConveniado = False
						  End If
					 End If
					 Empresa.CRT = RetornoPadrao

					 Lista.Add(Empresa)
				Next

		Catch ex As Exception
			 Dim Control As New DecisaoControleErros.ControleErro
			 Call Control.ErroOcorrido("BeltaRex", "EmitenteFenravanDapper", ex.Message, "", "CriaLista")
			 RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Emitente:" & ex.Message)
		End Try

		Return Lista

  End Function

  Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado

		Dim Retorno As Boolean = False

		Try

				' With no WHERE clause, every empresa row is flagged. The affected-row count
				' converts to Boolean, so 0 rows gives False and any other count gives True.
				Dim Resultado As Integer = Execute("update empresa set ConvenioMunicipal=1")
				Retorno = Resultado

		Catch ex As Exception
			 Dim Control As New DecisaoControleErros.ControleErro
			 Call Control.ErroOcorrido("BeltaRex", "EmitenteFenravanDapper", ex.Message, "", "Salva_Municipio_Conveniado")
			 RaiseEvent ErroOcorrido("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message)
		End Try

		Return Retorno

  End Function

  Public Function RecuperaDadosEmitente(Optional CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Percistencia.Emitente) Implements IEmitente.RecuperaDadosEmitente

		Dim Lista As New List(Of Percistencia.Emitente)

		Try

				' _Sigla is appended straight to the table name, e.g. "01" queries empresa01, so
				' it may hold only letters, digits or underscores. An empty or Nothing value reads
				' plain empresa.
				If _Sigla IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(_Sigla, "^\w*$") Then
					 Throw New ArgumentException("Sigla inválida.", "_Sigla")
				End If
				Dim Dados As IEnumerable(Of IDictionary(Of String, Object)) = Me.Query(Of IDictionary(Of String, Object))("Select * from empresa" & _Sigla)
				Lista = CriaLista(Dados)

		Catch ex As Exception
			 Lista = Nothing
			 Dim Control As New DecisaoControleErros.ControleErro
			 Call Control.ErroOcorrido("BeltaRex", "EmitenteFenravanDapper", ex.Message, "", "RecuperaDadosEmitente")
			 RaiseEvent ErroOcorrido("Ocorreu o seguinte erro buscando os dados do Emitente:" & vbCr & ex.Message)
		End Try

		Return Lista

  End Function

End Class
