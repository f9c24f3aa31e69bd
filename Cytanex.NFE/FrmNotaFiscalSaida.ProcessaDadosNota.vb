' Fills the form's shared note data from text lines of the form key=value, one line per call.
' ProcessaTransportadora writes into DadosTransp, ProcessaDadosNota into DadosNF, and
' ProcessaClente into the first Cliente of List_Cliente, with the state and city parts also going
' to DadosCidade and DadosImposto. Each call sets at most one field, and the values stay in those
' form-level objects between calls, so a caller builds a full record by feeding the lines in turn.
' Each method has its own set of keys, so a line only takes effect when it reaches the method that
' knows its key.
Imports AcessoDados
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Xml.Serialization

Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports System.Drawing.Printing



Imports CrystalDecisionsReportSourceQuery = CrystalDecisions.[ReportSource]


Imports BeltaRex.Percistencia
Imports BeltaRex
Imports Dapper
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports Boleto.Net
Imports Cytanex
Imports EASendMail
Imports Cytanex.DllBoleto.BLL
Imports System.Web.Services
Imports Zen.Barcode
Imports System.Data.OleDb
Imports System.Drawing

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

#Region "Processa Propriedades"



    ''' <summary>
    ''' Sets one field of DadosTransp per call from a key=value line; an earlier value stays until a
    ''' line with the same key replaces it.
    ''' </summary>
    Public Sub ProcessaTransportadora(Linha As String)

        ' Split cuts at the first "=" only, so a value may itself contain "=". A line with no
        ' "=" whose whole text matches a key has no Propriedade(1) and throws. Keys that match no
        ' Case are ignored.
        Dim Propriedade = Linha.Split(New Char() {"="c}, 2)

        Select Case Propriedade(0)
            Case "TipoTransp"
                DadosTransp.TipoTransp = Propriedade(1)
            Case "Transportadora"
                DadosTransp.Transportadora = Propriedade(1)
            Case "CNPJTransportadora"
                DadosTransp.CNPJTransportadora = Propriedade(1)
            Case "IETransportadora"
                DadosTransp.IETransportadora = Propriedade(1)
            Case "EndTransportadora"
                DadosTransp.EndTransportadora = Propriedade(1)
            Case "BairroTransportadora"
                DadosTransp.BairroTransportadora = Propriedade(1)
            Case "MunicipioTransportadora"
                DadosTransp.MunicipioTransportadora = Propriedade(1)
            Case "EstadoTransportadora"
                ' State codes are upper-cased, so "sp" is stored as "SP"; the value is not
                ' trimmed, so " sp" keeps its leading space.
                DadosTransp.EstadoTransportadora = Propriedade(1).ToUpper
            Case "Placa"
                DadosTransp.Placa = Propriedade(1)
            Case "EstadoVeiculo"
                DadosTransp.EstadoVeiculo = Propriedade(1).ToUpper
            Case "RNTC"
                DadosTransp.RNTC = Propriedade(1)
            Case "UFEmbarque"
                ' Only this key and LocalEmb are trimmed; every other value keeps any surrounding
                ' spaces. The key LocalEmb fills the property LocalEmbarque.
                DadosTransp.UFEmbarque = Propriedade(1).Trim
            Case "LocalEmb"
                DadosTransp.LocalEmbarque = Propriedade(1).Trim
        End Select

    End Sub
    ''' <summary>
    ''' Sets one field of DadosNF per call, splitting the line the same way as
    ''' ProcessaTransportadora; the values are passed on untrimmed.
    ''' </summary>
    Public Sub ProcessaDadosNota(Linha As String)

        Dim Propriedade = Linha.Split(New Char() {"="c}, 2)

        Select Case Propriedade(0)
            Case "VendedorID"
                DadosNF.VendedorID = Propriedade(1)
            Case "VendedorNome"
                DadosNF.VendedorNome = Propriedade(1)
            Case "OrdemDeCompra"
                DadosNF.OrdemDeCompra = Propriedade(1)
            Case "Volume"
                DadosNF.Volume = Propriedade(1)
            Case "Especie"
                DadosNF.Especie = Propriedade(1)
            Case "Peso"
                DadosNF.Peso = Propriedade(1)
            Case "TotalProduto"
                DadosNF.TotalProduto = Propriedade(1)
            Case "Desconto"
                DadosNF.Desconto = Propriedade(1)
            Case "Acrecimo"
                DadosNF.Acrecimo = Propriedade(1)
            Case "SubTotal"
                DadosNF.SubTotal = Propriedade(1)
            Case "Frete"
                ' Frete and the later keys with the same guard fall back to 0 when the value is
                ' not numeric. For example, "Frete=" gives an empty string, IsNumeric returns
                ' False, and Frete becomes 0. The keys without this guard pass their text through
                ' as it is.
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.Frete = Propriedade(1)
                Else
                    DadosNF.Frete = 0
                End If
            Case "TotalVenda"
                DadosNF.TotalVenda = Propriedade(1)
            Case "TotalBCIcms"
                DadosNF.TotalBCIcms = Propriedade(1)
            Case "ValorIcms"
                DadosNF.ValorIcms = Propriedade(1)
            Case "BCIcmsST"
                DadosNF.BCIcmsST = Propriedade(1)
            Case "ValorIcmsST"
                DadosNF.ValorIcmsST = Propriedade(1)

            Case "BCPis"
                DadosNF.BCPis = Propriedade(1)
            Case "ValorPis"
                DadosNF.ValorPis = Propriedade(1)

            Case "BCCofins"
                DadosNF.BCCofins = Propriedade(1)
            Case "ValorCofins"
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.ValorCofins = Propriedade(1)
                Else
                    DadosNF.ValorCofins = 0
                End If

            Case "BCIpi"
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.BCIpi = Propriedade(1)
                Else
                    DadosNF.BCIpi = 0
                End If

            Case "ValorIPI"
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.ValorIPI = Propriedade(1)
                Else
                    DadosNF.ValorIPI = 0
                End If

            Case "Seguro"
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.Seguro = Propriedade(1)
                Else
                    DadosNF.Seguro = 0
                End If

            Case "OutrasDespesas"
                If IsNumeric(Propriedade(1)) Then
                    DadosNF.OutrasDespesas = Propriedade(1)
                Else
                    DadosNF.OutrasDespesas = 0
                End If
            Case "InformacoesComplementares"
                ' Each "|" becomes vbCrLf, so "Obs A|Obs B" ends up as two lines.
                DadosNF.InformacoesComplementares = Propriedade(1).Replace("|", vbCrLf)
            Case "tipoMonetario"
                DadosNF.tipoMonetario = Propriedade(1)

        End Select

    End Sub
    ''' <summary>
    ''' Rebuilds the first client in List_Cliente from one key=value line. It copies the current
    ''' client into a new Cliente, overrides the field named by the key, and stores the result back
    ''' at index 0.
    ''' </summary>
    Public Sub ProcessaClente(Linha As String)

        Dim Propriedade = Linha.Split(New Char() {"="c}, 2)

        ' A new object is made on each call, so only the properties copied below carry over from
        ' earlier lines; any other Cliente property starts from its default again.
        Dim TmpCliente As New Cliente

        If Not List_Cliente Is Nothing Then
            If List_Cliente.Count > 0 Then
                TmpCliente.Bairro = List_Cliente.Item(0).Bairro
                TmpCliente.CEP = List_Cliente.Item(0).CEP
                TmpCliente.Cidade = List_Cliente.Item(0).Cidade
                ' The CNPJ goes through UtilNFe.FormatarCNPJAlfanumerico on every copy. A value
                ' set by the CNPJ key is therefore stored trimmed but unformatted, and it only
                ' gets formatted when a later line is processed.
                TmpCliente.CNPJ = UtilNFe.FormatarCNPJAlfanumerico(List_Cliente.Item(0).CNPJ)
                TmpCliente.CPF = List_Cliente.Item(0).CPF
                TmpCliente.Codigo = List_Cliente.Item(0).Codigo
                TmpCliente.CodUsuario = List_Cliente.Item(0).CodUsuario
                TmpCliente.Complemento = List_Cliente.Item(0).Complemento
                TmpCliente.CPF = List_Cliente.Item(0).CPF
                TmpCliente.Email = List_Cliente.Item(0).Email
                TmpCliente.Endereco = List_Cliente.Item(0).Endereco
                TmpCliente.Estado = List_Cliente.Item(0).Estado
                TmpCliente.InscricaoEstaduas = List_Cliente.Item(0).InscricaoEstaduas
                TmpCliente.LimiteCredito = List_Cliente.Item(0).LimiteCredito
                TmpCliente.LimiteUtilizado = List_Cliente.Item(0).LimiteUtilizado
                TmpCliente.Nome = List_Cliente.Item(0).Nome
                TmpCliente.Numero = List_Cliente.Item(0).Numero
                TmpCliente.Telefone = List_Cliente.Item(0).Telefone
                TmpCliente.Telefone2 = List_Cliente.Item(0).Telefone2
                TmpCliente.Pais = List_Cliente.Item(0).Pais
                TmpCliente.CodigoIBGEPais = List_Cliente.Item(0).CodigoIBGEPais
                TmpCliente.TipoContribuinte = List_Cliente.Item(0).TipoContribuinte
                TmpCliente.InscricaoMunicipal = List_Cliente.Item(0).InscricaoMunicipal
                TmpCliente.InscricaoSuframa = List_Cliente.Item(0).InscricaoSuframa
                TmpCliente.DocEstrangeiro = List_Cliente.Item(0).DocEstrangeiro
                TmpCliente.InscricaoSuframa = List_Cliente.Item(0).Suframa
            End If


        End If

        ' Keys that match no Case, or that match a Case with no statement, leave the copied client
        ' unchanged, though it is still written back below.
        Select Case Propriedade(0)
            Case "ClienteID" : TmpCliente.Codigo = Propriedade(1).Trim
            Case "Codigo" : TmpCliente.CodUsuario = Propriedade(1).Trim
            Case "Bairro" : TmpCliente.Bairro = Propriedade(1).Trim
            Case "Cep" : TmpCliente.CEP = Propriedade(1).Trim
            Case "CidadeID"

            Case "CPF" : TmpCliente.CPF = Propriedade(1).Trim
            Case "CNPJ" : TmpCliente.CNPJ = Propriedade(1).Trim
            Case "Endereco" : TmpCliente.Endereco = Propriedade(1).Trim
            ' The state is trimmed and upper-cased and written to the client, DadosCidade and
            ' DadosImposto alike, so " sp" becomes "SP" in all three.
            Case "Estado" : TmpCliente.Estado = Propriedade(1).Trim.ToUpper : DadosCidade.Estado = Propriedade(1).Trim.ToUpper : DadosImposto.Estado = Propriedade(1).Trim.ToUpper
            Case "IE" : TmpCliente.InscricaoEstaduas = Propriedade(1).Trim
            Case "Nome" : TmpCliente.Nome = Propriedade(1).Trim
            Case "Numero" : TmpCliente.Numero = Propriedade(1).Trim
            Case "Complemento" : TmpCliente.Complemento = Propriedade(1).Trim
            Case "Email" : TmpCliente.Email = Propriedade(1).Trim
            ' The city name feeds both the client and DadosCidade.
            Case "NomeCidade" : TmpCliente.Cidade = Propriedade(1).Trim : DadosCidade.Nome = Propriedade(1).Trim
            Case "Fantasia"

            Case "RG"

            Case "Fone" : TmpCliente.Telefone = Propriedade(1).Trim
            Case "Fone2" : TmpCliente.Telefone2 = Propriedade(1).Trim
            Case "Fone3"

            ' The IBGE codes are kept only in DadosCidade, not on the client.
            Case "IBGEEstado" : DadosCidade.IBGEEstado = Propriedade(1).Trim
            Case "IBGEMunicipio" : DadosCidade.IBGECidade = Propriedade(1).Trim
            Case "Pais" : TmpCliente.Pais = Propriedade(1).Trim
            Case "CodigoIBGEPais" : TmpCliente.CodigoIBGEPais = Propriedade(1).Trim
            Case "TipoContribuinte" : TmpCliente.TipoContribuinte = Propriedade(1).Trim
            Case "InscricaoSuframa" : TmpCliente.InscricaoSuframa = Propriedade(1).Trim
            Case "DocEstrangeiro" : TmpCliente.DocEstrangeiro = Propriedade(1).Trim
            Case "InscricaoMunicipal" : TmpCliente.InscricaoMunicipal = Propriedade(1).Trim
            ' Suframa and InscricaoSuframa fill the same property, so whichever of the two lines
            ' comes last wins.
            Case "Suframa" : TmpCliente.InscricaoSuframa = Propriedade(1).Trim

        End Select

        ' Writes the client back: index 0 is replaced when the list has items; otherwise the
        ' client is added, and the list is created first if it is Nothing. Items after the first
        ' are never touched.
        If Not List_Cliente Is Nothing Then
            If List_Cliente.Count > 0 Then
                List_Cliente.Item(0) = TmpCliente
            Else
                List_Cliente.Add(TmpCliente)
            End If
        Else
            List_Cliente = New List(Of Cliente)
            List_Cliente.Add(TmpCliente)
        End If

    End Sub

#End Region

End Class
