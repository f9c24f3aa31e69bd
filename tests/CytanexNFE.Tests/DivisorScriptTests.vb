Imports Xunit
Imports AcessoDados
Imports Cytanex.NFE

''' <summary>
''' Splitting of a database update script into commands (DivisorScript), as ExecutorAtualizacoes
''' runs them.
''' </summary>
Public Class DivisorScriptTests

    ''' <summary>
    ''' MySQL: a backslash-escaped quote does not close the string, so the ; inside it stays in the
    ''' command and the script gives its two commands unchanged.
    ''' </summary>
    <Fact>
    Public Sub MySql_aspa_escapada_com_barra_nao_fecha_o_texto()
        Dim Script = "INSERT INTO t (a) VALUES ('D\'Avila; Ltda');" & vbLf & "UPDATE t SET b = 'x';"
        Dim Comandos = DivisorScript.Dividir(Script, AcessoDadosST.TipodoBanco.MySql)
        Assert.Equal(New List(Of String) From {"INSERT INTO t (a) VALUES ('D\'Avila; Ltda')", "UPDATE t SET b = 'x'"}, Comandos)
    End Sub

End Class
