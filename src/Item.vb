''' <summary>
''' Holds one item's fields, each a CampoString or CampoDouble. The constructor creates every field
''' and tags it with a short code in Nombre and a column name in Columna, so no property starts
''' null. The monetary amounts, net weight, unit price and declared quantity use CampoDouble, while
''' CantidadEstadistica is a CampoString. PosicionArancelaria reads and writes the field
''' c_PosicionArancelariaNCMSIM. Every property is a plain pass-through: assigning a new object
''' replaces the tagged one, and its Nombre and Columna are lost unless the caller sets them again.
''' </summary>
Public Class Item
    Private c_Calidad As CampoString
    Private c_Regalias, c_PaisProvinciaOrigen, c_PaisProcedencia, c_Tipo As CampoString
    Private c_UnidadDeclarada, c_EstadoMercaderia, c_PosicionArancelariaNCMSIM As CampoString
    Private c_MontoAjusteIncluirDivisa, c_MontoSeguroDivisa, c_MontoFleteDivisa, c_MontoFobDivisa, c_MontoFobDolar, c_PrecioUnitario As CampoDouble
    Private c_NumeroExternoItem As CampoString
    Private c_PesoNetoKilos As CampoDouble
    Private c_CantidadDeclarada As CampoDouble
    Private c_CantidadEstadistica As CampoString
    Private c_ExistenciaSubItem As CampoString


    Public Property ExistenciaSubItem() As CampoString
        Get
            Return c_ExistenciaSubItem
        End Get
        Set(ByVal value As CampoString)
            c_ExistenciaSubItem = value
        End Set
    End Property
    Public Property CantidadEstadistica() As CampoString
        Get
            Return c_CantidadEstadistica
        End Get
        Set(ByVal value As CampoString)
            c_CantidadEstadistica = value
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
    Public Property PesoNetoKilos() As CampoDouble
        Get
            Return c_PesoNetoKilos
        End Get
        Set(ByVal value As CampoDouble)
            c_PesoNetoKilos = value
        End Set
    End Property
    Public Property NumeroExternoItem() As CampoString
        Get
            Return c_NumeroExternoItem
        End Get
        Set(ByVal value As CampoString)
            c_NumeroExternoItem = value
        End Set
    End Property
    Public Property MontoFobDivisa() As CampoDouble
        Get
            Return c_MontoFobDivisa
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoFobDivisa = value
        End Set
    End Property
    Public Property MontoFobDolar() As CampoDouble
        Get
            Return c_MontoFobDolar
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoFobDolar = value
        End Set
    End Property
    Public Property PrecioUnitario() As CampoDouble
        Get
            Return c_PrecioUnitario
        End Get
        Set(ByVal value As CampoDouble)
            c_PrecioUnitario = value
        End Set
    End Property
    Public Property MontoFleteDivisa() As CampoDouble
        Get
            Return c_MontoFleteDivisa
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoFleteDivisa = value
        End Set
    End Property
    Public Property MontoSeguroDivisa() As CampoDouble
        Get
            Return c_MontoSeguroDivisa
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoSeguroDivisa = value
        End Set
    End Property
    Public Property MontoAjusteIncluirDivisa() As CampoDouble
        Get
            Return c_MontoAjusteIncluirDivisa
        End Get
        Set(ByVal value As CampoDouble)
            c_MontoAjusteIncluirDivisa = value
        End Set
    End Property
    Public Property PosicionArancelaria() As CampoString
        Get
            Return c_PosicionArancelariaNCMSIM
        End Get
        Set(ByVal value As CampoString)
            c_PosicionArancelariaNCMSIM = value
        End Set
    End Property
    Public Property EstadoMercaderia() As CampoString
        Get
            Return c_EstadoMercaderia
        End Get
        Set(ByVal value As CampoString)
            c_EstadoMercaderia = value
        End Set
    End Property
    Public Property UnidadDeclarada() As CampoString
        Get
            Return c_UnidadDeclarada
        End Get
        Set(ByVal value As CampoString)
            c_UnidadDeclarada = value
        End Set
    End Property
    Public Property Tipo() As CampoString
        Get
            Return c_Tipo
        End Get
        Set(ByVal value As CampoString)
            c_Tipo = value
        End Set
    End Property
    Public Property PaisProcedencia() As CampoString
        Get
            Return c_PaisProcedencia
        End Get
        Set(ByVal value As CampoString)
            c_PaisProcedencia = value
        End Set
    End Property
    Public Property PaisProvinciaOrigen() As CampoString
        Get
            Return c_PaisProvinciaOrigen
        End Get
        Set(ByVal value As CampoString)
            c_PaisProvinciaOrigen = value
        End Set
    End Property
    Public Property Regalias() As CampoString
        Get
            Return c_Regalias
        End Get
        Set(ByVal value As CampoString)
            c_Regalias = value
        End Set
    End Property
    Public Property Calidad() As CampoString
        Get
            Return c_Calidad
        End Get
        Set(ByVal value As CampoString)
            c_Calidad = value
        End Set
    End Property
    Public Sub New()
        Me.Calidad = New CampoString
        Me.Calidad.Nombre = "CARTCALDST"
        Me.Calidad.Columna = "CALIDAD_DISTINTA_STANDAR"

        Me.Regalias = New CampoString
        Me.Regalias.Nombre = "CARTPAGREG"
        Me.Regalias.Columna = "PAGO_REGALIAS"

        Me.PaisProvinciaOrigen = New CampoString
        Me.PaisProvinciaOrigen.Nombre = "CARTPAYORI"
        Me.PaisProvinciaOrigen.Columna = "PAIS_ORIGEN"

        Me.PaisProcedencia = New CampoString
        Me.PaisProcedencia.Nombre = "CARTPAYPRC"
        Me.PaisProcedencia.Columna = "PAIS_PROCEDENCIA"

        Me.Tipo = New CampoString
        Me.Tipo.Nombre = "CARTTYP"
        Me.Tipo.Columna = "TIPO_ITEM"

        Me.UnidadDeclarada = New CampoString
        Me.UnidadDeclarada.Nombre = "CARTUNTDCL"
        Me.UnidadDeclarada.Columna = "UNIDAD_DECLARADA"

        Me.EstadoMercaderia = New CampoString
        Me.EstadoMercaderia.Nombre = "CARTUSO"
        Me.EstadoMercaderia.Columna = "ESTADO_MERCADERIA"

        Me.PosicionArancelaria = New CampoString
        Me.PosicionArancelaria.Nombre = "IESPNCE"
        Me.PosicionArancelaria.Columna = "POSICION_ARANCELARIA"

        Me.MontoAjusteIncluirDivisa = New CampoDouble
        Me.MontoAjusteIncluirDivisa.Nombre = "MARTAJUINC"
        Me.MontoAjusteIncluirDivisa.Columna = "AJUSTE_A_INCLUIR"

        Me.MontoSeguroDivisa = New CampoDouble
        Me.MontoSeguroDivisa.Nombre = "MARTASS"
        Me.MontoSeguroDivisa.Columna = "MONTO_SEGURO"

        Me.MontoFleteDivisa = New CampoDouble
        Me.MontoFleteDivisa.Nombre = "MARTFLE"
        Me.MontoFleteDivisa.Columna = "MONTO_FLETE"

        Me.MontoFobDivisa = New CampoDouble
        Me.MontoFobDivisa.Nombre = "MARTFOB"
        Me.MontoFobDivisa.Columna = "MONTO_FOB_DIV"

        Me.MontoFobDolar = New CampoDouble
        Me.MontoFobDolar.Nombre = "MARTFOBDOL"
        Me.MontoFobDolar.Columna = "MONTO_FOB_DOL"

        Me.PrecioUnitario = New CampoDouble
        Me.PrecioUnitario.Nombre = "MARTUNITAR"
        Me.PrecioUnitario.Columna = "PRECIO_UNITARIO"

        Me.NumeroExternoItem = New CampoString
        Me.NumeroExternoItem.Nombre = "NARTEXT"
        Me.NumeroExternoItem.Columna = "NRO_ITEM"

        Me.PesoNetoKilos = New CampoDouble
        Me.PesoNetoKilos.Nombre = "QARTKGRNET"
        Me.PesoNetoKilos.Columna = "PESO_NETO_KGR"

        Me.CantidadDeclarada = New CampoDouble
        Me.CantidadDeclarada.Nombre = "QARTUNTDCL"
        Me.CantidadDeclarada.Columna = "CANTIDAD_DECLARADA"

        Me.CantidadEstadistica = New CampoString
        Me.CantidadEstadistica.Nombre = "QARTUNTEST"
        Me.CantidadEstadistica.Columna = "CANTIDAD_ESTADISTICA"

        Me.ExistenciaSubItem = New CampoString
        Me.ExistenciaSubItem.Nombre = "CARTSBITEM"
        Me.ExistenciaSubItem.Columna = "EXISTENCIA_SUBITEM"

    End Sub
End Class
