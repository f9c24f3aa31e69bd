''' <summary>
''' Notes and items of a period for the SINTEGRA file (FenravanSintegra.Entrada / .Saida).
''' </summary>
Public Interface ISintegra

    Function BuscaNota(ByVal dataI As Date, ByVal DataF As Date, Optional ByVal SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra)

    Function BuscaDadosNota(ByVal CodigoNota As Long, Optional ByVal SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra)

    Function BuscaDadosNotaAgrupadoCFOP(ByVal CodigoNota As Long, Optional ByVal SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP)

End Interface
