''' <summary>
''' Holds four CampoString values for a third party: document number, document type, address and
''' name. The constructor creates each one with a fixed Nombre code and Columna label, and the
''' properties hand out and replace those objects directly, with no checks.
''' </summary>
Public Class CuentaTerceros

#Region "Atributos"
    Private c_NumeroDocumento As CampoString
    Private c_TipoDocumento As CampoString
    Private c_Domicilio As CampoString
    Private c_NombreRazonSocial As CampoString
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Returns the stored object itself, so changing its members through this property changes this
    ''' instance.
    ''' </summary>
    Public Property NombreRazonSocial() As CampoString
        Get
            Return c_NombreRazonSocial
        End Get
        Set(ByVal value As CampoString)
            c_NombreRazonSocial = value
        End Set
    End Property
    Public Property Domicilio() As CampoString
        Get
            Return c_Domicilio
        End Get
        Set(ByVal value As CampoString)
            c_Domicilio = value
        End Set
    End Property
    Public Property TipoDocumento() As CampoString
        Get
            Return c_TipoDocumento
        End Get
        Set(ByVal value As CampoString)
            c_TipoDocumento = value
        End Set
    End Property
    Public Property NumeroDocumento() As CampoString
        Get
            Return c_NumeroDocumento
        End Get
        Set(ByVal value As CampoString)
            c_NumeroDocumento = value
        End Set
    End Property

#End Region

#Region "Métodos"
    ''' <summary>
    ''' Every instance gets its own four objects, but the codes and labels are the same literals in
    ''' all of them. A setter called later replaces the object, and with it the labels set here.
    ''' </summary>
    Public Sub New()
        Me.NumeroDocumento = New CampoString
        Me.NumeroDocumento.Nombre = "CTRCNUMDOC"
        Me.NumeroDocumento.Columna = "NRO_DOCUMENTO"

        Me.TipoDocumento = New CampoString
        Me.TipoDocumento.Nombre = "CTRCTIPDOC"
        Me.TipoDocumento.Columna = "TIPO_DOCUMENTO"

        Me.Domicilio = New CampoString
        Me.Domicilio.Nombre = "LTRCDOMIC"
        Me.Domicilio.Columna = "DOMICLIO"

        Me.NombreRazonSocial = New CampoString
        Me.NombreRazonSocial.Nombre = "LTRCNOMBRE"
        Me.NombreRazonSocial.Columna = "NOMBRE"
    End Sub
#End Region

End Class
