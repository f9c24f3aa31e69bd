' Implements the ICedente interface from DllBoleto by forwarding each operation to the object from
' FabricaCedente.CriaContasReceber(). That object is requested again on every call, and its result
' is returned unchanged. Neither property keeps state.
Imports DllBoleto

Public Class DaoCedente
    Implements ICedente

    ''' <summary>
    ''' The getter always returns "FENRAVAN"; assigned values are discarded.
    ''' </summary>
    Property Nome_Projeto As String
        Get
            Return ("FENRAVAN")
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    ''' <summary>
    ''' The getter has no Return, so it yields Nothing, and assigned values are discarded.
    ''' </summary>
    Property Sistema_Implementado As String
        Get

        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' ID and Banco are passed through as given, and the delegated list is returned as is.
    ''' </summary>
    Public Function Lista(ID As Long, Banco As String) As List(Of PCedente) Implements ICedente.Lista

        Return FabricaCedente.CriaContasReceber().Lista(ID, Banco)

    End Function

    Public Function Incluir(LcCedente As PCedente) As Boolean Implements ICedente.Incluir

        Return FabricaCedente.CriaContasReceber().Incluir(LcCedente)

    End Function
    Public Function Alterar(LcCedente As PCedente) As Boolean Implements ICedente.Alterar
        Return FabricaCedente.CriaContasReceber().Alterar(LcCedente)
    End Function
    Public Function AtualizaNumeroRemessa(LcCodigo As Integer) As Boolean Implements ICedente.AtualizaNumeroRemessa
        Return FabricaCedente.CriaContasReceber().AtualizaNumeroRemessa(LcCodigo)
    End Function

    Public Function AtualizaLocal_ArquivoRemessa(LcCodigo As Integer, Local As String) As Boolean Implements ICedente.AtualizaLocal_ArquivoRemessa
        Return FabricaCedente.CriaContasReceber().AtualizaLocal_ArquivoRemessa(LcCodigo, Local)
    End Function


End Class
