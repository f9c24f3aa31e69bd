' Builds the request bodies for the document distribution query (distDFeInt), filled with the
' environment, the emitter's state code and the emitter's CNPJ. The constructor loads the
' configuration first and the emitter data second. Both steps set the fields that every Busca
' method reads, so they must run before any request is built. Three builders ask for documents
' after the last NSU, for a single NSU or for one access key. Load failures are reported through
' ControleErro and not rethrown, so the object can exist with its default field values.
Imports System.Windows.Forms
Imports System.Xml

Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports BeltaRex.UtilNFe
Imports DecisaoControleErros


Public Class GerarXML_RecuperaNFe_Sefaz

    Private Const Aspas As String = """"

    ''' <summary>
    ''' Filled by RecuperaDadosEmitente, which reads only the first emitter in the list.
    ''' </summary>
    Private ListaConfig As New List(Of TEFConfig)
    Private ListaEmitente As New List(Of Emitente)
    ''' <summary>
    ''' Stays 1 unless the configuration marks homologation, in which case it becomes 2; it is
    ''' written into tpAmb of every request.
    ''' </summary>
    Private Ambiente As Integer = 1
    Private CodEstadoEmitente As String = ""
    Private CNPJEmitente As String = ""
    Private Lc_CRT As String = "1"
    Private GlNomeProjeto As String = ""
    Private SistemaImplementado As String = ""


    Public Sub New(Optional ByVal NomeProjeto As String = Nothing, Optional ByVal Sistema_Implementado As String = Nothing)

        ' A non-empty argument overwrites the shared Gl_ value, while an empty one keeps whatever
        ' that value already held; the two fields below copy the result.
        If Not String.IsNullOrEmpty(NomeProjeto) Then
            Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrEmpty(Sistema_Implementado) Then
            Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado

        ' Recupera as Configurações para saber se é ambiente de Homologação ou Produção
        RecuperaConfiguracao()
        ' Recupera os Dados do Emitente, para obter o Codigo do Estado e o CNPJ
        RecuperaDadosEmitente()

    End Sub

    Public Function BuscaXmlSefaz(ByVal UltimoNSU As String) As String
        Dim Comando As String = ""
        Try

            ' A state code shorter than two characters, such as the empty default left by a failed
            ' emitter load, is replaced by 31 here only; the other two builders send the code as
            ' it is.
            If CodEstadoEmitente.Length < 2 Then
                CodEstadoEmitente = "31"
            End If

            ' The NSU is padded by prefixing zeros and keeping the rightmost 15 characters, so 123
            ' becomes 000000000000123 and a longer value loses its leftmost characters. This body
            ' carries no XML declaration, unlike the other two builders.
            Comando = $"<distDFeInt xmlns='http://www.portalfiscal.inf.br/nfe' versao='1.01'>
                    <tpAmb>{Ambiente}</tpAmb>
                    <cUFAutor>{CodEstadoEmitente}</cUFAutor>
                    <CNPJ>{CNPJEmitente}</CNPJ>
                    <distNSU>
                        <ultNSU>{Right("000000000000000" & UltimoNSU, 15)}</ultNSU>
                    </distNSU>
                </distDFeInt>"

        Catch ex As Exception

        End Try
        ' An exception leaves Comando with whatever it held at that point, so the caller may
        ' receive an empty string.
        Return Comando
    End Function

    Public Function BuscaXmlSefazNSU(ByVal NSU As String) As String
        Dim Comando As String = ""
        Try
            Comando = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            Comando = Comando & "<distDFeInt versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
            Comando = Comando & "<tpAmb>" & Ambiente & "</tpAmb>"
            Comando = Comando & "<cUFAutor>" & CodEstadoEmitente & "</cUFAutor>"
            Comando = Comando & "<CNPJ>" & CNPJEmitente & "</CNPJ>"
            Comando = Comando & "<consNSU>"
            ' Uses the same 15-character padding, but inside consNSU, so it asks for that one
            ' document instead of everything after it.
            Comando = Comando & "<NSU>" & Right("000000000000000" & NSU, 15) & "</NSU>"
            Comando = Comando & "</consNSU>"
            Comando = Comando & "</distDFeInt>"
        Catch ex As Exception

        End Try
        Return Comando
    End Function

    Public Function BuscaXmlSefazChave(ByVal Chave As String) As String
        Dim Comando As String = ""
        Try
            Comando = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            Comando = Comando & "<distDFeInt versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
            Comando = Comando & "<tpAmb>" & Ambiente & "</tpAmb>"
            Comando = Comando & "<cUFAutor>" & CodEstadoEmitente & "</cUFAutor>"
            Comando = Comando & "<CNPJ>" & CNPJEmitente & "</CNPJ>"
            Comando = Comando & "<consChNFe>"
            ' The key is inserted unchanged, with no padding or length check.
            Comando = Comando & "<chNFe>" & Chave & "</chNFe>"
            Comando = Comando & "</consChNFe>"
            Comando = Comando & "</distDFeInt>"

        Catch ex As Exception

        End Try
        Return Comando
    End Function

    Private Function RecuperaCodigoEvento(ByVal NomeEvento As String) As String
        Dim RetEvento As String = ""
        Try
            ' Maps four manifestation event names to their codes; any other text, including a
            ' different case or accents, returns an empty string.
            Select Case NomeEvento
                Case "Confirmacao da Operacao"
                    RetEvento = "210200"
                Case "Ciencia da Operacao"
                    RetEvento = "210210"
                Case "Desconhecimento da Operacao"
                    RetEvento = "210220"
                Case "Operacao nao Realizada"
                    RetEvento = "210240"
            End Select

        Catch ex As Exception

        End Try
        Return RetEvento
    End Function

    Private Sub RecuperaDadosEmitente()
        Try

            Dim Ado As New DAOEmitente(GlNomeProjeto, SistemaImplementado)
            Dim CaminhoAplicacao As String = ""
            ' The application path is passed only for SELVINIX; other systems pass an empty path.
            If SistemaImplementado.ToUpper = "SELVINIX" Then
                CaminhoAplicacao = Application.StartupPath
            End If
            ListaEmitente = Ado.RecuperaDadosEmitente(CaminhoAplicacao, "")
            If (ListaEmitente.Count > 0) Then
                CodEstadoEmitente = Utilitarios.RecuperaCodigoEstado(ListaEmitente.Item(0).Estado)
                Lc_CRT = ListaEmitente.Item(0).CRT
                ' Dots, hyphens and slashes are removed, so the CNPJ is sent as digits only.
                CNPJEmitente = ListaEmitente.Item(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "")
            Else
                ' Thrown inside the same Try, so it is only reported by the catch below, and the
                ' constructor still completes.
                Throw New Exception("Cadastro do Emitente não Realizado, cadastro o Emitente antes de Consultar o Status do SEFAZ")
            End If


            ' CRT is a string compared with numbers, so it is converted implicitly; values outside
            ' 1 to 3 are reported, and a non-numeric value throws during conversion and reaches
            ' the same handler.
            If (Lc_CRT < 1) Or (Lc_CRT > 3) Then
                Throw New Exception("Informe o Codigo do Regime Tributário (CRT) da empresa no cadastro da Empresa")
            End If

        Catch ex As Exception
            Dim ControleEmitente As New DecisaoControleErros.ControleErro

            ' The error is logged and swallowed, so fields set before the failure keep their new
            ' values and the rest keep their defaults.
            ControleEmitente.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaDadosEmitente")

        End Try

    End Sub

    Private Sub RecuperaConfiguracao()
        Try
            ' Recupera as Configurações para saber se é ambiente de Homologação ou Produção
            Dim NFeConfig = New AdoConfiguracao(GlNomeProjeto, SistemaImplementado, "")

            Dim ListaConfiguracao = NFeConfig.RecuperaConfiguracao()
            If (ListaConfiguracao.Count > 0) Then

                ' Homologation maps to 2 and anything else to 1; with no configuration row,
                ' Ambiente keeps its default of 1.
                If (ListaConfiguracao.Item(0).Homologacao = True) Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If
            Else
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If


        Catch ex As Exception
            Dim ControleConfiguracao As New DecisaoControleErros.ControleErro

            ' As with the emitter load, the failure is only recorded, and request building later
            ' proceeds with the default environment.
            ControleConfiguracao.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaConfiguracao")

        End Try

    End Sub


End Class
