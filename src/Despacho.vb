''' <summary>
''' Gathers the values of one dispatch as objects that carry a Nombre code and a Columna label: one
''' CampoInteger, three CampoDouble amounts and twelve CampoString values, plus Items and
''' InformacionComplementaria as Collections. The constructor creates and labels every Campo field,
''' but leaves the two Collections Nothing, so a caller must assign them before adding to them.
''' Properties are plain get and set pairs with no checks, so whatever a setter receives, including
''' Nothing, replaces the labelled object.
''' </summary>
Public Class Despacho

#Region "Atributos"
    ''' <summary>
    ''' The only whole-number field; all the others are text except the three Monto amounts.
    ''' </summary>
    Private c_IdentificadorPropio As CampoInteger
    Private c_CodigoAduanaConexion As CampoString
    Private c_CUITDespachante As CampoString
    ''' <summary>
    ''' The three Divisa fields and the three Monto fields share the suffixes Seguro, Flete and FOB,
    ''' but nothing here links them; each is a separate object set on its own.
    ''' </summary>
    Private c_DivisaSeguro As CampoString
    Private c_DivisaFlete As CampoString
    Private c_DivisaFOB As CampoString
    Private c_IVAImportador As CampoString
    Private c_Destinacion As CampoString
    Private c_NombreCompradorVendedor As CampoString
    Private c_MontoSeguro As CampoDouble
    Private c_MontoFlete As CampoDouble
    Private c_MontoFOB As CampoDouble
    Private c_CUITImportador As CampoString
    Private c_AduanaDestino As CampoString
    Private c_PaisDestino As CampoString
    Private c_CondicionVenta As CampoString
    ''' <summary>
    ''' A VB Collection is 1-based and untyped, so entries of any type can be added here or to
    ''' c_Items, and they are read starting at index 1.
    ''' </summary>
    Private c_InformacionComplementaria As Collection
    Private c_Items As Collection
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Returns the Collection reference itself, so entries added through the getter go into this
    ''' Despacho's own list.
    ''' </summary>
    Public Property Items() As Collection
        Get
            Return c_Items
        End Get
        Set(ByVal value As Collection)
            c_Items = value
        End Set
    End Property
    Public Property InformacionComplementaria() As Collection
        Get
            Return c_InformacionComplementaria
        End Get
        Set(ByVal value As Collection)
            c_InformacionComplementaria = value
        End Set
    End Property
    Public Property CUITImportador() As CampoString
        Get
            Return c_CUITImportador
        End Get
        Set(ByVal value As CampoString)
            c_CUITImportador = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the same CampoDouble object on every call, so changes made through it
    ''' persist until a setter replaces the object.
    ''' </summary>
    Public Property MontoFOB() As CampoDouble
        Get
            Return c_MontoFOB
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoFOB = value
        End Set
    End Property
    Public Property MontoFlete() As CampoDouble
        Get
            Return c_MontoFlete
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoFlete = value
        End Set
    End Property
    Public Property MontoSeguro() As CampoDouble
        Get
            Return c_MontoSeguro
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoSeguro = value
        End Set
    End Property
    Public Property NombreCompradorVendedor() As CampoString
        Get
            Return c_NombreCompradorVendedor
        End Get
        Set(ByVal value As CampoString)
            c_NombreCompradorVendedor = value
        End Set
    End Property
    Public Property Destinacion() As CampoString
        Get
            Return c_Destinacion
        End Get
        Set(ByVal value As CampoString)
            c_Destinacion = value
        End Set
    End Property
    Public Property IVAImportador() As CampoString
        Get
            Return c_IVAImportador
        End Get
        Set(ByVal value As CampoString)
            c_IVAImportador = value
        End Set
    End Property
    Public Property DivisaFOB() As CampoString
        Get
            Return c_DivisaFOB
        End Get
        Set(ByVal value As CampoString)
            c_DivisaFOB = value
        End Set
    End Property
    Public Property DivisaFlete() As CampoString
        Get
            Return c_DivisaFlete
        End Get
        Set(ByVal value As CampoString)
            c_DivisaFlete = value
        End Set
    End Property
    Public Property DivisaSeguro() As CampoString
        Get
            Return c_DivisaSeguro
        End Get
        Set(ByVal value As CampoString)
            c_DivisaSeguro = value
        End Set
    End Property
    Public Property CUITDespachante() As CampoString
        Get
            Return c_CUITDespachante
        End Get
        Set(ByVal value As CampoString)
            c_CUITDespachante = value
        End Set
    End Property
    Public Property CodigoAduanaConexion() As CampoString
        Get
            Return c_CodigoAduanaConexion
        End Get
        Set(ByVal value As CampoString)
            c_CodigoAduanaConexion = value
        End Set
    End Property
    Public Property IdentificadorPropio() As CampoInteger
        Get
            Return c_IdentificadorPropio
        End Get
        Set(ByVal value As CampoInteger)
            c_IdentificadorPropio = value
        End Set
    End Property
    Public Property AduanaDestino() As CampoString
        Get
            Return c_AduanaDestino
        End Get
        Set(ByVal value As CampoString)
            c_AduanaDestino = value
        End Set
    End Property
    Public Property PaisDestino() As CampoString
        Get
            Return c_PaisDestino
        End Get
        Set(ByVal value As CampoString)
            c_PaisDestino = value
        End Set
    End Property
    Public Property CondicionVenta() As CampoString
        Get
            Return c_CondicionVenta
        End Get
        Set(ByVal value As CampoString)
            c_CondicionVenta = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' The blocks are independent: each creates one new object and labels it, so their order does
    ''' not matter. Two Despacho instances never share a Campo object, but they always carry the
    ''' same codes and labels.
    ''' </summary>
    Public Sub New()
        Me.IdentificadorPropio = New CampoInteger
        Me.IdentificadorPropio.Nombre = "IEXT"
        Me.IdentificadorPropio.Columna = "IDENTIFICADOR_PROPIO"

        ' The Nombre codes are plain literals and nothing checks them for repeats, so a field
        ' added later needs a code that is not already used here.
        Me.CodigoAduanaConexion = New CampoString
        Me.CodigoAduanaConexion.Nombre = "CDDTBUR"
        Me.CodigoAduanaConexion.Columna = "COD_ADUANA"

        Me.CUITDespachante = New CampoString
        Me.CUITDespachante.Nombre = "CDDTAGR"
        Me.CUITDespachante.Columna = "CUIT_DESPACHANTE"

        Me.DivisaSeguro = New CampoString
        Me.DivisaSeguro.Nombre = "CDDTDEVASS"
        Me.DivisaSeguro.Columna = "DIVISA_SEGURO"

        Me.DivisaFlete = New CampoString
        Me.DivisaFlete.Nombre = "CDDTDEVFLE"
        Me.DivisaFlete.Columna = "DIVISA_FLETE"

        Me.DivisaFOB = New CampoString
        Me.DivisaFOB.Nombre = "CDDTDEVFOB"
        Me.DivisaFOB.Columna = "DIVISA_FOB"

        Me.IVAImportador = New CampoString
        Me.IVAImportador.Nombre = "CDDTIVA"
        Me.IVAImportador.Columna = "INSCRIPTO_EN_IVA"

        Me.Destinacion = New CampoString
        Me.Destinacion.Nombre = "ISTA"
        Me.Destinacion.Columna = "DESTINACION"

        Me.NombreCompradorVendedor = New CampoString
        Me.NombreCompradorVendedor.Nombre = "LDDTNOMFOD"
        Me.NombreCompradorVendedor.Columna = "COMPRADOR_VENDEDOR"

        ' The three amounts are CampoDouble, while their Divisa counterparts above are
        ' CampoString.
        Me.MontoSeguro = New CampoDouble
        Me.MontoSeguro.Nombre = "MDDTASS"
        Me.MontoSeguro.Columna = "MONTO_SEGURO"

        Me.MontoFlete = New CampoDouble
        Me.MontoFlete.Nombre = "MDDTFLE"
        Me.MontoFlete.Columna = "MONTO_FLETE"

        Me.MontoFOB = New CampoDouble
        Me.MontoFOB.Nombre = "MDDTFOB"
        Me.MontoFOB.Columna = "MONTO_FOB"

        Me.CUITImportador = New CampoString
        Me.CUITImportador.Nombre = "NDDTIMMIOE"
        Me.CUITImportador.Columna = "CUIT_IMPO_EXPO"

        Me.AduanaDestino = New CampoString
        Me.AduanaDestino.Nombre = "CDDTBURDST"
        Me.AduanaDestino.Columna = "ADUANA_DESTINO"

        Me.PaisDestino = New CampoString
        Me.PaisDestino.Nombre = "CDDTPAISDST"
        Me.PaisDestino.Columna = "PAIS_DESTINO"

        Me.CondicionVenta = New CampoString
        Me.CondicionVenta.Nombre = "CDDTINCOTE"
        Me.CondicionVenta.Columna = "CONDICION_VENTA"
    End Sub

#End Region

End Class
