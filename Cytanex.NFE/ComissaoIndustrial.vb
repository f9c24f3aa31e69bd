''' <summary>
''' Commission of the FABRICA edition over the ADO base: the same fixed results as its twin
''' ComissaoIndustrialDapper, which keeps no use of its connection.
''' </summary>
Public Class ComissaoIndustrial
    Inherits ComissaoIndustrialDapper

    Public Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub
End Class
