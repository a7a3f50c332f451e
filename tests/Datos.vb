Imports System.Data.SqlClient

''' <summary>
''' Puts a test's own rows in through the SQL Server stand-in, in the catalogs that the DamNet
''' settings name.
''' </summary>
Friend Module Datos
    Private ReadOnly TablasDespacho() As String = {"CARATULA_INFORMACION_COMPLEMENTARIAS", "CARATULA_BULTOS", "CARATULA_TERCEROS", "CARATULA_DOCUMENTOS", "ITEMS_ARTICULOS", "ITEMS_INFORMACION_COMPLEMENTARIAS", "ITEMS_VENTAJAS", "ITEMS_DOCUMENTOS", "ITEMS_SUBITEMS"}

    Public Function Conexion(ByVal Catalogo As String) As String
        Return New Alpha.DamNet.DamNetMain().getDatosConexion(Catalogo).ConnectionStringNet
    End Function

    ''' <summary>
    ''' Runs Sql with @p0, @p1... standing for Valores, each sent as text, Nothing as NULL.
    ''' </summary>
    Public Sub Ejecutar(ByVal Catalogo As String, ByVal Sql As String, ByVal ParamArray Valores() As String)
        Using Enlace As New SqlConnection(Conexion(Catalogo)), Comando As New SqlCommand(Sql, Enlace)
            For i As Integer = 0 To Valores.Length - 1
                Comando.Parameters.Add("@p" & i, SqlDbType.NVarChar, 100).Value = If(Valores(i), CObj(DBNull.Value))
            Next
            Enlace.Open()
            Comando.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Insertar(ByVal Catalogo As String, ByVal Tabla As String, ByVal Columnas As String, ByVal ParamArray Valores() As String)
        Dim Marcas As IEnumerable(Of String) = Valores.Select(Function(v, i) "@p" & i)
        Ejecutar(Catalogo, "INSERT INTO " & Tabla & " (" & Columnas & ") VALUES (" & String.Join(", ", Marcas) & ")", Valores)
    End Sub

    ''' <summary>
    ''' Removes every row of a despacho from HISTORIAL, so that a test starts from its own rows.
    ''' </summary>
    Public Sub BorrarDespacho(ByVal Despacho As String)
        Ejecutar("HISTORIAL", "DELETE FROM CARATULA_CARATULA WHERE DESPACHO = @p0", Despacho)
        For Each Tabla As String In TablasDespacho
            Ejecutar("HISTORIAL", "DELETE FROM " & Tabla & " WHERE IDN_DESPACHO = @p0", Despacho)
        Next
    End Sub

    Public Sub InsertarCaratula(ByVal Despacho As String, ByVal Destinacion As String)
        BorrarDespacho(Despacho)
        Insertar("HISTORIAL", "CARATULA_CARATULA", "DESPACHO, CUIT_DESPACHANTE, CUIT_IMPO_EXPO, COD_ADUANA, DESTINACION", Despacho, "20111111112", "30222222223", "001", Destinacion)
    End Sub
End Module
