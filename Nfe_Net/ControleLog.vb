Namespace Global.ControleLog

    ''' <summary>
    ''' Settings of the activity log: one instance per process, handed out by Inicia and filled
    ''' by Geral.IniciaClasseLog.
    ''' </summary>
    Public Class Aplicacao
        Private Shared _instancia As Aplicacao

        Public Shared Function Inicia() As Aplicacao
            If _instancia Is Nothing Then _instancia = New Aplicacao
            Return _instancia
        End Function

        Public Property CaminhoGravarArquivo As String
        Public Property IDArquivoImagem As Long
        Public Property NomeAplicacao As String
        Public Property NomeEmpresa As String
        Public Property NomeUsuario As String
    End Class

    ''' <summary>
    ''' Settings of the error log: one instance per process, handed out by Inicia and filled by
    ''' Geral.IniciaClasseErro.
    ''' </summary>
    Public Class GravaErro
        Private Shared _instancia As GravaErro

        Public Shared Function Inicia() As GravaErro
            If _instancia Is Nothing Then _instancia = New GravaErro
            Return _instancia
        End Function

        Public Property CaminhoGravarArquivo As String
        Public Property IDArquivoImagem As Long
        Public Property NomeAplicacao As String
        Public Property NomeUsuario As String
    End Class

End Namespace
