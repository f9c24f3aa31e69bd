Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' Itau slip report, filled by BoletoItau.GeraBoleto with the list of PBoleto and shown in ExibeRel.
''' </summary>
Public Class CryItauBoleto
    Inherits ReportClass
End Class
