''' <summary>
''' Registers 60 (cupom fiscal) of the SINTEGRA file (FenravanSintegra.CupomFiscal).
''' </summary>
Public Interface ICupomFiscal

    ''' <summary>
    ''' All five builders take the same start and end dates and each returns a list of one register
    ''' type, so one period feeds every register 60.
    ''' </summary>
    Function GeraRegistro60M(ByVal DataI As Date, ByVal Dataf As Date) As List(Of Registro60M)

    Function GeraRegistro60A(ByVal DataI As Date, ByVal Dataf As Date) As List(Of Registro60A)

    Function GeraRegistro60_Resumo_diario(ByVal DataI As Date, ByVal Dataf As Date) As List(Of Registro60RD)

    Function GeraRegistro60I(ByVal DataI As Date, ByVal Dataf As Date) As List(Of Registro60I)

    Function GeraRegistro60RM(ByVal DataI As Date, ByVal Dataf As Date) As List(Of Registro60RM)

End Interface
