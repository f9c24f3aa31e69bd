Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' FrmRanking.GeraRelatorio shows this form after setting ReportViewer1's source to the ranking
''' report.
''' </summary>
Public Class ExibeRel

End Class
