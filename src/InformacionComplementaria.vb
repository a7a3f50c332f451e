''' <summary>
''' Describes one complementary-data record as four CampoString fields. The constructor creates each
''' field and pairs it with a short field name in Nombre and a column name in Columna, so a new
''' instance has no null field. The setters replace the whole CampoString object, so an assigned
''' field carries only the names its caller gave it. EsValido ignores the instance and returns False
''' only when the text is exactly "DJAI-MOTIVO-OTRO"; any other text gives True.
''' </summary>
Public Class InformacionComplementaria
    Private c_Codigo, c_Tipo, c_Valor, c_Item As CampoString
    Public Property Item() As CampoString
        Get
            Return c_Item
        End Get
        Set(ByVal value As CampoString)
            c_Item = value
        End Set
    End Property
    Public Property valor() As CampoString
        Get
            Return c_Valor
        End Get
        Set(ByVal value As CampoString)
            c_Valor = value
        End Set
    End Property

    Public Property Codigo() As CampoString
        Get
            Return c_Codigo
        End Get
        Set(ByVal Value As CampoString)
            c_Codigo = Value
        End Set
    End Property
    Public Property Tipo() As CampoString
        Get
            Return c_Tipo
        End Get
        Set(ByVal Value As CampoString)
            c_Tipo = Value
        End Set
    End Property
    Public Sub New()
        Me.Codigo = New CampoString
        Me.Codigo.Nombre = "CCPL"
        Me.Codigo.Columna = "CODIGO"

        Me.Tipo = New CampoString
        Me.Tipo.Nombre = "ICPLDIF"
        Me.Tipo.Columna = "SUFIJO_DATO_COMP"

        Me.valor = New CampoString
        Me.valor.Nombre = "MCPL"
        Me.valor.Columna = "VALOR"

        Me.Item = New CampoString
        Me.Item.Nombre = "NART"
        Me.Item.Columna = "IDN_ITEM"
    End Sub
    Public Function EsValido(ByVal Valor As String) As Boolean
        If Valor = "DJAI-MOTIVO-OTRO" Then
            Return False
        End If
        Return True
    End Function
End Class
