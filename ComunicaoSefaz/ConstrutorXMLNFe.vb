Imports System.Text
Imports System.Globalization
Imports BeltaRex

''' <summary>
''' Builds the NF-e XML text tag by tag for the Gerador* classes and the strategies. Every method
''' returns the same builder, so calls can be chained.
''' </summary>
Public Class ConstrutorXMLNFe

    Private ReadOnly _versao As String
    Private ReadOnly _logger As ILogger
    Private ReadOnly _texto As New StringBuilder()
    Private _temDeclaracao As Boolean

    Public Sub New(versao As String, logger As ILogger)
        _versao = versao
        _logger = logger
    End Sub

    ''' <summary>
    ''' Writes the XML declaration once; later calls on the same builder add nothing.
    ''' </summary>
    Public Function AdicionarDeclaracao() As ConstrutorXMLNFe
        If Not _temDeclaracao Then
            _texto.Append("<?xml version=""1.0"" encoding=""UTF-8""?>")
            _temDeclaracao = True
        End If
        Return Me
    End Function

    Public Function AbrirTag(nome As String) As ConstrutorXMLNFe
        _texto.Append("<").Append(nome).Append(">")
        Return Me
    End Function

    Public Function AbrirTagComAtributos(nome As String, atributos As Dictionary(Of String, String)) As ConstrutorXMLNFe
        _texto.Append("<").Append(nome)
        If atributos IsNot Nothing Then
            For Each atributo In atributos
                _texto.Append(" ").Append(atributo.Key).Append("=""").Append(Escapar(atributo.Value)).Append("""")
            Next
        End If
        _texto.Append(">")
        Return Me
    End Function

    Public Function FecharTag(nome As String) As ConstrutorXMLNFe
        _texto.Append("</").Append(nome).Append(">")
        Return Me
    End Function

    Public Function AdicionarElemento(nome As String, valor As String) As ConstrutorXMLNFe
        _texto.Append("<").Append(nome).Append(">").Append(Escapar(valor)).Append("</").Append(nome).Append(">")
        Return Me
    End Function

    ''' <summary>
    ''' Writes the value with a dot as decimal separator and exactly <paramref name="casas"/> decimals.
    ''' </summary>
    Public Function AdicionarElementoDecimal(nome As String, valor As Decimal, casas As Integer) As ConstrutorXMLNFe
        Return AdicionarElemento(nome, Math.Round(valor, casas, MidpointRounding.AwayFromZero).ToString("F" & casas, CultureInfo.InvariantCulture))
    End Function

    Public Function Obter() As String
        Return _texto.ToString()
    End Function

    Private Shared Function Escapar(valor As String) As String
        If valor Is Nothing Then Return ""
        Return valor.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

End Class
