' Dispatches boleto work to bank classes according to the four flags fixed in the constructor. For
' Itau and Sicoob, Gera_Boleto_Remessa writes the remittance first and then the printable slips
' from the same list. It copies the slips' display records into Lista_de_Boleto, so with both
' enabled the Sicoob result, run last, is kept.
Imports System.Runtime.Serialization.Formatters.Binary

Public Class ClassBoleto
    Dim Itau As Boolean
    Dim Sicoob As Boolean
    Dim Caixa As Boolean
    Dim Brasil As Boolean
    ''' <summary>
    ''' Para fins de impressão do Boleto
    ''' Objeto que recupera todos os boletos simplificados
    ''' </summary>
    Public Property Lista_de_Boleto As List(Of PBoleto)
    Public Sub New(_Itau As Boolean, _Sicoob As Boolean, _Caixa As Boolean, _Brasil As Boolean)
        Itau = _Itau
        Sicoob = _Sicoob
        Caixa = _Caixa
        Brasil = _Brasil
    End Sub
    Public Function Gera_Boleto_Remessa(Remessa As Boolean, Boleto As Boolean, Lista As List(Of PBoleto)) As Boolean
        Gera_Boleto_Remessa = False
        Try
            If Itau Then
                If Remessa Then
                    Dim FRemessa As New RemessaItau
                    FRemessa.GeraRemessa(Lista)

                End If
                If Boleto Then
                    Dim FBoleto As New BoletoItau
                    FBoleto.GeraBoleto(Lista)
                    Lista_de_Boleto = FBoleto.Lista_de_Boleto
                End If
            End If

            If Sicoob Then
                If Remessa Then
                    Dim FRemessa As New RemessaSicoob
                    FRemessa.GeraRemessa(Lista)
                End If
                If Boleto Then
                    Dim FBoleto As New BoletoSicoob
                    FBoleto.GeraBoleto(Lista)
                    Lista_de_Boleto = FBoleto.Lista_de_Boleto
                End If
            End If

            If Caixa Then

            End If

            If Brasil Then

            End If


            ' True only means no exception reached this method. BoletoItau.GeraBoleto shows its
            ' own errors in a message box and returns normally, so those failures still give True.
            Gera_Boleto_Remessa = True
        Catch ex As Exception
            Gera_Boleto_Remessa = False
        End Try

    End Function
    ''' <summary>
    ''' Itau and Sicoob both take the occurrence list of InstrucaoSicoob (its entries are marked
    ''' Banco "Itau"). With no flag set, or on an exception, an empty list is returned.
    ''' </summary>
    Public Function Carrega_Instrucoes() As List(Of OcorrenciaRemessa)
        Carrega_Instrucoes = New List(Of OcorrenciaRemessa)
        Try
            If Itau Then
                Dim Ins As New InstrucaoSicoob
                Carrega_Instrucoes = Ins.PreencheOcorrencia

            End If
            ' With both Itau and Sicoob set, this call replaces the list loaded above.
            If Sicoob Then
                Dim Ins As New InstrucaoSicoob
                Carrega_Instrucoes = Ins.PreencheOcorrencia
            End If

        Catch ex As Exception


        End Try

    End Function

End Class
