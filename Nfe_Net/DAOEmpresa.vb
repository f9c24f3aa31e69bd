' Reads and writes rows of the EMPRESA table by building SQL text and passing it to ClAcesso, with
' ClUtil.IniciaBase called before every ClAcesso call. Lista puts together an optional code and
' name filter and fetches a DataSet. CriaLista then turns the rows of its first table into Empresa
' objects. Incluir, Alterar and Excluir place the values directly in the statement text, sending
' strings through TextoSql, and return True only when ExecutaSql returns a positive value. Lista
' and CriaLista discard their exceptions, while the other three store the message in Erro.
Imports AcessoDados
Imports System.Data.SqlClient
Imports BeltaRex

Public Class DAOEmpresa
    ''' <summary>
    ''' Keeps the DataSet from the latest Lista call. CriaLista gets it as a parameter and does not
    ''' read this field.
    ''' </summary>
    Dim Dr As DataSet
    Public Property Erro As String
    Function Lista(Optional Codigo As Long = 0, Optional Nome As String = "", Optional MostraBranco As Boolean = False) As List(Of Empresa)
        Dim LcEmpresas As New List(Of Empresa)
        Try
            ' StrWhere, StrSql and StrClassificacao are assigned here but not declared in this
            ' method. StrWhere is cleared first so that a filter from an earlier build is not
            ' carried over.
            StrWhere = ""
            StrSql = "Select * FROM EMPRESA "
            ' A Codigo of 0 or below adds no filter. With Codigo 3 and Nome "D'Or", the filter
            ' becomes " Codigo=3 And Razao like'D''Or%'": an exact number match plus a name
            ' prefix.
            If Codigo > 0 Then
                StrWhere = " Codigo=" & Codigo
            End If
            ' A Nothing Nome throws here. The empty catch below then returns an empty list and
            ' leaves Erro unset.
            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere = StrWhere & " And"
                End If
                StrWhere = StrWhere & " Razao like'" & TextoSql(Nome) & "%'"
            End If
            If StrWhere.Length > 0 Then
                StrSql = StrSql & " where " & StrWhere
            End If
            StrClassificacao = " order by Razao"
            StrSql = StrSql & StrClassificacao
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            LcEmpresas = CriaLista(Dr)
        Catch ex As Exception

        End Try
        Return LcEmpresas
    End Function


    ''' <summary>
    ''' Only the first table is read. Most properties take the column with the same name, but CNPJ
    ''' comes from CGC, Fantasia from Fantazia and ModeloNF from ModeloNota. Each value goes through
    ''' ToString, so a database null arrives as an empty string.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Empresa)
        Dim LcEmpresas As New List(Of Empresa)
        Dim LcEmpresa As Empresa
        Try
            Dim Max = Dr.Tables(0).Rows.Count - 1
            For i = 0 To Max
                LcEmpresa = New Empresa()
                ' CLng and CBool throw on an empty or unconvertible value. That exception silently
                ' ends the loop, and the companies mapped so far are returned.
                LcEmpresa.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo").ToString())
                LcEmpresa.Razao = Dr.Tables(0).Rows(i)("Razao").ToString()
                LcEmpresa.Endereco = Dr.Tables(0).Rows(i)("Endereco").ToString()
                LcEmpresa.Bairro = Dr.Tables(0).Rows(i)("Bairro").ToString()
                LcEmpresa.Cidade = Dr.Tables(0).Rows(i)("Cidade").ToString()
                LcEmpresa.Numero = Dr.Tables(0).Rows(i)("Numero").ToString()
                LcEmpresa.Estado = Dr.Tables(0).Rows(i)("Estado").ToString()
                LcEmpresa.CEP = Dr.Tables(0).Rows(i)("CEP").ToString()
                LcEmpresa.Fone = Dr.Tables(0).Rows(i)("Fone").ToString()
                LcEmpresa.Fax = Dr.Tables(0).Rows(i)("Fax").ToString()
                LcEmpresa.CNPJ = Dr.Tables(0).Rows(i)("CGC").ToString()
                LcEmpresa.Email = Dr.Tables(0).Rows(i)("Email").ToString()
                LcEmpresa.Matriz = CBool(Dr.Tables(0).Rows(i)("Matriz").ToString())
                LcEmpresa.Complemento = Dr.Tables(0).Rows(i)("Complemento").ToString()
                LcEmpresa.Responsavel = Dr.Tables(0).Rows(i)("Responsavel").ToString()
                LcEmpresa.InscricaoMunicipal = Dr.Tables(0).Rows(i)("InscricaoMunicipal").ToString
                LcEmpresa.cnac = Dr.Tables(0).Rows(i)("cnac").ToString()
                LcEmpresa.Fantasia = Dr.Tables(0).Rows(i)("Fantazia").ToString()
                LcEmpresa.ModeloNF = Dr.Tables(0).Rows(i)("ModeloNota").ToString()
                LcEmpresa.SerieImpressora = Dr.Tables(0).Rows(i)("SerieImpressora").ToString()
                LcEmpresa.Modelo_Equipamento = Dr.Tables(0).Rows(i)("Modelo_Equipamento").ToString()
                LcEmpresa.CodigofianlidadeArquivo = Dr.Tables(0).Rows(i)("CodigofianlidadeArquivo").ToString()
                LcEmpresa.CodigoNaturezaInformacao = Dr.Tables(0).Rows(i)("CodigoNaturezaInformacao").ToString()
                LcEmpresa.CodigoConvenio = Dr.Tables(0).Rows(i)("CodigoConvenio").ToString()
                LcEmpresa.InscricaoEstadual = Dr.Tables(0).Rows(i)("InscricaoEstadual").ToString()
                LcEmpresa.opcao = Dr.Tables(0).Rows(i)("opcao").ToString()
                LcEmpresa.celular = Dr.Tables(0).Rows(i)("celular").ToString()
                LcEmpresa.celular1 = Dr.Tables(0).Rows(i)("celular1").ToString()
                LcEmpresa.Fabricante = Dr.Tables(0).Rows(i)("Fabricante").ToString()
                LcEmpresa.Modelo = Dr.Tables(0).Rows(i)("Modelo").ToString()
                LcEmpresa.NumeroTroncos = Dr.Tables(0).Rows(i)("NumeroTroncos").ToString()
                LcEmpresa.NumeroRamais = Dr.Tables(0).Rows(i)("NumeroRamais").ToString()
                LcEmpresa.NumeroDeSerie = Dr.Tables(0).Rows(i)("NumeroDeSerie").ToString()
                LcEmpresa.DDD = Dr.Tables(0).Rows(i)("DDD").ToString()
                LcEmpresas.Add(LcEmpresa)
            Next
        Catch ex As Exception

        End Try
        Return LcEmpresas
    End Function
    ''' <summary>
    ''' Turns Nothing into an empty string and doubles each single quote. For example, "D'Or"
    ''' becomes "D''Or", which keeps the value inside its surrounding quoted literal.
    ''' </summary>
    Private Function TextoSql(ByVal Valor As String) As String
        Return If(Valor, "").Replace("'", "''")
    End Function
    Function Incluir(ByVal Empresa As Empresa) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim StrSql As String = ""
            ' Codigo is not written, and neither are InscricaoMunicipal, Fantasia or most of the
            ' other fields that CriaLista reads. Matriz is the only value placed without quotes,
            ' as the text of its Boolean.
            StrSql = "Insert into Empresa (Razao, Endereco, Bairro, Cidade, Numero, Estado, CEP, Fone, Fax, CGC,"
            StrSql = StrSql & "Email, Matriz, complemento, Responsavel, InscricaoEstadual"
            StrSql = StrSql & " )" &
            "values(" &
            "'" & TextoSql(Empresa.Razao) & "'," &
            "'" & TextoSql(Empresa.Endereco) & "'," &
            "'" & TextoSql(Empresa.Bairro) & "'," &
            "'" & TextoSql(Empresa.Cidade) & "'," &
            "'" & TextoSql(Empresa.Numero) & "'," &
            "'" & TextoSql(Empresa.Estado) & "'," &
            "'" & TextoSql(Empresa.CEP) & "'," &
            "'" & TextoSql(Empresa.Fone) & "'," &
            "'" & TextoSql(Empresa.Fax) & "'," &
            "'" & TextoSql(Empresa.CNPJ) & "'," &
            "'" & TextoSql(Empresa.Email) & "'," &
            "" & Empresa.Matriz & "," &
            "'" & TextoSql(Empresa.Complemento) & "'," &
            "'" & TextoSql(Empresa.Responsavel) & "'," &
            "'" & TextoSql(Empresa.InscricaoEstadual) & "')"
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Retorno
    End Function
    Function Alterar(ByVal Empresa As Empresa) As Boolean
        Dim Retorno As Boolean = False
        ' A Codigo of 0 skips the update and returns False. Unlike Incluir, this method also
        ' writes InscricaoMunicipal, and it finds the row by the numeric codigo.
        If Empresa.Codigo <> 0 Then
            Try
                Dim StrSql As String = ""
                StrSql = "Update Empresa set "
                StrSql = StrSql &
                "Razao='" & TextoSql(Empresa.Razao) & "'," &
                "Endereco='" & TextoSql(Empresa.Endereco) & "'," &
                "Bairro='" & TextoSql(Empresa.Bairro) & "'," &
                "Cidade='" & TextoSql(Empresa.Cidade) & "'," &
                "Numero='" & TextoSql(Empresa.Numero) & "'," &
                "Estado='" & TextoSql(Empresa.Estado) & "'," &
                "CEP='" & TextoSql(Empresa.CEP) & "'," &
                "Fone='" & TextoSql(Empresa.Fone) & "'," &
                "Fax='" & TextoSql(Empresa.Fax) & "'," &
                "CGC='" & TextoSql(Empresa.CNPJ) & "'," &
                "Email='" & TextoSql(Empresa.Email) & "'," &
                "Matriz=" & Empresa.Matriz & "," &
                "Complemento='" & TextoSql(Empresa.Complemento) & "'," &
                "Responsavel='" & TextoSql(Empresa.Responsavel) & "'," &
                "InscricaoMunicipal='" & TextoSql(Empresa.InscricaoMunicipal) & "'," &
                "InscricaoEstadual='" & TextoSql(Empresa.InscricaoEstadual) & "'" &
                " Where codigo=" & Empresa.Codigo
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Retorno = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Retorno
    End Function
    Function Excluir(ByVal Codigo As Long) As Boolean
        Dim Retorno As Boolean = False
        ' A Codigo of 0 returns False without calling the database. Otherwise, the row with that
        ' codigo is deleted.
        If Codigo <> 0 Then
            Try
                Dim StrSql As String = ""
                StrSql = "Delete from empresa"
                StrSql = StrSql &
                " Where codigo=" & Codigo
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Retorno = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Retorno
    End Function
End Class
