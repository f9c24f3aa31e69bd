' Binds a Windows Forms data-entry form to one database table by naming convention: the form's
' Name is the table, each top-level control's Name is a column, and a label named "lb" plus the
' column gives its display name. Inicializa loads every row, ordered by Indice, into a DataSet and
' records each column's type in EstruturaTb. ExibeDados then copies the row at Ponteiro into the
' controls, choosing the conversion from the control type and column type. Salvar validates, then
' builds an INSERT when Codigo is empty or zero and an UPDATE keyed on Codigo otherwise, and
' reloads; ExcluiDados deletes by Codigo and reloads. FormAtual must be set before any other
' member is used.
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

''' <summary>
''' Navigation, display, save and delete all work on shared state: Formulario, DataSet, Ponteiro and
''' IndiceUltimo, StrSql and EstruturaTb. Every loop walks only Formulario.Controls, so controls
''' nested inside panels or group boxes are not read, filled, validated or locked.
''' </summary>
Public Class ControleFormulario
    Inherits AcessoAdoNet

    ''' <summary>
    ''' Zero-based index of the displayed row in DataSet.Tables(0); ExibeDados clamps it to the
    ''' range 0..IndiceUltimo.
    ''' </summary>
    Private Ponteiro As Int32 = 0
    ''' <summary>
    ''' Replaced on every PreencheDataSet call; the previous instance is cleared first.
    ''' </summary>
    Private DataSet As DataSet
    ''' <summary>
    ''' Its Name becomes the table name in every SQL statement, and its control names become column
    ''' names.
    ''' </summary>
    Private Formulario As Form
    ''' <summary>
    ''' Column used in "Order by" when rows are loaded; NomeIndice and CampoOrdem both read and
    ''' write it.
    ''' </summary>
    Private Indice As String = "Codigo"
    ''' <summary>
    ''' Last SQL text built here; GeraEstrutura reruns whatever SELECT PreencheDataSet left in it.
    ''' </summary>
    Private StrSql As String = ""
    Private ClUtil As New AcessoDados.Utilitarios
    ''' <summary>
    ''' Index of the last loaded row, Rows.Count - 1, so -1 when the table returned no rows.
    ''' </summary>
    Private IndiceUltimo As Int32
    ''' <summary>
    ''' One entry per column of the last loaded SELECT, in column order; stays Nothing until
    ''' GeraEstrutura first runs.
    ''' </summary>
    Public EstruturaTb() As DadosCampos
    Private LcComentario As String = ""
    ''' <summary>
    ''' Column names whose controls must not be left blank; CampoRequerido compares them without
    ''' regard to case.
    ''' </summary>
    Private ArrayCampoRequerido As New ArrayList
    ''' <summary>
    ''' Nome is the upper-cased column name, Tipo the upper-cased short .NET type name (for example
    ''' "INT32", "STRING", "DATETIME") and NomeExibir the text of the matching "lb" label, or "" if
    ''' there is none.
    ''' </summary>
    Public Structure DadosCampos
        Public Nome As String
        Public Tipo As String
        Public NomeExibir As String
    End Structure
    ''' <summary>
    ''' Upper-cased column names appended by GeraEstrutura on each run.
    ''' </summary>
    Private ArrayCampoformulario As New ArrayList

    ''' <summary>
    ''' Column offered as the default search field; starts as "Codigo".
    ''' </summary>
    Private CampoPadrao_Pesquisa As String = "Codigo"

    ''' <summary>
    ''' Setting it does not refresh the form; the new position takes effect on the next ExibeDados
    ''' call, which checks bounds.
    ''' </summary>
    Public Property PosicaoRegistro() As Int32
        Get
            Return Ponteiro
        End Get
        Set(ByVal value As Int32)
            Ponteiro = value
        End Set
    End Property

    Public ReadOnly Property PosicaoUltimoRegistro() As Int32
        Get
            Return IndiceUltimo
        End Get
    End Property

    ''' <summary>
    ''' Returns the instance loaded last; a reference taken before a reload sees an emptied DataSet,
    ''' because PreencheDataSet clears the old one before replacing it.
    ''' </summary>
    Public ReadOnly Property DataSete() As DataSet
        Get
            Return DataSet
        End Get
    End Property

    Public Property NomeIndice() As String
        Get
            Return Indice
        End Get
        Set(ByVal Pindice As String)
            Indice = Pindice
        End Set
    End Property

    ''' <summary>
    ''' Setting a new list empties the previous list object before it is swapped out, so any other
    ''' reference to the old list sees it empty.
    ''' </summary>
    Public Property ListaCamposRequeridos() As ArrayList
        Get
            Return ArrayCampoRequerido
        End Get
        Set(ByVal value As ArrayList)
            ArrayCampoRequerido.Clear()
            ArrayCampoRequerido = value
        End Set
    End Property

    Public Property FormAtual() As Form
        Get
            Return Formulario
        End Get
        Set(ByVal value As Form)
            Formulario = value
        End Set
    End Property

    Public Property CampoPadraoPesquisa() As String
        Get
            Return CampoPadrao_Pesquisa
        End Get
        Set(ByVal value As String)
            CampoPadrao_Pesquisa = value
        End Set
    End Property

    ''' <summary>
    ''' Shares the Indice field with NomeIndice; a change applies only at the next PreencheDataSet.
    ''' </summary>
    Public Property CampoOrdem() As String
        Get
            Return Indice
        End Get
        Set(ByVal value As String)
            Indice = value
        End Set
    End Property

    ''' <summary>
    ''' Turns a user-typed number into invariant-culture SQL text, trying Decimal, then Double, then
    ''' Boolean. Callers first replace "," with ".", so "1,5" arrives as "1.5" and returns "1.5",
    ''' and "1e3" parses as Decimal and returns "1000". "1e30" exceeds Decimal's range, so it falls
    ''' through to Double and returns "1E+30". Text such as "1.234,5" becomes "1.234.5", fails every
    ''' parse and throws FormatException, which the INSERT/UPDATE builders catch and report.
    ''' </summary>
    Private Function ValorNumericoSql(ByVal Texto As String) As String
        ' Blank or whitespace-only text is returned unchanged without any parsing.
        If Texto.Trim.Length = 0 Then Return Texto
        Dim LcDecimal As Decimal
        If Decimal.TryParse(Texto, NumberStyles.Float, CultureInfo.InvariantCulture, LcDecimal) Then
            Return LcDecimal.ToString(CultureInfo.InvariantCulture)
        End If
        Dim LcDouble As Double
        ' NaN and infinity are rejected here because they have no numeric SQL literal.
        If Double.TryParse(Texto, NumberStyles.Float, CultureInfo.InvariantCulture, LcDouble) AndAlso Not Double.IsNaN(LcDouble) AndAlso Not Double.IsInfinity(LcDouble) Then
            Return LcDouble.ToString("R", CultureInfo.InvariantCulture)
        End If
        Dim LcBooleano As Boolean
        ' "true"/"false" in any case become "True"/"False".
        If Boolean.TryParse(Texto, LcBooleano) Then
            Return If(LcBooleano, "True", "False")
        End If
        Throw New FormatException("Valor numérico inválido: " & Texto)
    End Function

    ''' <summary>
    ''' Maps a display name (label text) back to its column name, ignoring case; returns "" when no
    ''' entry matches. The Catch covers EstruturaTb still being Nothing, in which case UBound
    ''' throws.
    ''' </summary>
    Friend Function RetornaCampoPesquisa(ByVal NomeExibir As String) As String
        Dim LcRet As Int16 = 0
        Dim LcCampo As String = ""
        Try
            For LcRet = 0 To UBound(EstruturaTb)
                If EstruturaTb(LcRet).NomeExibir.ToUpper = NomeExibir.ToUpper Then
                    LcCampo = EstruturaTb(LcRet).Nome
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return LcCampo
    End Function

    ''' <summary>
    ''' Builds and runs an INSERT from the current control values, returning False after showing the
    ''' exception text if anything throws. It also returns True when no control produced a column
    ''' and nothing was executed.
    ''' </summary>
    Private Function IncluirRegistro() As Boolean
        Dim LcResultado As Boolean = False


        Dim LcCampo As String = ""
        Dim LcTipo As String = ""
        Dim LcCamposInc As String = ""
        Dim LcValoresInc As String = ""
        Try
            Dim LcInd As Int16 = 0
            ' Each top-level control is taken as one column; controls of unhandled types (labels,
            ' buttons) add nothing.
            For LcInd = 0 To Formulario.Controls.Count - 1
                LcCampo = Formulario.Controls(LcInd).Name
                LcTipo = ObtemTipoCampo(LcCampo)
                ' The key column is never written by INSERT.
                If LcCampo.ToUpper = "CODIGO" Then Continue For
                ' A separator is added before every control, even ones that add no column, but
                ' never twice in a row. For TextBox Nome, Label lbNome, CheckBox Ativo the list
                ' grows "Nome", then "Nome," at the label, then "Nome,Ativo". A trailing comma is
                ' removed after the loop.
                If LcCamposInc.Length > 0 Then
                    If Not Right(LcCamposInc, 1) = "," Then
                        LcCamposInc = LcCamposInc & ","
                    End If
                End If

                If LcValoresInc.Length > 0 Then
                    If Not Right(LcValoresInc, 1) = "," Then
                        LcValoresInc = LcValoresInc & ","
                    End If

                End If
                Select Case Formulario.Controls(LcInd).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        LcCamposInc = LcCamposInc & LcCampo
                        ' ObtemTipoCampo returns upper-cased type names, so this compares against
                        ' "STRING" and quotes the text with single quotes doubled.
                        If LcTipo = "String".ToUpper Then
                            LcValoresInc = LcValoresInc & "'" & Formulario.Controls(LcInd).Text.Replace("'", "''") & "'"
                            Continue For
                        End If
                        ' Non-string columns get the normalised number; an empty box stores 0.
                        If Formulario.Controls(LcInd).Text.Length > 0 Then
                            LcValoresInc = LcValoresInc & ValorNumericoSql(Formulario.Controls(LcInd).Text.Replace(",", "."))
                        Else
                            LcValoresInc = LcValoresInc & "0"
                        End If

                    Case "System.Windows.Forms.CheckBox"
                        Dim Check1 As CheckBox : Check1 = Formulario.Controls(LcInd)
                        LcCamposInc = LcCamposInc & LcCampo
                        ' Checked is stored as -1 and unchecked as 0, the numeric form of VB's
                        ' True and False.
                        LcValoresInc += IIf(Check1.Checked = True, "-1", "0")
                        Continue For
                    Case "System.Windows.Forms.RadioButton"
                        Dim Radio1 As RadioButton : Radio1 = Formulario.Controls(LcInd)
                        LcCamposInc = LcCamposInc & LcCampo
                        If Radio1.Checked Then
                            LcValoresInc = LcValoresInc & "-1"
                        Else
                            LcValoresInc = LcValoresInc & "0"
                        End If
                    Case "System.Windows.Forms.MaskedTextBox"
                        ' DATETIME columns are written according to the separator present in the
                        ' text: a "/" gives a month-first #MM/dd/yy# literal, and a ":" gives
                        ' today's date plus the typed time as a quoted string. Text that IsDate
                        ' rejects stores Null.
                        If LcTipo = "DATETIME" Then
                            LcCamposInc = LcCamposInc & LcCampo
                            If IsDate(Formulario.Controls(LcInd).Text) Then
                                If Formulario.Controls(LcInd).Text.LastIndexOf("/") > 0 Then
                                    LcValoresInc = LcValoresInc & "#" & Format(CDate(Formulario.Controls(LcInd).Text), "MM\/dd\/yy") & "#"
                                End If
                                If Formulario.Controls(LcInd).Text.LastIndexOf(":") > 0 Then
                                    LcValoresInc = LcValoresInc & "'" & Format(Date.Today, "yyyy-MM-dd") & " " & Formulario.Controls(LcInd).Text & "'"
                                End If
                            Else
                                LcValoresInc = LcValoresInc & "Null"
                            End If
                        Else
                            ' Masked boxes on other column types are stored as quoted text,
                            ' exactly as the control's Text returns it.
                            LcCamposInc = LcCamposInc & LcCampo
                            LcValoresInc = LcValoresInc & "'" & Formulario.Controls(LcInd).Text.Replace("'", "''") & "'"
                        End If
                    Case "System.Windows.Forms.ComboBox"
                        LcCamposInc = LcCamposInc & LcCampo
                        Dim combo1 As ComboBox
                        combo1 = Formulario.Controls(LcInd)
                        ' Integer columns take the first element of the selected item, reached
                        ' through the late-bound default index (for a bound row, its first
                        ' column); with no selection 0 is stored. Other column types store the
                        ' quoted display text.
                        If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                            If Not combo1.SelectedItem Is Nothing Then
                                LcValoresInc = LcValoresInc & combo1.SelectedItem(0).ToString()
                            Else
                                LcValoresInc = LcValoresInc & "0"
                            End If
                        Else
                            LcValoresInc = LcValoresInc & "'" & combo1.Text.Replace("'", "''") & "'"
                        End If
                    ' Same rule as the ComboBox branch, but without the check for a missing
                    ' selection.
                    Case "System.Windows.Forms.ListBox"
                        LcCamposInc = LcCamposInc & LcCampo
                        Dim lsBox As ListBox
                        lsBox = Formulario.Controls(LcInd)
                        If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                            LcValoresInc = LcValoresInc & lsBox.SelectedItem(0).ToString()
                        Else
                            LcValoresInc = LcValoresInc & "'" & lsBox.Text.Replace("'", "''") & "'"

                        End If

                End Select

            Next
            ' The statement is issued only when at least one column and one value were collected.
            If LcCamposInc.Length > 0 And LcValoresInc.Length > 0 Then
                If Right(LcCamposInc, 1) = "," Then
                    LcCamposInc = Mid(LcCamposInc, 1, LcCamposInc.Length - 1)
                End If
                If Right(LcValoresInc, 1) = "," Then
                    LcValoresInc = Mid(LcValoresInc, 1, LcValoresInc.Length - 1)
                End If

                StrSql = "Insert into " & Formulario.Name & " (" & LcCamposInc & ") values (" & LcValoresInc & ")"
                ExecutaSql(StrSql, False, 0)
            End If
            LcResultado = True

        Catch ex As Exception
            MsgBox(ex.ToString())
            LcResultado = False
        End Try
        Return LcResultado
    End Function

    ''' <summary>
    ''' Builds and runs an UPDATE of the record whose key is in the Codigo control; reports
    ''' exceptions and returns False on failure. Here a comma is added only just before an
    ''' assignment, so no trimming is needed, and a result could read "Nome='Ana',Ativo=-1 Where
    ''' Codigo=7".
    ''' </summary>
    Private Function AlteraRegistro() As Boolean
        Dim LcResultado As Boolean = False
        Dim LcCamposAlt As String = ""
        Dim LcCampo As String = ""
        Dim LcTipo As String = ""
        Dim LcValoresAlt As String = ""

        Try
            Dim LcInd As Int16 = 0
            For LcInd = 0 To Formulario.Controls.Count - 1
                LcCampo = Formulario.Controls(LcInd).Name
                LcTipo = ObtemTipoCampo(LcCampo)
                ' The key control contributes nothing to SET; its raw text becomes the WHERE
                ' value.
                If LcCampo.ToUpper = "CODIGO" Then
                    LcValoresAlt = Formulario.Controls(LcInd).Text
                    Continue For
                End If
                Select Case Formulario.Controls(LcInd).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                        If LcTipo = "String".ToUpper Then
                            LcCamposAlt = LcCamposAlt & LcCampo & "='" & Formulario.Controls(LcInd).Text.Replace("'", "''") & "'"
                        Else
                            ' A blank box on a non-string column writes 0; otherwise the text is
                            ' normalised by ValorNumericoSql.
                            LcCamposAlt = LcCamposAlt & LcCampo & "=" & If(Formulario.Controls(LcInd).Text.Trim.Length > 0, ValorNumericoSql(Formulario.Controls(LcInd).Text.Replace(",", ".")), "0")
                        End If
                    Case "System.Windows.Forms.CheckBox"
                        Dim Check1 As CheckBox : Check1 = Formulario.Controls(LcInd)
                        If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                        ' IIf returns an Object, so the concatenation yields "-1" or "0".
                        LcCamposAlt += LcCampo & "=" & IIf(Check1.Checked = True, -1, 0)
                    Case "System.Windows.Forms.RadioButton"
                        Dim Radio1 As RadioButton : Radio1 = Formulario.Controls(LcInd)
                        If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                        LcCamposAlt += LcCampo & "=" & IIf(Radio1.Checked = True, -1, 0)
                    Case "System.Windows.Forms.MaskedTextBox"
                        ' A date that IsDate rejects sets the column to Null rather than leaving
                        ' it unchanged.
                        If LcTipo = "DATETIME" Then
                            If IsDate(Formulario.Controls(LcInd).Text) Then
                                If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                                If Formulario.Controls(LcInd).Text.LastIndexOf("/") > 0 Then
                                    LcCamposAlt = LcCamposAlt & LcCampo & "=#" & Format(CDate(Formulario.Controls(LcInd).Text), "MM\/dd\/yy") & "#"
                                End If
                                If Formulario.Controls(LcInd).Text.LastIndexOf(":") > 0 Then
                                    LcCamposAlt = LcCamposAlt & LcCampo & "=" & "'" & Format(Date.Today, "yyyy-MM-dd") & " " & Formulario.Controls(LcInd).Text & "'"
                                End If
                            Else
                                If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                                LcCamposAlt = LcCamposAlt & LcCampo & "=Null"
                            End If
                        Else
                            If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                            LcCamposAlt = LcCamposAlt & LcCampo & "='" & Formulario.Controls(LcInd).Text.Replace("'", "''") & "'"
                        End If
                    ' Unlike IncluirRegistro, a combo with nothing selected is left out of SET
                    ' entirely, so that column keeps its stored value.
                    Case "System.Windows.Forms.ComboBox"
                        Dim combo1 As ComboBox
                        combo1 = Formulario.Controls(LcInd)

                        If Not combo1.SelectedItem Is Nothing Then
                            If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                                If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                                LcCamposAlt = LcCamposAlt & LcCampo & "=" & combo1.SelectedItem(0).ToString()
                            Else
                                If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                                LcCamposAlt = LcCamposAlt & LcCampo & "='" & combo1.Text.Replace("'", "''") & "'"
                            End If
                        End If
                    Case "System.Windows.Forms.ListBox"
                        Dim lsBox As ListBox
                        lsBox = Formulario.Controls(LcInd)

                        If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                            If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                            LcCamposAlt = LcCamposAlt & LcCampo & "=" & lsBox.SelectedItem(0).ToString()
                        Else
                            If LcCamposAlt.Length > 0 Then LcCamposAlt = LcCamposAlt & ","
                            LcCamposAlt = LcCamposAlt & LcCampo & "='" & lsBox.Text.Replace("'", "''") & "'"
                        End If
                End Select

            Next
            ' No statement is sent when no control produced an assignment, yet the method still
            ' reports success.
            If LcCamposAlt.Length > 0 Then
                StrSql = "Update " & Formulario.Name & " Set " & LcCamposAlt & " Where Codigo=" & LcValoresAlt
                ExecutaSql(StrSql, False, 0)
            End If

            LcResultado = True

        Catch ex As Exception
            MsgBox(ex.ToString())
            LcResultado = False
        End Try
        Return LcResultado
    End Function

    ''' <summary>
    ''' Entry point for saving: runs ValidaCampos, chooses insert or update by the Codigo control,
    ''' then reloads. Returns True only when the write path completes; validation failures and
    ''' exceptions return False after a message box.
    ''' </summary>
    Public Function Salvar(Optional MGG As Boolean = False) As Boolean
        Dim functionReturnValue As Boolean = False
        Try

            Dim LcMsg As String = ValidaCampos()
            If LcMsg.Length > 0 Then
                MsgBox("Ocorreu o seguinte erro validando os dados:" & vbCr & vbCr & LcMsg & vbCr & vbCr & "Corriga os lançamentos e salve novamente.", MsgBoxStyle.Critical, "Erro de validação")
                Return False
            End If

            Dim LcCodigo As String
            ' The ControlCollection key lookup ignores case, so this finds a control named
            ' "Codigo". A form without it yields Nothing and a NullReferenceException that the
            ' Catch reports; non-numeric text makes CInt throw the same way.
            LcCodigo = Formulario.Controls("codigo").Text
            Dim LcCod As Int32 = 0
            If LcCodigo.Length > 0 Then
                LcCod = CInt(LcCodigo)
            End If
            ' An empty or zero key means a new record.
            If LcCod = 0 Then
                If IncluirRegistro() = False Then
                    Throw New Exception("Erro Incluindo Registro.")
                Else
                    ' PreencheDataSet already shows the old position; the position is then moved
                    ' to the last row of the new ordering and shown again. The new record lands
                    ' there only when it sorts last by Indice.
                    PreencheDataSet()
                    PosicaoRegistro = PosicaoUltimoRegistro
                    ExibeDados()
                    functionReturnValue = True
                    MsgBox("Registro Incluido com sucesso !", MsgBoxStyle.Information, "Aviso")
                End If

            Else
                If AlteraRegistro() = False Then
                    Throw New Exception("Erro Alterando Registro.")
                Else
                    functionReturnValue = True
                    MsgBox("Registro Alterado com sucesso !", MsgBoxStyle.Information, "Aviso")
                    ' After an update the data is reloaded and the row at the unchanged Ponteiro
                    ' is shown again; with a different sort order that index can hold another
                    ' record.
                    PreencheDataSet()
                End If
            End If

        Catch ex As Exception
            functionReturnValue = False
            MsgBox(ex.ToString())
        End Try
        Return functionReturnValue

    End Function

    ''' <summary>
    ''' Opens the ordering dialog modally with this controller, then redisplays the row at Ponteiro
    ''' from whatever DataSet is loaded once the dialog closes. Any exception is swallowed.
    ''' </summary>
    Public Sub Ordena()
        Try
            Dim DlgOrd As AcessoDados.FrmOrdenar = New AcessoDados.FrmOrdenar
            DlgOrd.ClasseControle = Me
            DlgOrd.ShowDialog(Formulario)
            ExibeDados()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the column list of the SELECT left in StrSql, so it must run after PreencheDataSet, as
    ''' Inicializa does. It rebuilds EstruturaTb from scratch and issues a second query for the same
    ''' table.
    ''' </summary>
    Private Sub GeraEstrutura()
        Dim LcTipo() As String

        Dim LcDataRead As IDataReader = ObtemDataRead(StrSql)

        Dim LcInd As Int16 = 0
        ' A query with no columns would make this ReDim(-1), giving an empty array.
        ReDim EstruturaTb(LcDataRead.FieldCount - 1)
        For LcInd = 0 To LcDataRead.FieldCount - 1
            ' GetFieldType names such as "System.Int32" split on "." give "Int32", stored as
            ' "INT32"; "System.DateTime" gives "DATETIME".
            LcTipo = LcDataRead.GetFieldType(LcInd).ToString.Split(".")
            EstruturaTb(LcInd).Nome = LcDataRead.GetName(LcInd).ToUpper
            EstruturaTb(LcInd).Tipo = LcTipo(1).ToUpper
            ' The display name comes from a label on the form named "lb" plus the column, matched
            ' without regard to case.
            EstruturaTb(LcInd).NomeExibir = ObtemNomeExibir(EstruturaTb(LcInd).Nome)
            ArrayCampoformulario.Add(LcDataRead.GetName(LcInd).ToUpper)

        Next
        LcDataRead.Close()
    End Sub

    ''' <summary>
    ''' Returns the text of the top-level Label named "lb" plus the given field name, ignoring case,
    ''' or "" when none exists.
    ''' </summary>
    Public Function ObtemNomeExibir(ByVal NomedoCampo As String) As String
        Dim LcResult As String = ""
        Dim LcInd As Int16 = 0
        For LcInd = 0 To Formulario.Controls.Count - 1
            If Formulario.Controls(LcInd).GetType.ToString = "System.Windows.Forms.Label" Then
                If Formulario.Controls(LcInd).Name.ToUpper = "LB" & NomedoCampo.ToUpper Then
                    LcResult = Formulario.Controls(LcInd).Text
                    Exit For
                End If

            End If
        Next
        Return LcResult
    End Function
    ''' <summary>
    ''' Looks up the type recorded by GeraEstrutura for a control or column name, ignoring case. It
    ''' returns "" for unknown names and, through the Catch, while EstruturaTb is still Nothing.
    ''' That holds during the first Inicializa's display, since PreencheDataSet runs before
    ''' GeraEstrutura.
    ''' </summary>
    Private Function ObtemTipoCampo(ByVal NomeCampo As String) As String
        Dim LcInd As Int16 = 0
        Dim LcRetorno As String = ""
        Try
            For LcInd = 0 To UBound(EstruturaTb)
                If EstruturaTb(LcInd).Nome = NomeCampo.ToUpper Then
                    LcRetorno = EstruturaTb(LcInd).Tipo
                    Exit For
                End If
            Next
        Catch ex As Exception
            LcRetorno = ""
        End Try

        Return LcRetorno
    End Function

    ''' <summary>
    ''' Loads all rows of the form's table. LcCriterio is pasted straight after the table name, so
    ''' it must carry its own leading space and keyword: " where Ativo=-1" gives "Select * from
    ''' Clientes where Ativo=-1 Order by Codigo".
    ''' </summary>
    Public Sub PreencheDataSet(Optional ByVal EInclusao As Boolean = False, Optional ByVal LcCriterio As String = "")
        StrSql = "Select * from " & Formulario.Name & LcCriterio & " Order by " & Indice
        Try
            ' On the first call DataSet is Nothing, and the exception from Clear is ignored on
            ' purpose.
            DataSet.Clear()

        Catch ex As Exception

        End Try

        DataSet = ObtemDataset(StrSql, Formulario.Name)
        ' An empty result sets IndiceUltimo to -1 and skips the display, so controls keep whatever
        ' they showed before.
        IndiceUltimo = DataSet.Tables(0).Rows.Count - 1
        ' EInclusao moves the position to the last row before display, so the row shown is the
        ' last in Indice order.
        If EInclusao Then
            PosicaoRegistro = IndiceUltimo
        End If
        If IndiceUltimo > -1 Then
            ExibeDados()
        End If
    End Sub

    ''' <summary>
    ''' Copies the row at Ponteiro into each top-level control whose name matches a column,
    ''' converting according to control type and recorded column type. A control with no matching
    ''' column, or a value that cannot be converted, throws; the message box then ends the loop and
    ''' later controls are not filled.
    ''' </summary>
    Public Sub ExibeDados()
        Dim IndiceControle As Int16 = 0
        Dim LcNomeControle As String = ""
        Dim LcTipo As String = ""
        Try
            ' With no rows the form is cleared instead of shown.
            If DataSet.Tables(0).Rows.Count = 0 Then
                LimpaCampos()
                Return
            End If
            ' Navigation callers step Ponteiro and call this; a step past either end clamps the
            ' index and shows a notice without redrawing. With 5 rows, Ponteiro 5 becomes 4, and
            ' -1 becomes 0.
            If IndiceUltimo < Ponteiro Then
                Ponteiro = IndiceUltimo
                MsgBox("Este é o último registro.", MsgBoxStyle.Information, "Último registro")
                Return
            End If
            If Ponteiro < 0 Then
                Ponteiro = 0
                MsgBox("Este é o primeiro registro.", MsgBoxStyle.Information, "Último registro")
                Return
            End If

            Dim LcTb As DataTable = DataSet.Tables(0)

            For IndiceControle = 0 To Formulario.Controls.Count - 1
                LcNomeControle = Formulario.Controls(IndiceControle).Name
                LcTipo = ObtemTipoCampo(LcNomeControle)
                Select Case Formulario.Controls(IndiceControle).GetType.ToString
                    Case "System.Windows.Forms.TextBox"

                        Formulario.Controls(IndiceControle).Text = LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString
                    Case "System.Windows.Forms.CheckBox"
                        Dim Check1 As CheckBox : Check1 = Formulario.Controls(IndiceControle)
                        ' CInt accepts the text "True"/"False" as well as numbers, and any nonzero
                        ' value checks the box.
                        Check1.Checked = CInt(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                    Case "System.Windows.Forms.RadioButton"
                        Dim Radio1 As RadioButton : Radio1 = Formulario.Controls(IndiceControle)
                        Radio1.Checked = CInt(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                    Case "System.Windows.Forms.MaskedTextBox"
                        ' The mask decides the display: "99/99/99" shows the date as dd/MM/yy, and
                        ' "99:99" shows only the time.
                        If LcTipo = "DATETIME" Then
                            Dim msk As MaskedTextBox : msk = Formulario.Controls(IndiceControle)
                            Dim masc = msk.Mask
                            If IsDate(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString) Then
                                If masc = "99/99/99" Then
                                    msk.Text = Format(CDate(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString), "dd/MM/yy")
                                End If
                                If masc = "99:99" Then
                                    Dim Data As DateTime : Data = CDate(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                                    ' The hour and minute are padded to two digits, so a short
                                    ' time of "9:05" is shown as "09:05".
                                    Dim TempData() As String = Data.ToShortTimeString.Split(":")
                                    msk.Text = Right("00" & TempData(0), 2) & ":" & Right("00" & TempData(1), 2)
                                End If
                            Else
                                ' A value that is not a date blanks the box by turning each 9 of
                                ' the mask into a space, so "99/99/99" becomes "  /  /  ".
                                msk.Text = masc.Replace("9", " ")
                            End If
                        Else
                            Dim TipoRet As Int32 = 0
                            If LcNomeControle.ToUpper = "CPF" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCPf(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CPF1" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCPf(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CPF2" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCPf(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CGC" Then
                                Formulario.Controls(IndiceControle).Text = AcessoDados.Utilitarios.ColocaPontoCnpj(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CNPJ" Then
                                Formulario.Controls(IndiceControle).Text = AcessoDados.Utilitarios.ColocaPontoCnpj(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CEP" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCep(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CEP1" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCep(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If LcNomeControle.ToUpper = "CEP2" Then
                                Formulario.Controls(IndiceControle).Text = ClUtil.ColocaPontoCep(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            End If
                            If TipoRet = 0 Then
                                Formulario.Controls(IndiceControle).Text = LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString
                            End If

                        End If
                    Case "System.Windows.Forms.ComboBox"
                        Dim combo1 As ComboBox : combo1 = Formulario.Controls(IndiceControle)
                        ' Integer columns select the list entry by SelectedValue, which depends on
                        ' the combo's value binding; a value of 0 or less clears the text.
                        If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                            If CInt(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString) > 0 Then
                                combo1.SelectedValue = CInt(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                            Else
                                combo1.Text = ""
                            End If

                        Else
                            combo1.Text = LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString
                        End If

                    Case "System.Windows.Forms.ListBox"
                        Dim lsBox As ListBox : lsBox = Formulario.Controls(IndiceControle)
                        If LcTipo.Contains("INT16") Or LcTipo.Contains("INT32") Or LcTipo.Contains("INTEGER") Then
                            ' Selects by SelectedValue for integer columns and by Text otherwise,
                            ' with no zero check.
                            lsBox.SelectedValue = CInt(LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString)
                        Else
                            lsBox.Text = LcTb.Rows(PosicaoRegistro)(LcNomeControle).ToString
                        End If
                End Select
            Next
            LcTb = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' True when the name appears in the required-field list, compared without regard to case.
    ''' </summary>
    Public Function CampoRequerido(ByVal NomeCampo As String) As Boolean
        Dim LcRet As Boolean = False
        Dim LcInd As Int16 = 0
        For LcInd = 0 To ArrayCampoRequerido.Count - 1
            If ArrayCampoRequerido(LcInd).ToString.ToUpper = NomeCampo.ToUpper Then
                LcRet = True
                Exit For
            End If
        Next
        Return LcRet
    End Function

    ''' <summary>
    ''' Checks only MaskedTextBox and TextBox controls and returns every problem joined by vbCr, or
    ''' "" when all pass. Salvar refuses to save on any non-empty result. With Nome required and
    ''' blank, and a CPF that ValidaCPF rejects, it returns "Nome é requerido." then vbCr then "CPF
    ''' é inválido.".
    ''' </summary>
    Public Function ValidaCampos() As String
        Dim LcInd As Int16 = 0
        Dim LcNomeCampo As String = ""
        Dim LcTipo As String = ""
        Dim LcReq As Boolean = False
        Dim LcMsgeErro As String = ""
        For LcInd = 0 To Formulario.Controls.Count - 1
            LcNomeCampo = Formulario.Controls(LcInd).Name
            LcTipo = ObtemTipoCampo(LcNomeCampo)
            LcReq = CampoRequerido(LcNomeCampo)
            Select Case Formulario.Controls(LcInd).GetType.ToString
                Case "System.Windows.Forms.MaskedTextBox"
                    Dim TmpMsk As MaskedTextBox : TmpMsk = Formulario.Controls(LcInd)
                    Dim msk = TmpMsk.Mask
                    ' A date mask reports a filled but unparseable value as invalid and a blank
                    ' one as missing only when required; a time mask is checked only for being
                    ' blank and required.
                    If LcTipo = "DATETIME" Then
                        If msk = "99/99/99" Then
                            If Not IsDate(Formulario.Controls(LcInd).Text) Then


                                ' Removing the slashes and trimming spaces tells an empty date
                                ' template apart from a partly typed one.
                                If Formulario.Controls(LcInd).Text.Replace("/", "").Trim.Length > 0 Then
                                    If LcMsgeErro.Length > 0 Then
                                        LcMsgeErro &= vbCr
                                    End If
                                    LcMsgeErro &= LcNomeCampo & " é inválida."
                                Else
                                    If LcReq Then
                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é requerido."
                                    End If
                                End If
                            End If
                        End If
                        If msk = "99:99" Then
                            If Formulario.Controls(LcInd).Text.Replace(":", "").Trim.Length = 0 Then
                                If LcReq Then
                                    If LcMsgeErro.Length > 0 Then
                                        LcMsgeErro &= vbCr
                                    End If
                                    LcMsgeErro &= LcNomeCampo & " é requerido."
                                End If
                            End If

                        End If
                    Else
                        ' Other masked boxes are checked by control name: CPF and CGC/CNPJ are
                        ' validated through ClUtil once anything is typed, and the CEP names and
                        ' all others are checked only for being blank when required.
                        Select Case LcNomeCampo.ToUpper
                            Case "CPF"
                                ' Stripping the mask's literals leaves only what the user typed;
                                ' an empty result means the field was left blank.
                                If Formulario.Controls(LcInd).Text.Replace(".", "").Replace(".", "").Replace("-", "").Trim.Length > 0 Then
                                    If ClUtil.ValidaCPF(Formulario.Controls(LcInd).Text) = False Then
                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é inválido."
                                    End If
                                Else
                                    If LcReq Then
                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é requerido."
                                    End If
                                End If
                            Case "CGC", "CNPJ"
                                If Formulario.Controls(LcInd).Text.Replace(".", "").Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "").Trim.Length > 0 Then
                                    If ClUtil.ValidaCNPJ(Formulario.Controls(LcInd).Text) = False Then
                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é inválido."
                                    End If
                                Else
                                    If LcReq Then
                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é requerido."
                                    End If
                                End If
                            Case "CEP", "CEP1", "CEP2", "CEP3"
                                If Formulario.Controls(LcInd).Text.Replace(".", "").Replace(".", "").Replace("-", "").Trim.Length = 0 Then
                                    If LcReq Then

                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é requerido."
                                    End If
                                End If
                            Case Else
                                If Formulario.Controls(LcInd).Text.Replace(".", "").Replace(".", "").Trim.Length = 0 Then
                                    If LcReq Then

                                        If LcMsgeErro.Length > 0 Then
                                            LcMsgeErro &= vbCr
                                        End If
                                        LcMsgeErro &= LcNomeCampo & " é requerido."
                                    End If
                                End If

                        End Select
                    End If

                Case "System.Windows.Forms.TextBox"
                    ' Integer-typed text boxes must be blank, and then only if not required, or
                    ' pass IsNumeric; other text boxes are checked only for being blank when
                    ' required.
                    If LcTipo.LastIndexOf("INT16") >= 0 Or LcTipo.LastIndexOf("INT32") >= 0 Or LcTipo.LastIndexOf("INTEGER") >= 0 Then
                        If Formulario.Controls(LcInd).Text.Replace(".", "").Replace(".", "").Trim.Length = 0 Then
                            If LcReq Then
                                If LcMsgeErro.Length > 0 Then
                                    LcMsgeErro &= vbCr
                                End If
                                LcMsgeErro &= LcNomeCampo & " é requerido."
                            End If
                        Else
                            If Not IsNumeric(Formulario.Controls(LcInd).Text) Then
                                If LcMsgeErro.Length > 0 Then
                                    LcMsgeErro &= vbCr
                                End If
                                LcMsgeErro &= LcNomeCampo & " deve ser numérico."
                            End If
                        End If

                    Else
                        If Formulario.Controls(LcInd).Text.Trim.Length = 0 Then
                            If LcReq Then
                                If LcMsgeErro.Length > 0 Then
                                    LcMsgeErro &= vbCr
                                End If
                                LcMsgeErro &= LcNomeCampo & " é requerido."
                            End If
                        End If
                    End If

            End Select
        Next

        Return LcMsgeErro
    End Function

    ''' <summary>
    ''' Opens the search form without waiting, passing this controller so that form can work on the
    ''' same form and data.
    ''' </summary>
    Public Sub Pesquisa()

        Dim FrmPesq As FrmPesquisa = New FrmPesquisa
        FrmPesq.ClasseControle = Me
        FrmPesq.Show()

    End Sub

    ''' <summary>
    ''' Deletes the record whose key is in the Codigo control after the user confirms, then reloads
    ''' and picks the row to show. A non-numeric key makes CLng throw before the Try, so that
    ''' exception reaches the caller.
    ''' </summary>
    Public Sub ExcluiDados()
        Dim LcTextoCodigo As String = Formulario.Controls("Codigo").Text
        Dim LcCodigo As Int64 = 0
        If LcTextoCodigo.Length > 0 Then LcCodigo = CLng(LcTextoCodigo)
        Dim LcSql As String = ""
        Dim LcUnicoReg As Boolean = False
        Try
            If LcCodigo = 0 Then
                MsgBox("Escolha um registro para ser excluído.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            If (MsgBox("Confirma a exclusão deste Registro?", MsgBoxStyle.YesNo, "Aviso")) = MsgBoxResult.No Then
                MsgBox("Esclusão cancelada pelo usuário.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
            LcSql = "Delete from " & Formulario.Name & " where codigo=" & LcCodigo
            ' A result above zero from ExecutaSql counts as success; anything else shows a failure
            ' message and leaves the data as it was.
            If ExecutaSql(LcSql, False, 0) > 0 Then
                ' Deleting the last row steps back one; with 3 rows at position 2 the form then
                ' shows position 1. At position 0 the deleted record was the only one, so the form
                ' is cleared instead.
                If PosicaoRegistro = PosicaoUltimoRegistro Then
                    If PosicaoRegistro = 0 Then
                        LcUnicoReg = True
                    Else
                        PosicaoRegistro -= 1
                    End If
                Else
                    ' The rows after the deleted one move down one place on reload, so the same
                    ' position shows the next record.
                End If
                DataSet.Clear()
                ' Inicializa reloads without a criterion, so any filter applied earlier is
                ' dropped, and it reruns the configuration read and GeraEstrutura.
                Inicializa()

                If LcUnicoReg Then
                    LimpaCampos()
                Else
                    ExibeDados()
                End If

                MsgBox("Exclusão Realizada com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Falha Excluindo Registro! Tente novamente.", MsgBoxStyle.Information, "Aviso")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Resets every top-level control to an empty state by type, without touching DataSet or
    ''' Ponteiro.
    ''' </summary>
    Public Sub LimpaCampos()
        Dim TmpMsk As MaskedTextBox = Nothing
        Dim LcTipo As String = ""
        Dim LcNomeControle As String = ""
        Try
            Dim LcInd As Int16 = 0

            For LcInd = 0 To Formulario.Controls.Count - 1
                LcNomeControle = Formulario.Controls(LcInd).Name
                LcTipo = ObtemTipoCampo(LcNomeControle)
                Select Case Formulario.Controls(LcInd).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        Formulario.Controls(LcInd).Text = ""
                    Case "System.Windows.Forms.CheckBox"
                        Dim Check1 As CheckBox : Check1 = Formulario.Controls(LcInd)
                        Check1.Checked = False
                    Case "System.Windows.Forms.RadioButton"
                        Dim Radio1 As RadioButton : Radio1 = Formulario.Controls(LcInd)
                    Case "System.Windows.Forms.MaskedTextBox"
                        TmpMsk = Formulario.Controls(LcInd)

                        ' DATETIME boxes get the empty date template whatever their mask;
                        ' CNPJ/CGC, CPF and CEP get blank templates with their mask literals in
                        ' place, and other masked boxes get "".
                        If LcTipo = "DATETIME" Then
                            TmpMsk.Text = "  /  /  "
                        ElseIf LcNomeControle.ToUpper = "CNPJ" Then
                            TmpMsk.Text = "  .   .   /    -  "
                        ElseIf LcNomeControle.ToUpper = "CGC" Then
                            TmpMsk.Text = "  .   .   /    -  "
                        ElseIf LcNomeControle.ToUpper = "CPF" Then
                            TmpMsk.Text = "   .   .   -  "
                        ElseIf LcNomeControle.ToUpper = "CEP" Then
                            TmpMsk.Text = "     -   "
                        Else

                            TmpMsk.Text = ""
                        End If
                    Case "System.Windows.Forms.ComboBox"
                        Dim combo1 As ComboBox : combo1 = Formulario.Controls(LcInd)
                        combo1.Text = ""
                    Case "System.Windows.Forms.ListBox"
                        Dim lsBox As ListBox : lsBox = Formulario.Controls(LcInd)
                        lsBox.SelectedIndex = 0

                End Select
            Next
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Makes the form read-only (True) or editable (False), greying read-only text boxes and
    ''' disabling the other editors.
    ''' </summary>
    Public Sub BloqueioCampos(ByVal Bloqueado As Boolean)
        Dim TmpMsk As MaskedTextBox = Nothing
        Dim LcTipo As String = ""
        Dim LcNomeControle As String = ""
        Dim CorLiberado = Color.White
        Dim CorBloqueado = Color.Gainsboro
        Try
            Dim LcInd As Int16 = 0

            For LcInd = 0 To Formulario.Controls.Count - 1
                LcNomeControle = Formulario.Controls(LcInd).Name
                LcTipo = ObtemTipoCampo(LcNomeControle)
                Select Case Formulario.Controls(LcInd).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        Dim TextBox As TextBox : TextBox = Formulario.Controls(LcInd)


                        ' The key text box is always read-only and grey, so Codigo cannot be typed
                        ' by the user in either mode.
                        If Not TextBox.Name.ToUpper = "Codigo".ToUpper Then

                            TextBox.ReadOnly = Bloqueado
                            If Bloqueado Then
                                TextBox.BackColor = CorBloqueado
                            Else
                                TextBox.BackColor = CorLiberado
                            End If
                        Else
                            TextBox.ReadOnly = True
                            TextBox.BackColor = CorBloqueado
                        End If

                    Case "System.Windows.Forms.CheckBox"
                        Dim Check1 As CheckBox : Check1 = Formulario.Controls(LcInd)
                        ' Equivalent to Not Bloqueado; check boxes and radio buttons are disabled
                        ' rather than made read-only.
                        Check1.Enabled = IIf(Bloqueado, False, True)

                    Case "System.Windows.Forms.RadioButton"
                        Dim Radio1 As RadioButton : Radio1 = Formulario.Controls(LcInd)
                        Radio1.Enabled = IIf(Bloqueado, False, True)

                    Case "System.Windows.Forms.MaskedTextBox"
                        TmpMsk = Formulario.Controls(LcInd)
                        TmpMsk.ReadOnly = Bloqueado
                        If Bloqueado Then
                            TmpMsk.BackColor = CorBloqueado
                        Else
                            TmpMsk.BackColor = CorLiberado
                        End If


                    ' Combo and list boxes are disabled as well as recoloured, because they have
                    ' no read-only mode.
                    Case "System.Windows.Forms.ComboBox"
                        Dim combo1 As ComboBox : combo1 = Formulario.Controls(LcInd)
                        combo1.Enabled = Not Bloqueado
                        If Bloqueado Then
                            combo1.BackColor = CorBloqueado
                        Else
                            combo1.BackColor = CorLiberado
                        End If

                    Case "System.Windows.Forms.ListBox"
                        Dim lsBox As ListBox : lsBox = Formulario.Controls(LcInd)
                        lsBox.Enabled = Not Bloqueado
                        If Bloqueado Then
                            lsBox.BackColor = CorBloqueado
                        Else
                            lsBox.BackColor = CorLiberado
                        End If
                End Select
            Next
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the controller after FormAtual is set, and is also called again by ExcluiDados. The
    ''' order matters: PreencheDataSet sets StrSql, which GeraEstrutura then reads to build
    ''' EstruturaTb.
    ''' </summary>
    Public Sub Inicializa(Optional ByVal LcCriterio As String = "")
        ' LerConfiguracao is inherited from AcessoAdoNet and runs before any query.
        LerConfiguracao()
        PreencheDataSet(False, LcCriterio)
        GeraEstrutura()

    End Sub

End Class
