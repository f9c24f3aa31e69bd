Imports System.Data.SqlClient
Imports Dapper

Public Class DAOCadastroCaixa
    Inherits DAOGenerico(Of CadastroCaixa)
#Region " Singleton"

    Shared Sub New()
    End Sub


    ''' <summary>
    ''' Only forwards the company id to DAOGenerico; the shared constructor above is empty.
    ''' </summary>
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
    End Sub
#End Region

End Class
