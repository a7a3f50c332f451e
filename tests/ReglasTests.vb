Public Class ReglasTests

    <Theory>
    <InlineData("", False)>
    <InlineData("20X11111112", False)>
    <InlineData("20111111112", True)>
    Public Sub ValidarCuitRechazaElVacioYElQueLlevaX(ByVal Cuit As String, ByVal Valido As Boolean)
        Assert.Equal(Valido, Sistema.Instancia.ValidarCuit(Cuit))
    End Sub

    <Fact>
    Public Sub EjecutarQueryCambiaLosNulosDelTextoPorVacioYLosDelNumeroPorCero()
        Dim Sql As New clsSQL(Datos.Conexion("HISTORIAL"))

        Sql.EjecutarQuery("SELECT CAST(NULL AS varchar(10)) AS TEXTO, CAST(NULL AS numeric(18, 2)) AS MONTO, CAST(NULL AS int) AS ENTERO")

        Dim Fila As DataRow = Sql.DataSet.Tables(0).Rows(0)
        Assert.Equal(New Object() {"", 0D, 0}, Fila.ItemArray)
    End Sub
End Class
