Imports System.ComponentModel

Namespace CytanexPersistencia
''' <summary>
''' TextBox especializado para CNPJ/CGC com suporte a números e letras
''' </summary>
Public Class TextBoxCNPJ
    Inherits TextBox

    ''' <summary>
    ''' This flag gates only ValidarCNPJ_TextChanged. The focus handlers run whatever its value.
    ''' </summary>
    Private _isValidationEnabled As Boolean = True
    Private _lastValidValue As String = ""
    Private _placeholderText As String = ""

    ' Eventos personalizados
    Public Event CNPJValido(sender As Object, e As CNPJEventArgs)
    Public Event CNPJInvalido(sender As Object, e As CNPJEventArgs)

    ''' <summary>
    ''' TextChanged validation runs on every change of Text, including assignments made inside this
    ''' class.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.AutoSize = False
        Me.AllowDrop = False

        ' Eventos
        AddHandler Me.TextChanged, AddressOf ValidarCNPJ_TextChanged
        AddHandler Me.GotFocus, AddressOf TextBoxCNPJ_GotFocus
        AddHandler Me.LostFocus, AddressOf TextBoxCNPJ_LostFocus
    End Sub

    ''' <summary>
    ''' Habilita ou desabilita a validação em tempo real
    ''' </summary>
    Public Property ValidationEnabled As Boolean
        Get
            Return _isValidationEnabled
        End Get
        Set(value As Boolean)
            _isValidationEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' CNPJ normalizado
    ''' </summary>
    Public ReadOnly Property CNPJNormalizado As String
        Get
            Try
                ' Unlike the shared helpers, this property does not trim before normalizing.
                If String.IsNullOrEmpty(Me.Text) OrElse Me.Text = _placeholderText Then Return ""
                Return ValidadorCNPJAlfanumerico.Normalizar(Me.Text)
            Catch
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' CNPJ apenas com dígitos numéricos
    ''' </summary>
    Public ReadOnly Property CNPJDigitos As String
        Get
            Try
                Dim normalizado As String = Me.CNPJNormalizado
                If String.IsNullOrEmpty(normalizado) Then Return ""
                Return UtilNFe.AcertaCamposNumero(normalizado)
            Catch
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' CNPJ formatado (XX.XXX.XXX/XXXX-XX)
    ''' </summary>
    Public ReadOnly Property CNPJFormatado As String
        Get
            Try
                Dim normalizado As String = Me.CNPJNormalizado
                If String.IsNullOrEmpty(normalizado) Then Return ""
                Return UtilNFe.FormatarCNPJAlfanumerico(normalizado)
            Catch
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Valida se o CNPJ é válido
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Try
                If String.IsNullOrEmpty(Me.Text) OrElse Me.Text = _placeholderText Then Return False
                Return ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(Me.CNPJNormalizado)
            Catch
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Texto de placeholder (exemplo de formato)
    ''' </summary>
    Public Property PlaceholderText As String
        Get
            Return _placeholderText
        End Get
        Set(value As String)
            _placeholderText = value
            AtualizarPlaceholder()
        End Set
    End Property

    ''' <summary>
    ''' The placeholder is written into Text itself; IsValid and the CNPJ properties treat it as
    ''' empty until focus clears it.
    ''' </summary>
    Private Sub AtualizarPlaceholder()
        If String.IsNullOrEmpty(Me.Text) AndAlso Not String.IsNullOrEmpty(_placeholderText) Then
            Me.Text = _placeholderText
            Me.ForeColor = Color.Gray
        End If
    End Sub

    Private Sub ValidarCNPJ_TextChanged(sender As Object, e As EventArgs)
        If Not _isValidationEnabled Then Return

        Try
            ' Não validar se for o placeholder
            If Me.Text = _placeholderText Then
                Me.BackColor = SystemColors.Window
                Me.ForeColor = Color.Gray
                Return
            End If

            ' Converter para maiúsculas (permite letras)
            If Not String.IsNullOrEmpty(Me.Text) AndAlso Me.Text <> Me.Text.ToUpper() Then
                ' This assignment raises TextChanged again inside this handler. The nested pass
                ' finds the text already uppercase and validates it, so this pass stops here.
                Dim posicao As Integer = Me.SelectionStart
                Me.Text = Me.Text.ToUpper()
                ' Reassigning Text moves the caret to the start, so this restores its previous
                ' position.
                Me.SelectionStart = posicao
                Return
            End If

            Me.ForeColor = Color.Black

            Dim normalizado As String = Me.CNPJNormalizado

            If normalizado.Length > 0 Then
                ' Verificar se é válido (numérico ou alfanumérico)
                If ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(normalizado) Then
                    ' Válido
                    Me.BackColor = Color.LightGreen
                    Me.ForeColor = Color.Black
                    _lastValidValue = normalizado

                    ' Disparar evento de CNPJ válido
                    RaiseEvent CNPJValido(Me, New CNPJEventArgs(normalizado, Me.CNPJDigitos, Me.CNPJFormatado))
                Else
                    ' Inválido
                    Me.BackColor = Color.LightCoral
                    Me.ForeColor = Color.Black

                    ' Disparar evento de CNPJ inválido
                    RaiseEvent CNPJInvalido(Me, New CNPJEventArgs(normalizado, "", ""))
                End If
            Else
                ' Vazio - cor normal
                Me.BackColor = SystemColors.Window
                Me.ForeColor = Color.Black
            End If
        Catch ex As Exception
            ' Erro na validação
            Me.BackColor = SystemColors.Window
            Me.ForeColor = Color.Black
        End Try
    End Sub

    ''' <summary>
    ''' Valida o CNPJ e retorna o resultado
    ''' </summary>
    Public Function Validar() As Boolean
        Return Me.IsValid
    End Function

    ''' <summary>
    ''' Limpa o TextBox
    ''' </summary>
    Public Sub Limpar()
        Me.Text = ""
        Me.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Define o valor e valida automaticamente
    ''' </summary>
    Public Sub SetValueAndValidate(pCnpj As String)
        Try
            ' Validation is off during the assignment so the TextChanged pass is skipped, and
            ' one explicit run follows on the final value when validation was enabled.
            Dim validacaoAnterior As Boolean = _isValidationEnabled
            _isValidationEnabled = False
            Me.Text = pCnpj
            _isValidationEnabled = validacaoAnterior
            ' Nothing is passed for both arguments because the handler reads neither sender nor e.
            ValidarCNPJ_TextChanged(Nothing, Nothing)
        Catch ex As Exception
            ' Erro ao setar valor
        End Try
    End Sub

    ''' <summary>
    ''' Evento ao ganhar foco
    ''' </summary>
    Private Sub TextBoxCNPJ_GotFocus(sender As Object, e As EventArgs)
        ' Remove placeholder se estiver exibido
        If Me.Text = _placeholderText Then
            ' Clearing Text raises TextChanged, which sees the empty value and keeps the window
            ' color.
            Me.Text = ""
            Me.ForeColor = Color.Black
            Me.BackColor = SystemColors.Window
        Else
            Me.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Evento ao perder foco
    ''' </summary>
    Private Sub TextBoxCNPJ_LostFocus(sender As Object, e As EventArgs)
        ' The placeholder returns only if the box is empty and a placeholder is set. Otherwise
        ' validation runs again and raises CNPJValido or CNPJInvalido again.
        If String.IsNullOrEmpty(Me.Text) AndAlso Not String.IsNullOrEmpty(_placeholderText) Then
            Me.Text = _placeholderText
            Me.ForeColor = Color.Gray
            Me.BackColor = SystemColors.Window
        Else
            ValidarCNPJ_TextChanged(Nothing, Nothing)
        End If
    End Sub

End Class

''' <summary>
''' Classe de argumentos para eventos de CNPJ
''' </summary>
Public Class CNPJEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' For CNPJInvalido, CNPJDigitos and CNPJFormatado are always "".
    ''' </summary>
    Public Property CNPJNormalizado As String
    Public Property CNPJDigitos As String
    Public Property CNPJFormatado As String
    Public Sub New(pNormalizado As String, pDigitos As String, pFormatado As String)
        CNPJNormalizado = pNormalizado
        CNPJDigitos = pDigitos
        CNPJFormatado = pFormatado
    End Sub

End Class
End Namespace
