Namespace Percistencia
''' <summary>
''' Vehicle owner offered on the MDF-e window (bound by CPF, shown by Nome).
''' </summary>
Public Class ProprietarioMDFe
    Public Property Nome As String
    Public Property CPF As String
    Public Property IE As String
    Public Property RNTRC As String
End Class
''' <summary>
''' Driver offered on the MDF-e window (bound by CPF, shown by Nome).
''' </summary>
Public Class FuncionarioMDFe
    Public Property Nome As String
    Public Property CPF As String
End Class
End Namespace
