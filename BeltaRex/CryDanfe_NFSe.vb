''' <summary>
''' Report class of the DANFSe. Its layout (CryDanfe_NFSe.rpt) is not shipped; the report keeps the
''' tables handed to it through Database.Tables(i).SetDataSource.
''' </summary>
Public Class CryDanfe_NFSe
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
