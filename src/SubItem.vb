''' <summary>
''' Describes one sub-item record as seven typed fields. Each field is a CampoString or CampoDouble
''' that pairs a short field code (Nombre) with a column name (Columna). The constructor creates
''' every field and assigns both names, so right after construction none of the seven properties is
''' Nothing. The setters can later replace a field, even with Nothing.
''' </summary>
Public Class SubItem


    Private c_CodigoSufijo As CampoString
    Private c_NumeroSubItem As CampoString
    Private c_NumeroItem As CampoString
    Private c_MontoFOB As CampoDouble
    Private c_CantidadDeclarada As CampoDouble
    Private c_CantidadUnidadesDerechoEspecifico As CampoDouble
    Private c_CantidadEstadistica As CampoDouble

    Public Property CodigoSufijo() As CampoString
        Get
            Return c_CodigoSufijo
        End Get
        Set(ByVal Value As CampoString)
            c_CodigoSufijo = Value
        End Set
    End Property

    Public Property NumeroSubItem() As CampoString
        Get
            Return c_NumeroSubItem
        End Get
        Set(ByVal Value As CampoString)
            c_NumeroSubItem = Value
        End Set
    End Property

    Public Property NumeroItem() As CampoString
        Get
            Return c_NumeroItem
        End Get
        Set(ByVal Value As CampoString)
            c_NumeroItem = Value
        End Set
    End Property

    Public Property MontoFOB() As CampoDouble
        Get
            Return c_MontoFOB
        End Get
        Set(ByVal Value As CampoDouble)
            c_MontoFOB = Value
        End Set
    End Property

    Public Property CantidadDeclarada() As CampoDouble
        Get
            Return c_CantidadDeclarada
        End Get
        Set(ByVal Value As CampoDouble)
            c_CantidadDeclarada = Value
        End Set
    End Property

    Public Property CantidadUnidadesDerechoEspecifico() As CampoDouble
        Get
            Return c_CantidadUnidadesDerechoEspecifico
        End Get
        Set(ByVal Value As CampoDouble)
            c_CantidadUnidadesDerechoEspecifico = Value
        End Set
    End Property

    Public Property CantidadEstadistica() As CampoDouble
        Get
            Return c_CantidadEstadistica
        End Get
        Set(ByVal Value As CampoDouble)
            c_CantidadEstadistica = Value
        End Set
    End Property

    ''' <summary>
    ''' The constructor sets fields through the setters rather than the private fields. Since the
    ''' setters only store the value, the result is the same. Changing a Nombre or Columna changes
    ''' how that field is identified to whatever reads these pairs.
    ''' </summary>
    Public Sub New()
        CodigoSufijo = New CampoString
        CodigoSufijo.Nombre = "CSBTSVL"
        CodigoSufijo.Columna = "SUFIJOS_DE_VALOR"

        NumeroSubItem = New CampoString
        NumeroSubItem.Nombre = "ISBT"
        NumeroSubItem.Columna = "NRO_SUBITEM"

        ' NumeroItem uses the same Nombre and Columna pair, NART and IDN_ITEM, as Ventaja.Item, so
        ' both classes describe the item number identically.
        NumeroItem = New CampoString
        NumeroItem.Nombre = "NART"
        NumeroItem.Columna = "IDN_ITEM"

        ' The FOB amount and the three quantities use CampoDouble. The suffix and the item and
        ' sub-item numbers stay CampoString, so those numbers are kept as text.
        MontoFOB = New CampoDouble
        MontoFOB.Nombre = "MSBTFOB"
        MontoFOB.Columna = "MONTO_FOB"

        CantidadDeclarada = New CampoDouble
        CantidadDeclarada.Nombre = "QSBTUNTDCL"
        CantidadDeclarada.Columna = "CANTIDAD_DECLARADA"

        CantidadUnidadesDerechoEspecifico = New CampoDouble
        CantidadUnidadesDerechoEspecifico.Nombre = "QSBTDE"
        CantidadUnidadesDerechoEspecifico.Columna = "CANTIDAD_DERECHO_ESPECIFICO"

        CantidadEstadistica = New CampoDouble
        CantidadEstadistica.Nombre = "QSBTUNTEST"
        CantidadEstadistica.Columna = "CANTIDAD_ESTADISTICA"

    End Sub

End Class
