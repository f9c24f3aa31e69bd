' Holds a set of values that the XmlSerializer writes to, and reads back from, XML elements in the
' tempuri namespace for a web service exchange. Each public property only reads or writes one
' private backing field, with no validation, conversion or side effect, so the object carries
' exactly what the caller set or what the incoming XML held. On deserialization the serializer
' creates the object and calls the setter for each element it finds. Any element missing from the
' XML leaves its field at the default: Nothing for strings, 0 for Codigo, False for Atualizar and
' Date.MinValue for Data. Nearly every value, including dates, counts and sizes, travels as free
' text, so parsing and formatting are left to the code that fills or reads it.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel

Namespace WS
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class PAtualizacao

        ''' <summary>
        ''' Serialized as an xs:long element, so an incoming value that does not fit in a 64-bit
        ''' signed integer makes deserialization fail instead of being truncated.
        ''' </summary>
        Private codigoField As Long

        ''' <summary>
        ''' The Serializable attribute makes these backing fields, by name, the content of runtime
        ''' field-based serialization. Renaming one changes that form, while the XML, which follows
        ''' the property names, stays the same.
        ''' </summary>
        Private cNPJField As String

        Private razaoSocialField As String

        Private fantasiaField As String

        Private enderecoField As String

        Private numeroField As String

        Private bairroField As String

        Private cidadeField As String

        Private estadoField As String

        Private cEPField As String

        Private telefoneField As String

        Private ieField As String

        Private emailField As String

        ''' <summary>
        ''' Held as text, not as a date, so the sender's format passes through unchanged and any
        ''' comparison of validity needs parsing by the caller.
        ''' </summary>
        Private validadeField As String

        ''' <summary>
        ''' A day count kept as a string, so "30" and " 30" are different values here; no numeric
        ''' check happens in this class.
        ''' </summary>
        Private diasValidadeField As String

        Private versaoField As String

        ''' <summary>
        ''' Both version values are strings, so comparing them with = or &lt; is textual: under
        ''' ordinal comparison "10.0" sorts before "9.0" because '1' comes before '9'.
        ''' </summary>
        Private ultimaVersaoField As String

        Private dataUltimaAtualizacaoField As String

        Private mensagemEspecialField As String

        ''' <summary>
        ''' Boolean is a value type, so it is always written to the XML; an object where this was
        ''' never set sends false, which cannot be told apart from an explicit false.
        ''' </summary>
        Private atualizarField As Boolean

        Private dataServerField As String

        Private dataUltimoBackupField As String

        ''' <summary>
        ''' The date and time of last use are split across this string and the next one, so whoever
        ''' reads them must combine the two.
        ''' </summary>
        Private dataUltimaUltilizacaoField As String

        Private horaUltimaUltilizacaoField As String

        Private maquinaField As String

        Private userWindowsField As String

        Private usuarioField As String

        Private sistemaField As String

        Private moduloField As String

        ''' <summary>
        ''' The only field typed as Date. It starts at Date.MinValue and is still serialized when
        ''' never set, so the receiver gets that minimum value rather than a missing element.
        ''' </summary>
        Private dataField As Date

        ''' <summary>
        ''' The time of day is kept as text apart from Data, and Data's own time part is also
        ''' serialized, so the two can disagree if filled from different sources.
        ''' </summary>
        Private horaField As String

        ''' <summary>
        ''' These last-value fields are independent strings with no format or relationship enforced
        ''' between them.
        ''' </summary>
        Private ultimaVendaField As String

        Private ultimaCompraField As String

        Private ultimoCupomField As String

        Private ultimaNFeField As String

        Private ultimaLocacaoField As String

        Private ultimaOSField As String

        ''' <summary>
        ''' Separate from dataUltimoBackupField; nothing in the class links the two, so setting one
        ''' leaves the other unchanged.
        ''' </summary>
        Private ultimoBackupField As String

        Private tamanhoBaseField As String

        Private nomeBaseField As String

        Private servidorBaseField As String

        Private localConfigField As String

        ''' <summary>
        ''' Free, total and used memory are three independent strings, and nothing here keeps them
        ''' consistent: with total "8192" and free "2048", used should read "6144", but any text is
        ''' accepted.
        ''' </summary>
        Private memoriaLivreField As String

        Private memoriaTotalField As String

        Private memoriaUsadaField As String

        Private osVersionField As String

        Private pastaProgramasField As String

        Private pastaSystemField As String

        Private processadorField As String

        Private processadorArquiteturaField As String

        Private processadorQuantField As String

        Private servicePackField As String

        Private sistemaOperacionalField As String

        Private unidadesField As String

        Private statusField As String

        '''<remarks/>
        Public Property Codigo() As Long
            Get
                ' Getters return the stored field as is. For the String properties that value can
                ' be Nothing, so readers must check before calling string methods on it.
                Return Me.codigoField
            End Get
            Set(ByVal value As Long)
                ' Any Long is accepted, including 0 and negatives. Because 0 is also the value of
                ' a never-set object, it cannot mark that no code was given.
                Me.codigoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CNPJ() As String
            Get
                Return Me.cNPJField
            End Get
            Set(ByVal value As String)
                ' Stored verbatim with no length or format check, so the same value written with
                ' and without punctuation is kept as two different strings.
                Me.cNPJField = value
            End Set
        End Property

        '''<remarks/>
        Public Property RazaoSocial() As String
            Get
                Return Me.razaoSocialField
            End Get
            Set(ByVal value As String)
                Me.razaoSocialField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Fantasia() As String
            Get
                Return Me.fantasiaField
            End Get
            Set(ByVal value As String)
                Me.fantasiaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Endereco() As String
            Get
                Return Me.enderecoField
            End Get
            Set(ByVal value As String)
                Me.enderecoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Numero() As String
            Get
                Return Me.numeroField
            End Get
            Set(ByVal value As String)
                Me.numeroField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Bairro() As String
            Get
                Return Me.bairroField
            End Get
            Set(ByVal value As String)
                Me.bairroField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Cidade() As String
            Get
                Return Me.cidadeField
            End Get
            Set(ByVal value As String)
                Me.cidadeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Estado() As String
            Get
                Return Me.estadoField
            End Get
            Set(ByVal value As String)
                Me.estadoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CEP() As String
            Get
                Return Me.cEPField
            End Get
            Set(ByVal value As String)
                ' Kept exactly as given; no digits-only or length rule applies in this class.
                Me.cEPField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Telefone() As String
            Get
                Return Me.telefoneField
            End Get
            Set(ByVal value As String)
                Me.telefoneField = value
            End Set
        End Property

        '''<remarks/>
        Public Property IE() As String
            Get
                Return Me.ieField
            End Get
            Set(ByVal value As String)
                Me.ieField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set(ByVal value As String)
                ' Setting Nothing leaves the element out of the XML, while an empty string writes
                ' an empty element, so the receiver can tell the two apart.
                Me.emailField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Validade() As String
            Get
                Return Me.validadeField
            End Get
            Set(ByVal value As String)
                Me.validadeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DiasValidade() As String
            Get
                Return Me.diasValidadeField
            End Get
            Set(ByVal value As String)
                Me.diasValidadeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Versao() As String
            Get
                Return Me.versaoField
            End Get
            Set(ByVal value As String)
                Me.versaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaVersao() As String
            Get
                Return Me.ultimaVersaoField
            End Get
            Set(ByVal value As String)
                Me.ultimaVersaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataUltimaAtualizacao() As String
            Get
                Return Me.dataUltimaAtualizacaoField
            End Get
            Set(ByVal value As String)
                Me.dataUltimaAtualizacaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MensagemEspecial() As String
            Get
                Return Me.mensagemEspecialField
            End Get
            Set(ByVal value As String)
                Me.mensagemEspecialField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Atualizar() As Boolean
            Get
                ' After deserialization this returns False both when the incoming XML says false
                ' and when the element is absent.
                Return Me.atualizarField
            End Get
            Set(ByVal value As Boolean)
                Me.atualizarField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataServer() As String
            Get
                Return Me.dataServerField
            End Get
            Set(ByVal value As String)
                Me.dataServerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataUltimoBackup() As String
            Get
                Return Me.dataUltimoBackupField
            End Get
            Set(ByVal value As String)
                Me.dataUltimoBackupField = value
            End Set
        End Property

        '''<remarks/>
        Public Property DataUltimaUltilizacao() As String
            Get
                ' The XML element name follows this property name letter for letter, so its
                ' spelling must match the other side; renaming it stops the value from
                ' round-tripping.
                Return Me.dataUltimaUltilizacaoField
            End Get
            Set(ByVal value As String)
                Me.dataUltimaUltilizacaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property HoraUltimaUltilizacao() As String
            Get
                Return Me.horaUltimaUltilizacaoField
            End Get
            Set(ByVal value As String)
                Me.horaUltimaUltilizacaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Maquina() As String
            Get
                Return Me.maquinaField
            End Get
            Set(ByVal value As String)
                Me.maquinaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UserWindows() As String
            Get
                Return Me.userWindowsField
            End Get
            Set(ByVal value As String)
                Me.userWindowsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Usuario() As String
            Get
                Return Me.usuarioField
            End Get
            Set(ByVal value As String)
                Me.usuarioField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Sistema() As String
            Get
                Return Me.sistemaField
            End Get
            Set(ByVal value As String)
                Me.sistemaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Modulo() As String
            Get
                Return Me.moduloField
            End Get
            Set(ByVal value As String)
                Me.moduloField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Data() As Date
            Get
                ' Returns the Date with whatever DateTimeKind it carried. When serialized, a Utc
                ' value is written with a Z suffix, a Local one with its offset, and an
                ' Unspecified one with no zone at all.
                Return Me.dataField
            End Get
            Set(ByVal value As Date)
                ' No conversion to a single kind happens here; a Date parsed from text usually has
                ' Unspecified kind and goes out without zone information.
                Me.dataField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Hora() As String
            Get
                Return Me.horaField
            End Get
            Set(ByVal value As String)
                Me.horaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaVenda() As String
            Get
                Return Me.ultimaVendaField
            End Get
            Set(ByVal value As String)
                ' Like the other last-value setters, this accepts any text or Nothing without
                ' comparing it to earlier values.
                Me.ultimaVendaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaCompra() As String
            Get
                Return Me.ultimaCompraField
            End Get
            Set(ByVal value As String)
                Me.ultimaCompraField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimoCupom() As String
            Get
                Return Me.ultimoCupomField
            End Get
            Set(ByVal value As String)
                Me.ultimoCupomField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaNFe() As String
            Get
                Return Me.ultimaNFeField
            End Get
            Set(ByVal value As String)
                Me.ultimaNFeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaLocacao() As String
            Get
                Return Me.ultimaLocacaoField
            End Get
            Set(ByVal value As String)
                Me.ultimaLocacaoField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimaOS() As String
            Get
                Return Me.ultimaOSField
            End Get
            Set(ByVal value As String)
                Me.ultimaOSField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UltimoBackup() As String
            Get
                Return Me.ultimoBackupField
            End Get
            Set(ByVal value As String)
                Me.ultimoBackupField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TamanhoBase() As String
            Get
                ' The size is text with no unit enforced by this class; any unit or formatting is
                ' whatever the caller wrote.
                Return Me.tamanhoBaseField
            End Get
            Set(ByVal value As String)
                Me.tamanhoBaseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property NomeBase() As String
            Get
                Return Me.nomeBaseField
            End Get
            Set(ByVal value As String)
                Me.nomeBaseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ServidorBase() As String
            Get
                Return Me.servidorBaseField
            End Get
            Set(ByVal value As String)
                ' Stored as given; this class never connects to or checks the server it names.
                Me.servidorBaseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property LocalConfig() As String
            Get
                Return Me.localConfigField
            End Get
            Set(ByVal value As String)
                Me.localConfigField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MemoriaLivre() As String
            Get
                Return Me.memoriaLivreField
            End Get
            Set(ByVal value As String)
                Me.memoriaLivreField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MemoriaTotal() As String
            Get
                ' Returns text, so totals or percentages need a parse such as Long.TryParse, and
                ' an omitted element leaves Nothing to guard against.
                Return Me.memoriaTotalField
            End Get
            Set(ByVal value As String)
                Me.memoriaTotalField = value
            End Set
        End Property

        '''<remarks/>
        Public Property MemoriaUsada() As String
            Get
                Return Me.memoriaUsadaField
            End Get
            Set(ByVal value As String)
                Me.memoriaUsadaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property OsVersion() As String
            Get
                Return Me.osVersionField
            End Get
            Set(ByVal value As String)
                Me.osVersionField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PastaProgramas() As String
            Get
                Return Me.pastaProgramasField
            End Get
            Set(ByVal value As String)
                Me.pastaProgramasField = value
            End Set
        End Property

        '''<remarks/>
        Public Property PastaSystem() As String
            Get
                Return Me.pastaSystemField
            End Get
            Set(ByVal value As String)
                Me.pastaSystemField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Processador() As String
            Get
                Return Me.processadorField
            End Get
            Set(ByVal value As String)
                Me.processadorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ProcessadorArquitetura() As String
            Get
                Return Me.processadorArquiteturaField
            End Get
            Set(ByVal value As String)
                Me.processadorArquiteturaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ProcessadorQuant() As String
            Get
                ' A count held as a string; arithmetic needs Integer.TryParse or similar, and the
                ' value may be Nothing when the sender left it out.
                Return Me.processadorQuantField
            End Get
            Set(ByVal value As String)
                Me.processadorQuantField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ServicePack() As String
            Get
                Return Me.servicePackField
            End Get
            Set(ByVal value As String)
                Me.servicePackField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SistemaOperacional() As String
            Get
                Return Me.sistemaOperacionalField
            End Get
            Set(ByVal value As String)
                Me.sistemaOperacionalField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Unidades() As String
            Get
                Return Me.unidadesField
            End Get
            Set(ByVal value As String)
                Me.unidadesField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Status() As String
            Get
                ' As with every string property here, this is Nothing, not an empty string, on an
                ' object whose XML carried no Status element.
                Return Me.statusField
            End Get
            Set(ByVal value As String)
                ' A property added to this class must be Public with both Get and Set to be
                ' included by the XmlSerializer, and its name becomes the XML element name.
                Me.statusField = value
            End Set
        End Property
    End Class

End Namespace
