''' <summary>
''' Holds process-wide state in one lazily created instance reached through Instancia. That state is
''' the Despacho value and the HISTORIAL and PERSONAL connection strings that Main fills before
''' showing its form, plus DataSet slots that stay Nothing until some caller assigns them. Every
''' property simply stores and returns its field with no checks. ValidarCuit is the only logic.
''' </summary>
Public Class Sistema
    Private c_Despacho As String
    Private c_ConnectionStringHistorial As String
    Private c_ConnectionStringPersonal As String
    Private Shared c_Instancia As Sistema
    Private c_Despachantes As DataSet
    Private c_ImportadoresExportadores As DataSet
    Private c_SubRegimen As DataSet
    Private c_Aduanas As DataSet

    Public Property ImportadoresExportadores() As DataSet
        Get
            Return c_ImportadoresExportadores
        End Get
        Set(ByVal Value As DataSet)
            c_ImportadoresExportadores = Value
        End Set
    End Property


    Public Property Despachantes() As DataSet
        Get
            Return c_Despachantes
        End Get
        Set(ByVal Value As DataSet)
            c_Despachantes = Value
        End Set
    End Property
    Public Property ConnectionStringPersonal() As String
        Get
            Return c_ConnectionStringPersonal
        End Get
        Set(ByVal Value As String)
            c_ConnectionStringPersonal = Value
        End Set
    End Property


    Public Property ConnectionStringHistorial() As String
        Get
            Return c_ConnectionStringHistorial
        End Get
        Set(ByVal Value As String)
            c_ConnectionStringHistorial = Value
        End Set
    End Property


    Public Property Despacho() As String
        Get
            Return c_Despacho
        End Get
        Set(ByVal Value As String)
            c_Despacho = Value
        End Set
    End Property


    Public Property Aduanas() As DataSet
        Get
            Return c_Aduanas
        End Get
        Set(ByVal Value As DataSet)
            c_Aduanas = Value
        End Set
    End Property


    Public Shared ReadOnly Property Instancia() As Sistema
        Get
            ' The first access creates the instance and later accesses return that same object, so
            ' values Main sets are seen by every later reader.
            If c_Instancia Is Nothing Then
                c_Instancia = New Sistema
            End If
            Return c_Instancia
        End Get
    End Property

    Public Property SubRegimen() As DataSet
        Get
            Return c_SubRegimen
        End Get
        Set(ByVal Value As DataSet)
            c_SubRegimen = Value
        End Set
    End Property


    Public Function ValidarCuit(ByVal CUIT As String) As Boolean
        ' Rejects an empty string or any string containing "X", and accepts everything else,
        ' non-digit text included. Nothing equals "" in VB, so it is rejected too. Or mixes
        ' Boolean and Integer here: for "20X", InStr gives 3, 0 Or 3 is 3, and non-zero counts as
        ' True, so it fails. For "20", 0 Or 0 is 0, so it passes.
        If CUIT = "" Or InStr(CUIT, "X") Then
            Return False
        End If
        Return True

    End Function

End Class
