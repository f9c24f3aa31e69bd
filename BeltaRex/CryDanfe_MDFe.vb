''' <summary>
''' Report class of the DAMDFE. Its layout (CryDanfe_MDFe.rpt) is not shipped; the report keeps the
''' tables handed to it through Database.Tables(i).SetDataSource.
''' </summary>
Public Class CryDanfe_MDFe
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
