''' <summary>
''' Groups six typed field wrappers, each pairing a Nombre code and a Columna name with a Valor. The
''' constructor builds every wrapper and fixes both names, so callers only fill in Valor.
''' CampoDouble, CampoInteger and CampoString share the same three-property shape and differ only in
''' the type of Valor.
''' </summary>
Public Class Bulto
    Private c_CodigoEmbalaje As CampoString
    Private c_TipoEmbalaje As CampoString
    Private c_NumeroBultos As CampoString
    Private c_CantidadUnidadMedida As CampoDouble
    Private c_CantidadDeclarada As CampoDouble
    Private c_CantidadManifiesto As CampoDouble

    ''' <summary>
    ''' Assigning a new CampoDouble here replaces the instance built in New and discards its Nombre
    ''' and Columna, so to change the data, set Valor on the existing instance instead.
    ''' </summary>
    Public Property CantidadManifiesto() As CampoDouble
        Get
            Return c_CantidadManifiesto
        End Get
        Set(ByVal value As CampoDouble)
            c_CantidadManifiesto = value
        End Set
    End Property
    Public Property CantidadDeclarada() As CampoDouble
        Get
            Return c_CantidadDeclarada
        End Get
        Set(ByVal value As CampoDouble)
            c_CantidadDeclarada = value
        End Set
    End Property
    Public Property CantidadUnidadMedida() As CampoDouble
        Get
            Return c_CantidadUnidadMedida
        End Get
        Set(ByVal value As CampoDouble)
            c_CantidadUnidadMedida = value
        End Set
    End Property
    Public Property NumeroBultos() As CampoString
        Get
            Return c_NumeroBultos
        End Get
        Set(ByVal value As CampoString)
            c_NumeroBultos = value
        End Set
    End Property
    Public Property TipoEmbalaje() As CampoString
        Get
            Return c_TipoEmbalaje
        End Get
        Set(ByVal value As CampoString)
            c_TipoEmbalaje = value
        End Set
    End Property
    Public Property CodigoEmbalaje() As CampoString
        Get
            Return c_CodigoEmbalaje
        End Get
        Set(ByVal value As CampoString)
            c_CodigoEmbalaje = value
        End Set
    End Property
    ''' <summary>
    ''' Creates every wrapper before naming it, so no property of Bulto is Nothing after
    ''' construction. Each Valor keeps its type default: 0 for the CampoDouble fields and Nothing
    ''' for the CampoString ones.
    ''' </summary>
    Public Sub New()
        CodigoEmbalaje = New CampoString
        ' Each name is set on the wrapper just assigned, so each New must come before its name
        ' lines; with the order reversed, the name lines would throw NullReferenceException.
        CodigoEmbalaje.Nombre = "CBULNATEMB"
        CodigoEmbalaje.Columna = "CODIGO_EMBALAJE"
        TipoEmbalaje = New CampoString
        TipoEmbalaje.Nombre = "CBULEXT"
        TipoEmbalaje.Columna = "TIPO_EMBALAJE"
        NumeroBultos = New CampoString
        NumeroBultos.Nombre = "LBULNUMCLS"
        NumeroBultos.Columna = "NRO_BULTOS"
        CantidadUnidadMedida = New CampoDouble
        CantidadUnidadMedida.Nombre = "QBULUMMBRT"
        CantidadUnidadMedida.Columna = "CANTIDAD_UNIDAD_MEDIDA"
        CantidadDeclarada = New CampoDouble
        CantidadDeclarada.Nombre = "QBULDECLAR"
        CantidadDeclarada.Columna = "CANTIDAD_BULTOS_DECLARADOS"
        CantidadManifiesto = New CampoDouble
        CantidadManifiesto.Nombre = "QBULDSO"
        CantidadManifiesto.Columna = "CANTIDAD_DECLARADA"
    End Sub
End Class

''' <summary>
''' Holds one Double value with its two names. Valor starts at 0, and both names stay Nothing until
''' assigned, as the Bulto constructor does.
''' </summary>
Public Class CampoDouble
    Private c_Nombre As String
    Private c_Valor As Double
    Private c_Columna As String

    Public Property Columna() As String
        Get
            Return c_Columna
        End Get
        Set(ByVal value As String)
            c_Columna = value
        End Set
    End Property

    Public Property Valor() As Double
        Get
            Return c_Valor
        End Get
        Set(ByVal value As Double)
            c_Valor = value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return c_Nombre
        End Get
        Set(ByVal value As String)
            c_Nombre = value
        End Set
    End Property
End Class
''' <summary>
''' Has the same shape as CampoDouble but with an Integer Valor that starts at 0.
''' </summary>
Public Class CampoInteger
    Private c_Nombre As String
    Private c_Valor As Integer
    Private c_Columna As String

    Public Property Columna() As String
        Get
            Return c_Columna
        End Get
        Set(ByVal value As String)
            c_Columna = value
        End Set
    End Property
    Public Property Valor() As Integer
        Get
            Return c_Valor
        End Get
        Set(ByVal value As Integer)
            c_Valor = value
        End Set
    End Property
    Public Property Nombre() As String
        Get
            Return c_Nombre
        End Get
        Set(ByVal value As String)
            c_Nombre = value
        End Set
    End Property
End Class
''' <summary>
''' String counterpart of CampoDouble. Valor starts as Nothing, so readers should expect Nothing
''' rather than text when no value was set.
''' </summary>
Public Class CampoString
    Private c_Nombre As String
    Private c_Valor As String
    Private c_Columna As String

    Public Property Columna() As String
        Get
            Return c_Columna
        End Get
        Set(ByVal value As String)
            c_Columna = value
        End Set
    End Property
    Public Property Valor() As String
        Get
            Return c_Valor
        End Get
        Set(ByVal value As String)
            c_Valor = value
        End Set
    End Property
    Public Property Nombre() As String
        Get
            Return c_Nombre
        End Get
        Set(ByVal value As String)
            c_Nombre = value
        End Set
    End Property
End Class
