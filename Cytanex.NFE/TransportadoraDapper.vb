' Reads and writes carrier records in tbltransportadora for ITransportadora. It builds SQL with
' Dapper parameters and runs it through the Query and Execute members of the inherited AdoBase, on
' the connection and optional transaction given to the constructor. Pesquisa maps result columns
' to Transportadora properties by alias, and Incluir and Alterar bind those same properties back,
' with the Placa column read into CPF and written from it. Each public method catches its own
' exceptions, logs them through TratamentoErro and returns an empty list, False or nothing.
Imports Dapper
Imports System.Data
Imports BeltaRex

Public Class TransportadoraDapper
    Inherits AdoBase
    Implements ITransportadora

    Public Sub New(conn As IDbConnection, Optional transaction As IDbTransaction = Nothing)
        MyBase.New(conn, transaction)
    End Sub

    Public Function Pesquisa(Codigo As Long, Optional Cnpj As String = "") As System.Collections.Generic.List(Of Transportadora) Implements ITransportadora.Pesquisa
        Dim _Lista As System.Collections.Generic.List(Of Transportadora) = New System.Collections.Generic.List(Of Transportadora)

        Try
            ' WHERE 1=1 lets each optional filter below be appended as an AND clause without
            ' checking whether it is the first condition.
            Dim _sql As String = "SELECT Codigo, razaosocial AS Nome, CNPJ, ie AS InscricaoEstaduas, " &
                " Endereco,  Bairro, Cidade, Estado, CEP, placa AS CPF, Numero FROM tbltransportadora WHERE 1=1"

            Dim param As DynamicParameters = New DynamicParameters

            ' A zero or negative code means no code filter; with neither filter set, every carrier
            ' is returned. CInt throws for codes beyond Int32 range, which ends in the Catch with
            ' an empty list.
            If Codigo > 0 Then
                _sql += " AND codigo = @Codigo"
                param.Add("@Codigo", CInt(Codigo))
            End If

            If Not String.IsNullOrWhiteSpace(Cnpj) Then
                ' Strips spaces, dots, dashes and slashes, so "12.345.678/0001-90" is compared as
                ' "12345678000190". When both filters are given they combine with AND.
                Dim X As String = Cnpj.Replace(" ", "").Replace(".", "").Replace("-", "").Replace("/", "")
                _sql += " AND cnpj = @CNPJ"
                param.Add("@CNPJ", X)
            End If

            ' Rows map to Transportadora by column name, which is why the SELECT renames
            ' razaosocial to Nome, ie to InscricaoEstaduas and placa to CPF.
            _Lista = Query(Of Transportadora)(_sql, param).ToList

        Catch ex As Exception
            Dim tratamento = TratamentoErro.IniciaControleErro()
            tratamento.DescricaoErro = ex.ToString
            tratamento.Metodo = "TransportadoraDapper.Pesquisa"
            tratamento.LinhaErro = 0
            tratamento.ProcessaErro()

            _Lista = New System.Collections.Generic.List(Of Transportadora)
        End Try

        Return _Lista
    End Function


    Public Function Incluir(Lista As Transportadora) As Boolean Implements ITransportadora.Incluir
        Dim _ret As Boolean = False

        Try

            Dim _sql As String = "INSERT INTO tblTransportadora (RazaoSocial, CNPJ, IE, Endereco, Bairro, Cidade, " &
                "Estado, CEP, Numero, Placa) VALUES (@Nome, @CNPJ, @IE, @Endereco, @Bairro, @Cidade, @Estado, @CEP, " &
                "@Numero, @Placa)"

            Dim param As DynamicParameters = New DynamicParameters

            ' If(x, "") sends an empty string for any property that is Nothing, so these columns
            ' are written as empty text rather than NULL.
            param.Add("@Nome", If(Lista.Nome, ""))
            param.Add("@CNPJ", If(Lista.CNPJ, ""))
            param.Add("@IE", If(Lista.InscricaoEstaduas, ""))
            param.Add("@Endereco", If(Lista.Endereco, ""))
            param.Add("@Bairro", If(Lista.Bairro, ""))
            param.Add("@Cidade", If(Lista.Cidade, ""))
            param.Add("@Estado", If(Lista.Estado, ""))
            param.Add("@CEP", If(Lista.CEP, ""))
            param.Add("@Numero", If(Lista.Numero, ""))
            param.Add("@Placa", If(Lista.CPF, ""))

            ' True only when Execute reports at least one affected row; any exception is logged
            ' and the method returns False.
            _ret = Execute(_sql, param) > 0

        Catch ex As Exception
            _ret = False
            Dim tratamento = TratamentoErro.IniciaControleErro()
            tratamento.DescricaoErro = ex.ToString
            tratamento.Metodo = "TransportadoraDapper.Incluir"
            tratamento.LinhaErro = 0
            tratamento.ProcessaErro()
        End Try

        Return _ret
    End Function

    Public Function Alterar(Lista As Transportadora) As Boolean Implements ITransportadora.Alterar
        Dim _ret As Boolean = False

        Try

            Dim _sql As String = "UPDATE tblTransportadora SET RazaoSocial = @Nome, CNPJ = @CNPJ, IE = @IE, " &
                "Endereco = @Endereco, Bairro = @Bairro, Cidade = @Cidade, Estado = @Estado, CEP = @CEP, " &
                "Numero = @Numero, Placa = @Placa WHERE codigo = @Codigo"

            Dim param As DynamicParameters = New DynamicParameters

            ' Binds the same fields as Incluir with the same empty-string fallback, so an update
            ' never writes NULL into these columns.
            param.Add("@Nome", If(Lista.Nome, ""))
            param.Add("@CNPJ", If(Lista.CNPJ, ""))
            param.Add("@IE", If(Lista.InscricaoEstaduas, ""))
            param.Add("@Endereco", If(Lista.Endereco, ""))
            param.Add("@Bairro", If(Lista.Bairro, ""))
            param.Add("@Cidade", If(Lista.Cidade, ""))
            param.Add("@Estado", If(Lista.Estado, ""))
            param.Add("@CEP", If(Lista.CEP, ""))
            param.Add("@Numero", If(Lista.Numero, ""))
            param.Add("@Placa", If(Lista.CPF, ""))
            ' The row is chosen by Codigo; when no row has that code, Execute reports zero and the
            ' method returns False without raising. CInt throws for a Codigo beyond Int32 range,
            ' which is caught as a failure.
            param.Add("@Codigo", CInt(Lista.Codigo))

            _ret = Execute(_sql, param) > 0

        Catch ex As Exception
            _ret = False
            Dim tratamento = TratamentoErro.IniciaControleErro()
            tratamento.DescricaoErro = ex.ToString
            tratamento.Metodo = "TransportadoraDapper.Alterar"
            tratamento.LinhaErro = 0
            tratamento.ProcessaErro()
        End Try

        Return _ret
    End Function

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements ITransportadora.InciciaAcessoBase
        Try
            ' Any exception from IniciaBase is logged and swallowed, so the caller gets no sign
            ' that setup failed.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "TransportadoraDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class
