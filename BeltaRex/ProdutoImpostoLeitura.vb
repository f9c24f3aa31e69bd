' Fills the tax fields of a Produto (both CFOPs, the PIS/COFINS CST and the PIS and COFINS rates)
' from a DataRow, an IDataRecord or a name/value dictionary. The DataRow and IDataRecord overloads
' flatten their columns into a case-insensitive dictionary and pass it to the dictionary overload.
' That overload does the mapping through Texto for strings and Numero for rates. Copiar moves the
' same five fields from one Produto to another.
Imports System.Globalization

''' <summary>
''' Ponto unico de leitura de impostos do produto para estoque e relatorios.
''' Nao executa SQL: recebe DataRow/IDataRecord ja carregados das consultas oficiais.
''' </summary>
Public NotInheritable Class ProdutoImpostoLeitura

    ''' <summary>
    ''' Candidate column names are tried in order, and the first one that yields a number wins, so
    ''' AliquotaPis takes precedence over Aliq_Pis.
    ''' </summary>
    Private Shared ReadOnly NomesPis() As String = New String() {"AliquotaPis", "Aliq_Pis"}
    Private Shared ReadOnly NomesCofins() As String = New String() {"AliquotaCofins", "aliq_cofins"}

    ''' <summary>
    ''' The private constructor leaves only the shared members usable.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Sub Preencher(ByVal p As Produto, ByVal linha As DataRow)
        If p Is Nothing OrElse linha Is Nothing Then Exit Sub

        ' Keys ignore case, so "CFOPDENTRO" matches "CfopDentro". Columns whose names differ only
        ' by case overwrite each other, and the last one wins.
        Dim campos As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each coluna As DataColumn In linha.Table.Columns
            campos(coluna.ColumnName) = linha(coluna)
        Next

        Preencher(p, campos)
    End Sub

    Public Shared Sub Preencher(ByVal p As Produto, ByVal registro As IDataRecord)
        If p Is Nothing OrElse registro Is Nothing Then Exit Sub

        Dim campos As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To registro.FieldCount - 1
            campos(registro.GetName(i)) = registro.GetValue(i)
        Next

        Preencher(p, campos)
    End Sub

    Public Shared Sub Preencher(ByVal p As Produto, ByVal campos As IDictionary(Of String, Object))
        If p Is Nothing Then Exit Sub

        ' The caller's dictionary may compare keys exactly, so it is recopied with
        ' case-insensitive keys. A null campos leaves this empty, which resets every field to ""
        ' or 0.
        Dim dicionario As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If Not campos Is Nothing Then
            For Each item As KeyValuePair(Of String, Object) In campos
                dicionario(item.Key) = item.Value
            Next
        End If

        p.CfopDentro = Texto(dicionario, "CfopDentro")
        p.CfopFora = Texto(dicionario, "CfopFora")
        p.CstPisCofins = Texto(dicionario, "CstPisCofins")
        p.AliquotaPis = Numero(dicionario, NomesPis)
        p.AliquotaCofins = Numero(dicionario, NomesCofins)
    End Sub

    Public Shared Sub Copiar(ByVal destino As Produto, ByVal origem As Produto)
        If destino Is Nothing OrElse origem Is Nothing Then Exit Sub

        ' A Nothing source string becomes "", keeping the same no-null rule as Texto.
        destino.CfopDentro = If(origem.CfopDentro, "")
        destino.CfopFora = If(origem.CfopFora, "")
        destino.CstPisCofins = If(origem.CstPisCofins, "")
        destino.AliquotaPis = origem.AliquotaPis
        destino.AliquotaCofins = origem.AliquotaCofins
    End Sub

    Private Shared Function Texto(ByVal c As IDictionary(Of String, Object), ByVal nome As String) As String
        Dim v As Object = Nothing
        ' A missing key, Nothing and DBNull all give "". Any other value is trimmed, so " 5102 "
        ' becomes "5102".
        If Not c.TryGetValue(nome, v) OrElse v Is Nothing OrElse Convert.IsDBNull(v) Then Return ""
        Return v.ToString().Trim()
    End Function

    Private Shared Function Numero(ByVal c As IDictionary(Of String, Object), ByVal nomes() As String) As Decimal
        For Each nome As String In nomes
            Dim v As Object = Nothing
            If c.TryGetValue(nome, v) AndAlso v IsNot Nothing AndAlso Not Convert.IsDBNull(v) Then
                Dim d As Decimal
                ' The value is parsed with the invariant culture, so "1.65" reads as 1.65 whatever
                ' the machine's regional settings are.
                If Decimal.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture),
                                     NumberStyles.Any, CultureInfo.InvariantCulture, d) Then
                    Return d
                End If

                ' This is the fallback when parsing fails. A conversion error is swallowed, and
                ' the next candidate name is tried.
                Try
                    Return Convert.ToDecimal(v, CultureInfo.InvariantCulture)
                Catch
                End Try
            End If
        Next

        ' No candidate produced a value, so the rate defaults to zero.
        Return 0D
    End Function

End Class
