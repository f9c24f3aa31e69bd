''' <summary>
''' Follows ImpostosFabricaDapper statement for statement. It reads and writes the Impostos table
''' through AdoBase's inherited Query and Execute, uses @-named parameters, and checks for the table
''' through information_schema with DATABASE(). The constructor takes an IDbTransaction, and errors
''' are reported to LordeRio.ControleErro under this class's name. SalvarImposto inserts when ID is
''' 0 and otherwise updates, returning True when a row is affected. Exceptions never escape:
''' listing, saving and reading log and raise ErroOcorrido, the table check only logs, and table
''' creation shows a message box. Each then returns its default: an empty list, False, or a new
''' Imposto.
''' </summary>
Public Class ImpostosSelvinixDapper
    Inherits AdoBase
    Implements IImpostos

    Public Event ErroOcorrido(ByVal Descricao As String)
    Public Sub New(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub

    Public Function ListaImposto(Estado As String) As System.Collections.Generic.List(Of Imposto) Implements IImpostos.ListaImposto
        Dim Lista As New List(Of Imposto)
        Try
            Dim Sql As String = "Select ID, IBS, CBS, IS_, UF from Impostos"
            Dim Parametros As Object = Nothing

            If Not String.IsNullOrEmpty(Estado) Then
                Sql &= " WHERE UF = @UF"
                Parametros = New With {
                    .UF = Estado
                }
            End If

            Lista = Query(Of Imposto)(Sql, Parametros).ToList
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosSelvinixDapper", ex.Message, "", "ListaImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Criando a lista de Impostos:" & ex.Message)
        End Try
        Return Lista
    End Function

    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        Dim Result As Boolean = False
        Try
            Dim Sql As String = "SELECT 1 FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name = 'Impostos' LIMIT 1"
            Result = Query(Of Integer)(Sql, Nothing).Any
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosSelvinixDapper", ex.Message, "", "VerificaSeTemTabelaCadastrada")
        End Try
        Return Result
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Dim Result As Boolean = False
        Try
            Dim SQL As String
            SQL = "CREATE TABLE Impostos (ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY," & _
                    "IBS DECIMAL(5,2) NOT NULL," & _
                    "CBS DECIMAL(5,2) NOT NULL," & _
                    "IS_ DECIMAL(5,2) NOT NULL," & _
                    "UF VARCHAR(2) NOT NULL);"

            Execute(SQL, Nothing)
            Result = True
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao criar a tabela de Impostos: " & ex.Message)
        End Try
        Return Result
    End Function

    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Dim Ret As Boolean = False
        Try
            Dim Sql As String
            If Imposto.ID = 0 Then
                Sql = "INSERT INTO Impostos (IBS, CBS, IS_, UF) VALUES (@IBS, @CBS, @IS, @UF);"
            Else
                Sql = "UPDATE Impostos SET IBS = @IBS, CBS = @CBS, IS_ = @IS, UF = @UF WHERE ID = @ID;"
            End If

            Dim parametros As Object = New With {
                .IBS = Imposto.IBS,
                .CBS = Imposto.CBS,
                .[IS] = Imposto.IS_,
                .UF = Imposto.UF,
                .ID = Imposto.ID
            }

            Ret = Execute(Sql, parametros) > 0
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosSelvinixDapper", ex.Message, "", "SalvarImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro ao salvar Imposto:" & ex.Message)
        End Try
        Return Ret
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto

        Dim Ret As New BeltaRex.Imposto
        Try
            Dim Sql As String
            Sql = "Select ID, IBS, CBS, IS_, UF from Impostos"
            Dim lst = Query(Of Imposto)(Sql, Nothing).ToList
            If lst.Count > 0 Then
                Ret = lst(0)
            End If
        Catch ex As Exception
            Dim ControleErro As New LordeRio.ControleErro
            ControleErro.ErroOcorrido("BeltaRex", "ImpostosSelvinixDapper", ex.Message, "", "ObtemImposto")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro obtendo Imposto:" & ex.Message)
        End Try
        Return Ret

    End Function

End Class
