Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Destino concreto: uma tela de cadastro, com seus campos mapeados a controles
''' WinForms. Cada controle é tratado conforme o seu tipo (o tipo de contribuinte casa pela
''' letra, a cidade pelo item da UF, texto limitado ao MaxLength).</summary>
Public Class DestinoCadastroTela
    Implements IDestinoCadastro

    Private ReadOnly _controles As New Dictionary(Of String, Control)

    ''' <summary>Mapeia um campo canônico ao controle de tela que o exibe. Devolve o próprio
    ''' destino para encadear as chamadas.</summary>
    Public Function Mapear(ByVal campo As String, ByVal controle As Control) As DestinoCadastroTela
        ' A Nothing control is ignored, so the field stays unsupported and Comparar skips it.
        If controle IsNot Nothing Then _controles(campo) = controle
        Return Me
    End Function

    Public Function Suporta(ByVal campo As String) As Boolean Implements IDestinoCadastro.Suporta
        Return _controles.ContainsKey(campo)
    End Function

    ''' <summary>Lê o valor do campo: do MaskedTextBox, o texto sem a máscara; do ComboBox, o
    ''' texto do item selecionado (ou o texto digitado); senão, o próprio texto.</summary>
    Public Function Ler(ByVal campo As String) As String Implements IDestinoCadastro.Ler
        ' The indexer throws for a field that is not mapped. Callers must check Suporta first, as
        ' Comparar does.
        Dim c As Control = _controles(campo)
        Dim mtb = TryCast(c, MaskedTextBox)
        ' ToString(False, False) drops both the prompt and the literal characters, so only the
        ' typed characters come back.
        If mtb IsNot Nothing AndAlso mtb.MaskedTextProvider IsNot Nothing Then Return mtb.MaskedTextProvider.ToString(False, False).Trim()
        Dim combo = TryCast(c, ComboBox)
        If combo IsNot Nothing Then
            Dim item = If(combo.SelectedItem IsNot Nothing,
                          combo.GetItemText(combo.SelectedItem), combo.Text)
            Return item.Trim()
        End If
        Return (If(c.Text, "")).Trim()
    End Function

    ''' <summary>Escreve o valor conforme o controle: MaskedTextBox recebe o texto e confere se
    ''' a máscara o aceitou; ComboBox busca o item cujo texto casa (a cidade, só entre os itens
    ''' da UF já informada na tela); texto limitado ao MaxLength. Devolve False quando o valor
    ''' não entra no controle.</summary>
    Public Function Escrever(ByVal campo As String, ByVal valor As String) As Boolean Implements IDestinoCadastro.Escrever
        Dim c As Control = _controles(campo)
        valor = (If(valor, "")).Trim()
        Dim mtb = TryCast(c, MaskedTextBox)
        If mtb IsNot Nothing Then
            mtb.Text = valor
            ' Reading the value back shows whether the mask accepted it. Comparing only letters
            ' and digits ignores the mask's literal characters.
            Return Alfanumerico(Ler(campo)) = Alfanumerico(valor)
        End If
        Dim combo = TryCast(c, ComboBox)
        If combo IsNot Nothing Then
            ' A UF só importa ao casar a cidade; um campo que não é cidade desconsidera o estado.
            Dim uf As String = If(campo = CamposCadastro.Cidade AndAlso Me.Suporta(CamposCadastro.Estado),
                                    Me.Ler(CamposCadastro.Estado), "")
            For i = 0 To combo.Items.Count - 1
                If Casa(campo, combo.GetItemText(combo.Items(i)), valor) AndAlso UfConfere(combo.Items(i), uf) Then
                    ' The first matching item wins. A city found in several UFs picks the first
                    ' one when no UF filters it.
                    combo.SelectedIndex = i
                    Return True
                End If
            Next
            ' With no matching item the current selection stays unchanged, and the write is
            ' reported as a failure.
            Return False
        End If
        Dim texto = TryCast(c, TextBoxBase)
        ' A MaxLength of 0 means no limit. A longer value is cut silently and still returns True.
        If texto IsNot Nothing AndAlso texto.MaxLength > 0 AndAlso valor.Length > texto.MaxLength Then
            valor = valor.Substring(0, texto.MaxLength)
        End If
        c.Text = valor
        Return True
    End Function

    Private Shared Function Casa(ByVal campo As String, ByVal item As String, ByVal valor As String) As Boolean
        If campo = CamposCadastro.TipoContribuinte Then
            Return item.Trim().Length > 0 AndAlso valor.Length > 0 AndAlso item.Trim()(0) = valor(0)
        End If
        Return AplicadorCadastroSefaz.Normaliza(item) = AplicadorCadastroSefaz.Normaliza(valor)
    End Function

    Private Shared Function UfConfere(ByVal item As Object, ByVal uf As String) As Boolean
        ' A blank UF, or an item type with no Estado property, accepts any item.
        If String.IsNullOrEmpty(uf) OrElse item Is Nothing Then Return True
        Dim prop As PropertyInfo = item.GetType().GetProperty("Estado")
        If prop Is Nothing Then Return True
        Return String.Equals(CStr(prop.GetValue(item, Nothing)), uf, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function Alfanumerico(ByVal texto As String) As String
        If texto Is Nothing Then texto = ""
        Return New String(texto.Where(Function(ch) Char.IsLetterOrDigit(ch)).ToArray()).ToUpperInvariant()
    End Function
End Class
