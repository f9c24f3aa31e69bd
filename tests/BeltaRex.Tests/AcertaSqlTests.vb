Imports System.Globalization
Imports System.Threading
Imports Xunit
Imports AcessoDados
Imports BeltaRex

''' <summary>
''' SQL written for Access (#MM/dd/yyyy# dates, True/False, "(NOLOCK)") is adjusted for the engine
''' it runs on; the date parts are read with the program's culture (pt-BR).
''' </summary>
Public Class AcertaSqlTests

    Private Const SqlAccess As String = "SELECT * FROM NotaFiscalSaida (NOLOCK) WHERE emissao >= #03/15/2024# AND transmitida = true"
    Private Const SqlMySql As String = "SELECT * FROM NotaFiscalSaida  WHERE emissao >= '2024-03-15' AND transmitida = 1"

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
    End Sub

    <Fact>
    Public Sub AcessoDados_Utilitarios_ajusta_para_MySQL()
        Utilitarios.tipoBanco = AcessoAdoNet.TipodoBanco.MySql
        Assert.Equal(SqlMySql, Utilitarios.AcertaSql(SqlAccess))
    End Sub

    <Fact>
    Public Sub UtilNFe_ajusta_para_MySQL()
        Assert.Equal(SqlMySql, UtilNFe.AcertaSql(SqlAccess, AcessoDadosST.TipodoBanco.MySql))
    End Sub

    <Fact>
    Public Sub UtilNFe_mantem_o_SQL_do_Access()
        Assert.Equal(SqlAccess, UtilNFe.AcertaSql(SqlAccess, AcessoDadosST.TipodoBanco.Access))
    End Sub

End Class
