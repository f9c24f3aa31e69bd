' Rows read by the DAOGenerico family; Dapper fills them by column name from the family's SQL.

Public Class CodigosCFOP
    Public Property CodigoCFOP As String
    Public Property IdEmpresa As Long
End Class

Public Class StatusNota
End Class

Public Class Icms
    Public Property UF As String
    Public Property IdEmpresa As Long
End Class

Public Class IcmsUF
    Public Property UF As String
    Public Property IdEmpresa As Long
End Class

Public Class Departamento
    Public Property Nome As String
    Public Property IdEmpresa As Long
End Class

Public Class Func
    Public Property Nome As String
    Public Property IdEmpresa As Long
End Class

Public Class AcessoServer
End Class

Public Class CadastroCaixa
End Class

Public Class CodigoTabelaIBPT
End Class
