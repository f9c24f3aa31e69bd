Imports BeltaRex

''' <summary>
''' Sintegra data is gathered through three nested facades, one each for incoming notes, outgoing
''' notes and fiscal coupons. Each method forwards its arguments to an object obtained from a
''' factory and returns that object's list unchanged. Entradas and Saidas share method names and
''' result types but go through different factories. No class here holds state, so calls can come in
''' any order.
''' </summary>
Public Class DAOSintegra

    ''' <summary>
    ''' SistemaDBF defaults to False, so an omitted flag behaves like Saidas.
    ''' </summary>
    Public Class Entradas
        ''' <summary>
        ''' The date range and flag are passed on unchanged, so whether the range is inclusive is
        ''' decided by the object the factory returns.
        ''' </summary>
        Public Function BuscaNota(dataI As Date, DataF As Date, Optional SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaNota(dataI, DataF, SistemaDBF)
        End Function

        ''' <summary>
        ''' Looks up one note by CodigoNota and returns its detail rows in
        ''' NotaFiscalDadosParaSintegra form.
        ''' </summary>
        Public Function BuscaDadosNota(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaDadosNota(CodigoNota, SistemaDBF)
        End Function

        ''' <summary>
        ''' Takes the same note key as BuscaDadosNota but returns NotaFiscalDadosParaSintegraCFOP
        ''' rows.
        ''' </summary>
        Public Function BuscaDadosNotaAgrupadoCFOP(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Return FabricaEntradaSintegra.CriaSintegra.BuscaDadosNotaAgrupadoCFOP(CodigoNota, SistemaDBF)
        End Function
    End Class


    ''' <summary>
    ''' Outgoing notes always pass False for SistemaDBF; this class offers no DBF path.
    ''' </summary>
    Public Class Saidas
        Public Function BuscaNota(dataI As Date, DataF As Date) As List(Of notaFiscalParaSintegra)
            ' Goes through FabricaSaidaintegra, so the False flag reaches a different
            ' implementation than in Entradas.
            Return FabricaSaidaintegra.CriaSintegra.BuscaNota(dataI, DataF, False)
        End Function
        Public Function BuscaDadosNota(CodigoNota As Long) As List(Of NotaFiscalDadosParaSintegra)
            Return FabricaSaidaintegra.CriaSintegra.BuscaDadosNota(CodigoNota, False)
        End Function
        Public Function BuscaDadosNotaAgrupadoCFOP(CodigoNota As Long) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Return FabricaSaidaintegra.CriaSintegra.BuscaDadosNotaAgrupadoCFOP(CodigoNota, False)
        End Function
    End Class


    ''' <summary>
    ''' Each method returns the Sintegra register 60 records of one type for DataI to Dataf, and
    ''' each call creates its own persistence object.
    ''' </summary>
    Public Class CupomFiscal
        ''' <summary>
        ''' DataI and Dataf are forwarded in this order, and nothing here checks that DataI comes
        ''' first.
        ''' </summary>
        Public Function GeraRegistro60M(DataI As Date, Dataf As Date) As List(Of Registro60M)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60M(DataI, Dataf)
        End Function

        Public Function GeraRegistro60A(DataI As Date, Dataf As Date) As List(Of Registro60A)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60A(DataI, Dataf)
        End Function

        Public Function GeraRegistro60_Resumo_diario(DataI As Date, Dataf As Date) As List(Of Registro60RD)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60_Resumo_diario(DataI, Dataf)
        End Function

        Public Function GeraRegistro60I(DataI As Date, Dataf As Date) As List(Of Registro60I)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60I(DataI, Dataf)
        End Function


        ''' <summary>
        ''' Each register type needs its own call, so a full register 60 set takes five calls over
        ''' the same range.
        ''' </summary>
        Public Function GeraRegistro60RM(DataI As Date, Dataf As Date) As List(Of Registro60RM)
            Return FabricaCupomFiscal.CriaCupom.GeraRegistro60RM(DataI, Dataf)
        End Function

    End Class
End Class
