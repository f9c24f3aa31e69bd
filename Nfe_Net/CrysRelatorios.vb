Imports CrystalDecisions.CrystalReports.Engine

' The report classes that the Rel* windows fill and hand to ExibeRel. Their .rpt layouts are not
' part of the source; each is a plain report over the data and parameters the window sets.

Public Class CrysRelCliente
    Inherits ReportClass
End Class

Public Class CrysRelFornecedor
    Inherits ReportClass
End Class

Public Class CrysRelProduto
    Inherits ReportClass
End Class

Public Class CrysRelNFE
    Inherits ReportClass
End Class

Public Class CrysRelNfeResumoProduto
    Inherits ReportClass
End Class

Public Class CrysRelNFSaida
    Inherits ReportClass
End Class

Public Class CrysRelNFSaidaResumoProduto
    Inherits ReportClass
End Class
