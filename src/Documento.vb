''' <summary>
''' Holds three CampoString values, Codigo, Referencia and Item, which the constructor creates with
''' fixed Nombre codes and Columna labels and exposes through plain get and set properties.
''' </summary>
Public Class Documento

#Region "Atributos"
    Private c_Codigo As CampoString
    Private c_Referencia As CampoString
    Private c_Item As CampoString
#End Region

#Region "Propiedades"
    Public Property Item() As CampoString
        Get
            Return c_Item
        End Get
        Set(ByVal value As CampoString)
            c_Item = value
        End Set
    End Property
    Public Property Referencia() As CampoString
        Get
            Return c_Referencia
        End Get
        Set(ByVal value As CampoString)
            c_Referencia = value
        End Set
    End Property
    Public Property Codigo() As CampoString
        Get
            Return c_Codigo
        End Get
        Set(ByVal value As CampoString)
            c_Codigo = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' A later setter call replaces the object, and with it the labels set here.
    ''' </summary>
    Public Sub New()
        Me.Codigo = New CampoString
        Me.Codigo.Nombre = "CDVDDOC"
        Me.Codigo.Columna = "CODIGO"

        Me.Referencia = New CampoString
        Me.Referencia.Nombre = "LDVDREFDOC"
        Me.Referencia.Columna = "REFERENCIA"

        ' Item is a CampoString like the other two, not a CampoInteger, although its label is
        ' IDN_ITEM.
        Me.Item = New CampoString
        Me.Item.Nombre = "NART"
        Me.Item.Columna = "IDN_ITEM"
    End Sub

#End Region

End Class
