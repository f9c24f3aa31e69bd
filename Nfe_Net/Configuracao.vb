''' <summary>
''' Holds one set of configuration values in private fields, each exposed through a public
''' read/write property that stores and returns the value unchanged, with no validation, trimming or
''' conversion. There is no constructor logic, so a new instance carries .NET defaults until callers
''' assign values, and any meaning or checking of the values lives in the code that reads them.
''' </summary>
Public Class Configuracao
    ''' <summary>
    ''' Stays 0 until Id is assigned; nothing here checks for a positive or unique value.
    ''' </summary>
    Private _Id As Integer
    ''' <summary>
    ''' This and the other String fields start as Nothing, so readers must handle a property that
    ''' was never set.
    ''' </summary>
    Private _LocalTxtServidor As String
    Private _LocalTxtLocal As String
    Private _LocalImagemServidor As String
    Private _LocalImagemLocal As String
    Private _EmailEnvio As String
    Private _ServidorSMPT As String
    Private _UsuarioEmail As String
    Private _senha As String
    Private _MaquinaAuto As String
    Private _Maquina As String
    ''' <summary>
    ''' Kept as free text with no time format enforced, so any parsing into a time happens in the
    ''' caller.
    ''' </summary>
    Private _HoraProgramada As String
    ''' <summary>
    ''' The SMTP port is a String, not an Integer, so a caller must convert it and handle text that
    ''' is not a number.
    ''' </summary>
    Private _PortaSMTP As String
    ''' <summary>
    ''' A fresh instance reports False here until SSL is set to True.
    ''' </summary>
    Private _SSL As Boolean

    Public Property Id As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            _Id = value
        End Set
    End Property

    Public Property LocalTxtServidor As String
        Get
            Return _LocalTxtServidor
        End Get
        Set(value As String)
            _LocalTxtServidor = value
        End Set
    End Property

    Public Property LocalTxtLocal As String
        Get
            Return _LocalTxtLocal
        End Get
        Set(value As String)
            _LocalTxtLocal = value
        End Set
    End Property


    Public Property LocalImagemServidor As String
        Get
            Return _LocalImagemServidor
        End Get
        Set(value As String)
            _LocalImagemServidor = value
        End Set
    End Property

    Public Property LocalImagemLocal As String
        Get
            Return _LocalImagemLocal
        End Get
        Set(value As String)
            _LocalImagemLocal = value
        End Set
    End Property

    Public Property EmailEnvio As String
        Get
            Return _EmailEnvio
        End Get
        Set(value As String)
            _EmailEnvio = value
        End Set
    End Property

    Public Property ServidorSMPT As String
        Get
            Return _ServidorSMPT
        End Get
        Set(value As String)
            _ServidorSMPT = value
        End Set
    End Property

    Public Property UsuarioEmail As String
        Get
            Return _UsuarioEmail
        End Get
        Set(value As String)
            _UsuarioEmail = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored text exactly as assigned; the class applies no encoding to it.
    ''' </summary>
    Public Property senha As String
        Get
            Return _senha
        End Get
        Set(value As String)
            _senha = value
        End Set
    End Property

    Public Property MaquinaAuto As String
        Get
            Return _MaquinaAuto
        End Get
        Set(value As String)
            _MaquinaAuto = value
        End Set
    End Property

    Public Property Maquina As String
        Get
            Return _Maquina
        End Get
        Set(value As String)
            _Maquina = value
        End Set
    End Property


    Public Property HoraProgramada As String
        Get
            Return _HoraProgramada
        End Get
        Set(value As String)
            _HoraProgramada = value
        End Set
    End Property

    Public Property PortaSMTP As String
        Get
            Return _PortaSMTP
        End Get
        Set(value As String)
            _PortaSMTP = value
        End Set
    End Property

    Public Property SSL As Boolean
        Get
            Return _SSL
        End Get
        Set(value As Boolean)
            _SSL = value
        End Set
    End Property


End Class
