Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Tests of clsSQL, clsLectorEscritorArchivoTexto and ValidarCuit; the database tests connect
''' through Datos.Conexion("HISTORIAL").
''' </summary>
Public Class ReglasTests

    <Theory>
    <InlineData("", False)>
    <InlineData("20X11111112", False)>
    <InlineData("20111111112", True)>
    Public Sub ValidarCuitRechazaElVacioYElQueLlevaX(ByVal Cuit As String, ByVal Valido As Boolean)
        ' The cases cover an empty CUIT, an eleven-character CUIT with an X in it, and eleven
        ' digits, which is accepted.
        Assert.Equal(Valido, Sistema.Instancia.ValidarCuit(Cuit))
    End Sub

    <Fact>
    Public Sub EjecutarQueryCambiaLosNulosDelTextoPorVacioYLosDelNumeroPorCero()
        Dim Sql As New clsSQL(Datos.Conexion("HISTORIAL"))

        ' Each NULL is cast so the column gets a type: the text column must come back as "", the
        ' numeric as 0D and the int as 0.
        Sql.EjecutarQuery("SELECT CAST(NULL AS varchar(10)) AS TEXTO, CAST(NULL AS numeric(18, 2)) AS MONTO, CAST(NULL AS int) AS ENTERO")

        Dim Fila As DataRow = Sql.DataSet.Tables(0).Rows(0)
        ' ItemArray holds boxed values, so Decimal 0 and Integer 0 are not equal; each column must
        ' keep its own type.
        Assert.Equal(New Object() {"", 0D, 0}, Fila.ItemArray)
    End Sub

    <Fact>
    Public Sub LaClaveConPuntoYComaNoCambiaElCatalogo()
        Dim Conexion As New SqlConnectionStringBuilder(Datos.Conexion("HISTORIAL"))

        ' The password carries ";Initial Catalog=PERSONAL"; the assertion reads the catalog back
        ' from the connection string that clsSQL builds.
        Dim Sql As New clsSQL(Conexion.DataSource, "HISTORIAL", Conexion.UserID, "x;Initial Catalog=PERSONAL")

        Assert.Equal("HISTORIAL", New SqlConnectionStringBuilder(Sql.ConnectionString).InitialCatalog)
    End Sub

    ''' <summary>
    ''' A call that the server rejects leaves the connection closed, so the next query on the same
    ''' object runs; an empty OUT parameter reaches the server.
    ''' </summary>
    <Theory>
    <InlineData("EjecutarQuery")>
    <InlineData("LlamarStoredProcedure")>
    <InlineData("LlamarStoredProcedureConSalida")>
    Public Sub UnaLlamadaRechazadaDejaLaConexionCerrada(ByVal Llamada As String)
        Dim Sql As New clsSQL(Datos.Conexion("HISTORIAL"))
        Dim Nombres As New Collection, Valores As New Collection, Tipos As New Collection
        ' The three collections are read by position, so index 1 of each gives one parameter's
        ' name, value and direction.
        Nombres.Add("@Salida") : Valores.Add("") : Tipos.Add("OUT")
        Sql.InicializarParametros()

        Assert.Throws(Of SqlException)(Sub()
                                           If Llamada = "EjecutarQuery" Then
                                               Sql.EjecutarQuery("SELECT * FROM NO_EXISTE")
                                           ElseIf Llamada = "LlamarStoredProcedure" Then
                                               Sql.LlamarStoredProcedure("NO_EXISTE")
                                           Else
                                               Sql.LlamarStoredProcedure("NO_EXISTE", Nombres, Valores, Tipos)
                                           End If
                                       End Sub)
        ' This query runs on the same object, so it succeeds only if the failed call did not leave
        ' the connection open.
        Sql.EjecutarQuery("SELECT 1 AS UNO")

        Assert.Equal(1, Sql.DataSet.Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ElArchivoSeAbreParaLeerYEscribirALaVez()
        Dim Ruta As String = Path.GetTempFileName()
        Try
            ' With both flags True, one object both writes and reads the same file.
            Dim Archivo As New clsLectorEscritorArchivoTexto(Ruta, True, True)

            Archivo.EscribirLinea("[DDT]")
            Archivo.GuardarArchivo()

            Assert.Equal("[DDT]", Archivo.LeerLinea())
            ' The reader is closed before File.Delete in the Finally.
            Archivo.Lector.Close()
        Finally
            File.Delete(Ruta)
        End Try
    End Sub
End Class
