''' <summary>
''' Gathers small helpers used across the program: the application folder taken from the configured
''' database path, day counts, month numbers from Portuguese names, rounding, decimal-comma number
''' text, SQL quote escaping, the written-out amount and the company and machine names. The path
''' helper reads Geral.ClAcesso, so IniciaBase must have run first to create and configure that
''' shared access object. Most helpers catch their own errors and return 0, an empty string or
''' Nothing, so callers get no exception from them.
''' </summary>
Public Class Util
    Public Const GlNomeProjeto As String = "Nfe_Net"
    Public Function RetPathApp() As String
        Dim Tamanho As Integer, Ultimo As Integer
        Dim LcRet As String
        ' The folder is cut from the configured database path, so it is only meaningful once
        ' IniciaBase has filled Geral.ClAcesso.
        LcRet = Geral.ClAcesso.BancoDados
        ' Ultimo trails one backslash behind Tamanho; for "C:\dados\nfe.mdb" the positions go 3,
        ' 9, then none, so the result is "C:\dados\" with its backslash. A path with no backslash,
        ' or an empty one, gives "".
        While Tamanho < Len(LcRet)
            Ultimo = Tamanho
            Tamanho = InStr(Tamanho + 1, LcRet, "\")
            If Tamanho = 0 Then
                Tamanho = Len(LcRet)
            End If
        End While
        Return Microsoft.VisualBasic.Left(LcRet, Ultimo)
    End Function

    Public Sub IniciaLog()
        IniciaClasseLog()
        IniciaClasseErro()
    End Sub
    Public Function CalculaDias(ByVal DataInicial As Date, ByVal DataFinal As Date) As Integer
        ' Both ends are counted, so the same date gives 1 and the next day gives 2.
        Return DateDiff("d", DataInicial, DataFinal) + 1
    End Function

    Public Function NumeroMes(ByVal Mes As String)
        Dim LcRetorno As Integer
        ' Upper-casing makes "março" match "MARÇO"; any name not listed, English names included,
        ' yields 0.
        Mes = UCase(Mes)
        Select Case Mes
            Case "JANEIRO"
                LcRetorno = 1
            Case "FEVEREIRO"
                LcRetorno = 2
            Case "MARÇO"
                LcRetorno = 3
            Case "ABRIL"
                LcRetorno = 4
            Case "MAIO"
                LcRetorno = 5
            Case "JUNHO"
                LcRetorno = 6
            Case "JULHO"
                LcRetorno = 7
            Case "AGOSTO"
                LcRetorno = 8
            Case "SETEMBRO"
                LcRetorno = 9
            Case "OUTUBRO"
                LcRetorno = 10
            Case "NOVEMBRO"
                LcRetorno = 11
            Case "DEZEMBRO"
                LcRetorno = 12
            Case Else
                LcRetorno = 0
        End Select
        Return LcRetorno
    End Function

    Public Function Arredonda(ByVal Valor As Double, ByVal Casas As Integer) As Double
        Dim LcRet As Double = 0
        Try
            ' Adding 0.5 before Int, which floors, moves halves upward: 2.5 with 0 places gives 3,
            ' while -2.5 gives -2. Any exception yields 0.
            LcRet = (Int(Valor * (10 ^ Casas) + 0.5)) / (10 ^ Casas)
        Catch ex As Exception
            LcRet = 0
        End Try
        Return (LcRet)
    End Function


    'Ajusta o numero de decimais e separa decimais e parte inteira
    Public Function AcertaNumero(ByVal LcNumero As String, ByVal LcTamaDecimal As Long) As String
        Dim LcResul As String
        Dim LcParteInteira As String = "", LcPartSeparada As String = ""
        Dim LcParteDecimal As String = ""
        Dim LcCont As Long
        Dim LcFlag As Integer = 0
        Dim LcZeros As String = ""
        Dim LcConta As Long

        ' Empty text becomes "0", which ends as "0,00" with the default two places.
        If Len(LcNumero) = 0 Then
            LcNumero = 0
        End If
        If LcTamaDecimal = 0 Then
            LcTamaDecimal = 2
        End If
        For LcCont = 1 To Len(LcNumero)
            LcPartSeparada = Mid(LcNumero, LcCont, 1)
            ' Once the first "," or "." is seen, every later character goes to the decimal part
            ' and further separators are dropped.
            If (LcPartSeparada = ",") Or (LcPartSeparada = ".") Then
                LcFlag = -1
            End If
            If LcFlag = 0 Then
                LcParteInteira = LcParteInteira + LcPartSeparada
            Else
                If (LcPartSeparada <> ",") And (LcPartSeparada <> ".") Then
                    LcParteDecimal = LcParteDecimal + LcPartSeparada
                End If
            End If
        Next
        If Len(LcParteInteira) = 0 Then
            LcParteInteira = "0"
        End If
        For LcConta = 1 To LcTamaDecimal
            LcZeros = LcZeros + "0"
        Next
        ' The decimals are padded with zeros and then cut, not rounded: "12.345" with 2 gives
        ' "12,34", and ".5" gives "0,50".
        LcParteDecimal = (Microsoft.VisualBasic.Left(LcParteDecimal + LcZeros, LcTamaDecimal))

        LcResul = LcParteInteira + "," + LcParteDecimal
        Return (LcResul)
    End Function

    'Para configurar como sera a conexao com a base
    Public Sub IniciaBase()
        Try
            ' NomeProjeto is set before LerConfiguracao so the configuration is read for this
            ' project. A failure is only shown in a message box, which can leave Geral.ClAcesso
            ' partly set up.
            Geral.ClAcesso = AcessoDados.AcessoAdoNet.Inicia()
            Geral.ClAcesso.NomeProjeto = GlNomeProjeto
            Geral.ClAcesso.LerConfiguracao()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub
    'Function que gera extenso 
    Public Function GeraExtenso(ByVal Valor As Double) As String
        Dim LcContador As Integer
        Dim LcLetra As String
        Dim LcTamaString As Integer
        Dim LcExtenso As String
        Dim LcTextoExtenso As String
        Dim LcResultado As String = ""

        On Error GoTo LcErro
        ' Extenso writes the words into this 512-space buffer, and Trim removes the unused space.
        LcExtenso = Space(512)
        Call Extenso(Valor, LcExtenso)
        LcTextoExtenso = Trim(LcExtenso)
        LcTamaString = 1
        For LcContador = 1 To Len(LcTextoExtenso)
            LcLetra = Mid(LcTextoExtenso, LcContador, 1)
            If LcTamaString <> 0 Then
                LcTamaString = 0
            End If
            If Len(Trim(LcLetra)) = 0 Then
                LcTamaString = 1
            End If
            LcResultado = LcResultado + LcLetra
        Next
        ' Only the first letter is capitalised. Any error jumps to LcErro and returns Nothing.
        LcResultado = UCase(Mid(LcResultado, 1, 1)) + Mid(LcResultado, 2)
        Return (LcResultado)
LcErro:
        Return Nothing

    End Function
    'Acerta String para gravar no banco de dados
    'Evita que o ' quebre o insert
    Public Function AcertaString(ByVal Valor As String) As String
        Dim LcRet As String = ""
        Try
            ' Doubling each quote keeps it literal inside a SQL string; a Nothing value throws
            ' here and returns "".
            LcRet = Valor.Replace("'", "''")
        Catch ex As Exception

        End Try
        Return (LcRet)
    End Function
    Public Function NomeMaquina() As String
        Dim LcRet As String = ""
        Try
            LcRet = System.Environment.MachineName
        Catch ex As Exception

        End Try

        Return (LcRet)


    End Function

    Public Function NomeEmpresa() As String
        Dim LcRet As String = ""
        Try
            Dim LcLista As New List(Of Empresa)
            Dim LcDao As New DAOEmpresa
            ' The company name is the Razao of the first row listed, or "" when none exists or the
            ' read fails.
            LcLista = LcDao.Lista(0, "", False)
            If LcLista.Count > 0 Then
                LcRet = LcLista.Item(0).Razao
            End If
        Catch ex As Exception
            LcRet = ""
        End Try
        Return LcRet
    End Function
End Class
