' Picks the series and the next free note number through the injected IGeradorNumeroNotaDao.
' Contingency always uses series "900" instead of the configured series.
Imports System.ComponentModel
Imports BeltaRex

Public Class GeradorNumeroNotaService
    Private ReadOnly _dao As IGeradorNumeroNotaDao
    Private ReadOnly _serieNfe As String

    Public Sub New(dao As IGeradorNumeroNotaDao, serieNfe As String)
        _dao = dao
        _serieNfe = serieNfe
    End Sub


    Public Function RecuperaSerieNota(Contigencia As Boolean) As String
        Dim serie As String

        If Contigencia Then
            serie = "900"
        Else
            serie = _serieNfe
        End If

        Return serie
    End Function


    Public Function GerarNovoNumeroNota(Contigencia As Boolean, modelo As String, finalidadeEmissao As String) As String
        Dim numeroNota As Integer = CInt(_dao.Busca_Numero_Atual_Nfe(Contigencia)) + 1

        Do
            Dim serieNFE As String = If(Contigencia, "900", _serieNfe)

            ' A candidate number is accepted only when it is above the last one issued for the
            ' model and series, and no note exists with that number, purpose, series and model.
            ' For example, if the current number is 41 and 42 is taken, the result is 43.
            If _dao.ObtemUltimoNumeroNfeLancado(modelo, Contigencia, serieNFE) < numeroNota AndAlso _dao.Pesquisa_NumeroNF(numeroNota, finalidadeEmissao, serieNFE, modelo).Count = 0 Then
                ' Se não houver conflito, saímos do loop
                Exit Do
            End If

            ' Numero de NFE Repetido procurar o proximo disponivel
            numeroNota += 1
        Loop

        Return numeroNota.ToString()
    End Function
End Class
