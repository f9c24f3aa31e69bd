Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' Sicoob slip report, filled by BoletoSicoob.GeraBoleto with the list of PBoleto and shown in ExibeRel.
''' </summary>
Public Class CrySicoobBoleto
    Inherits ReportClass
End Class
