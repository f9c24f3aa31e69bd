' Builds the list of Emitente records for this variant from one database table, read through the
' shared AcessoDadosST connection class. RecuperaDadosEmitente opens the connection, checks the
' optional table suffix, loads the whole table into a DataSet and passes it to CriaLista.
' CriaLista maps each row to one Emitente and fills fixed defaults for blank codes and a
' non-numeric CRT. Both methods catch every exception, log it through ControleErro and return
' Nothing instead of a list, so callers must test for Nothing as well as for an empty list.
Imports LordeRio
Imports AcessoDados
Imports BeltaRex.Percistencia
Imports Dapper

Public Class EmitenteAutoPecas
    Implements IEmitente

    ''' <summary>
    ''' Assigned on each RecuperaDadosEmitente call and kept in the field afterwards; no other
    ''' method here sets it.
    ''' </summary>
    Private ClAcesso As AcessoDadosST


    Private Structure DadosCidade
        Dim Nome As String
        Dim Estado As String
        Dim Cod As String
    End Structure

    Public Function Salva_Municipio_Conveniado() As Boolean Implements IEmitente.Salva_Municipio_Conveniado
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Reads only the first table of the DataSet and adds one Emitente per row, in row order; zero
    ''' rows give an empty list, not Nothing. Text columns go through ToString, so a DBNull becomes
    ''' an empty string, but a null or non-integer Codigo makes CLng throw, and then every row
    ''' already added is discarded and Nothing is returned.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Emitente)

        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente

        Try
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                ClEmitente = New Emitente
                ClEmitente.Codigo = CLng(Dr.Tables(0).Rows(i).Item("Codigo").ToString)
                ClEmitente.Nome = Dr.Tables(0).Rows(i).Item("RAZAO").ToString
                ClEmitente.CNPJ = Dr.Tables(0).Rows(i).Item("CGC").ToString
                ' CPF is the same constant for every row rather than a table value, and CNAC below
                ' is likewise always empty.
                ClEmitente.CPF = "00000000000"
                ClEmitente.Bairro = Dr.Tables(0).Rows(i).Item("BAIRRO").ToString
                ClEmitente.CEP = Dr.Tables(0).Rows(i).Item("CEP").ToString
                ClEmitente.Complemento = Dr.Tables(0).Rows(i).Item("Complemento").ToString
                ClEmitente.Estado = Dr.Tables(0).Rows(i).Item("ESTADO").ToString
                ClEmitente.Numero = Dr.Tables(0).Rows(i).Item("numero").ToString
                ClEmitente.Endereco = Dr.Tables(0).Rows(i).Item("ENDERECO").ToString
                ClEmitente.InscricaoEstaduas = Dr.Tables(0).Rows(i).Item("InscricaoEstadual").ToString
                ClEmitente.Fax = Dr.Tables(0).Rows(i).Item("Fax").ToString
                ClEmitente.Telefone = Dr.Tables(0).Rows(i).Item("FONE").ToString
                ClEmitente.Cidade = Dr.Tables(0).Rows(i).Item("cidade").ToString
                ClEmitente.InscricaoMunicipal = Dr.Tables(0).Rows(i).Item("InscricaoMunicipal").ToString
                ClEmitente.CNAC = ""
                ClEmitente.Responsavel = Dr.Tables(0).Rows(i).Item("Responsavel").ToString
                ClEmitente.CodigoIndentificacaoConvenio = Dr.Tables(0).Rows(i).Item("CodigoConvenio").ToString
                ClEmitente.CodigoIdentificacaoNaturezaOpercao = Dr.Tables(0).Rows(i).Item("CodigoNaturezaInformacao").ToString

                ' Blank or whitespace-only codes become the string "3": " " trims to length 0 and
                ' is replaced, while "5" is kept as read.
                If ClEmitente.CodigoIndentificacaoConvenio.Trim.Length = 0 Then
                    ClEmitente.CodigoIndentificacaoConvenio = CStr(3)
                End If

                If ClEmitente.CodigoIdentificacaoNaturezaOpercao.Trim.Length = 0 Then
                    ClEmitente.CodigoIdentificacaoNaturezaOpercao = CStr(3)
                End If

                ' IsNumeric also accepts decimals, which CInt rounds to even, so "2.5" gives 2 and
                ' "2.6" gives 3; "", "abc" or a DBNull give 0.
                If IsNumeric(Dr.Tables(0).Rows(i).Item("CRT").ToString) = True Then
                    ClEmitente.CRT = CInt(Dr.Tables(0).Rows(i).Item("CRT").ToString)
                Else
                    ClEmitente.CRT = 0
                End If


                ListaEmitente.Add(ClEmitente)
            Next

        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteAutoPecas", EX.Message, "", "CriaLista")

        End Try

        Return ListaEmitente

    End Function

    Public Function RecuperaDadosEmitente(Optional ByVal CaminhoAplicacao As String = "", Optional _Sigla As String = "") As List(Of Emitente) Implements IEmitente.RecuperaDadosEmitente
        Dim ListaEmitente As New List(Of Emitente)
        Dim ClEmitente As Emitente = New Emitente

        Try


            ' Fetches the connection class, loads the ConfigBanco settings into it and then opens
            ' it, all before the suffix is checked, so a rejected suffix still leaves an open
            ' connection in ClAcesso.
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.LerConfiguracao("ConfigBanco")
            ClAcesso.AbreConexao(False, True)

            ' Uses UtilNFe.Gl_NomeProjeto when it is set and otherwise Utilitarios.NomeProjeto;
            ' IIf reads both values in either case.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)

            ' The suffix may hold only word characters: "" or "SP" pass and query "empresa" or
            ' "empresaSP", while "x;y" throws, is logged and yields Nothing. A Nothing suffix
            ' skips the test and concatenates as empty, so it also queries "empresa".
            If _Sigla IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(_Sigla, "^\w*$") Then
                Throw New ArgumentException("Sigla inválida")
            End If

            Dim strSQL As String = "Select * from empresa" & _Sigla
            Dim Dr As DataSet
            Dr = ClAcesso.ObtemDataset(strSQL, "")
            ListaEmitente = CriaLista(Dr)
        Catch EX As Exception
            ListaEmitente = Nothing
            Dim [ME] As New ControleErro

            [ME].ErroOcorrido("BeltaRex", "EmitenteAutoPecas", EX.Message, "", "RecuperaDadosEmitente")

        End Try
        Return ListaEmitente

    End Function


End Class
