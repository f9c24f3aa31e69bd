' Groups Sintegra data access into nested classes for incoming notes, outgoing notes and
' fiscal-coupon register 60 records. Every class inherits AdoBase and hands its optional
' connection and transaction to it. However, each method calls a factory's CriaSintegra or
' CriaCupom without arguments and returns the resulting list unchanged, so these calls do not use
' the constructor's connection. Entradas lets the caller choose SistemaDBF, while Saidas always
' passes False.
Imports BeltaRex
Imports Dapper

Public Class DAOSintegraDapper
    Inherits AdoBase
    ''' <summary>
    ''' Both arguments default to Nothing. The outer class exposes no queries of its own; only the
    ''' nested classes do.
    ''' </summary>
    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing)
        MyBase.New(conn, transaction)
    End Sub
    Public Class Entradas
        Inherits AdoBase
        Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing)
            MyBase.New(conn, transaction)
        End Sub
        ''' <summary>
        ''' dataI and DataF bound the period. SistemaDBF defaults to False and is passed through
        ''' unchanged.
        ''' </summary>
        Public Function BuscaNota(ByVal dataI As Date, ByVal DataF As Date, Optional ByVal SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaNota(dataI, DataF, SistemaDBF)
        End Function
        Public Function BuscaDadosNota(ByVal CodigoNota As Long, Optional ByVal SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaDadosNota(CodigoNota, SistemaDBF)
        End Function
        ''' <summary>
        ''' Returns NotaFiscalDadosParaSintegraCFOP rows instead of the NotaFiscalDadosParaSintegra
        ''' rows of BuscaDadosNota. The grouping itself is done by the implementation.
        ''' </summary>
        Public Function BuscaDadosNotaAgrupadoCFOP(ByVal CodigoNota As Long, Optional ByVal SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaDadosNotaAgrupadoCFOP(CodigoNota, SistemaDBF)
        End Function
    End Class

    ''' <summary>
    ''' Mirrors Entradas for outgoing notes through FabricaSaidaintegra. It fixes the third argument
    ''' to False, so callers cannot request the DBF variant.
    ''' </summary>
    Public Class Saidas
        Inherits AdoBase
        Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing)
            MyBase.New(conn, transaction)
        End Sub
        Public Function BuscaNota(ByVal dataI As Date, ByVal DataF As Date) As List(Of notaFiscalParaSintegra)
            Return FabricaSaidaintegra.CriaSintegra.BuscaNota(dataI, DataF, False)
        End Function
        Public Function BuscaDadosNota(ByVal CodigoNota As Long) As List(Of NotaFiscalDadosParaSintegra)
            Return FabricaSaidaintegra.CriaSintegra.BuscaDadosNota(CodigoNota, False)
        End Function
        Public Function BuscaDadosNotaAgrupadoCFOP(ByVal CodigoNota As Long) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Return FabricaSaidaintegra.CriaSintegra.BuscaDadosNotaAgrupadoCFOP(CodigoNota, False)
        End Function
    End Class

    ''' <summary>
    ''' Each of the five methods returns one kind of register 60 list (60M, 60A, daily summary, 60I,
    ''' 60RM) for the DataI to Dataf range, obtained from a new FabricaCupomFiscal.CriaCupom
    ''' instance.
    ''' </summary>
    Public Class CupomFiscal
        Inherits AdoBase
        Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing)
            MyBase.New(conn, transaction)
        End Sub
        Public Function GeraRegistro60M(ByVal DataI As Date, Dataf As Date) As List(Of Registro60M)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60M(DataI, Dataf)
        End Function
        Public Function GeraRegistro60A(ByVal DataI As Date, Dataf As Date) As List(Of Registro60A)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60A(DataI, Dataf)
        End Function
        Public Function GeraRegistro60_Resumo_diario(ByVal DataI As Date, Dataf As Date) As List(Of Registro60RD)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60_Resumo_diario(DataI, Dataf)
        End Function
        Public Function GeraRegistro60I(ByVal DataI As Date, Dataf As Date) As List(Of Registro60I)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60I(DataI, Dataf)
        End Function
        Public Function GeraRegistro60RM(ByVal DataI As Date, Dataf As Date) As List(Of Registro60RM)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60RM(DataI, Dataf)
        End Function
    End Class
End Class
