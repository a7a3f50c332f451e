''' <summary>
''' Describes a Ventaja entry as two CampoString fields, a code and an item number. The constructor
''' sets each field's short code and column name. Item uses the same NART and IDN_ITEM pair as
''' SubItem.NumeroItem.
''' </summary>
Public Class Ventaja
    Private c_Codigo As CampoString
    Private c_Item As CampoString

    Public Property Item() As CampoString
        Get
            Return c_Item
        End Get
        Set(ByVal Value As CampoString)
            c_Item = Value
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


    Public Sub New()
        Codigo = New CampoString
        Codigo.Nombre = "CSRG"
        Codigo.Columna = "CODIGO"

        Item = New CampoString
        Item.Nombre = "NART"
        Item.Columna = "IDN_ITEM"

    End Sub

End Class
