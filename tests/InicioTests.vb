Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests Main's start-up through Iniciar, which the generation tests also use. Iniciar swaps
''' DAMNET_CONFIG for a temporary settings file when settings are given, runs Main while a Pantalla
''' hands each shown window to a callback, then restores the variable and rethrows any failure from
''' the callback. Parallel runs are disabled because the environment variable and shared instances
''' such as Sistema.Instancia belong to the whole process. The theories check that a missing
''' argument, or an entity that is absent or of the wrong type, yields one message and no window. A
''' good start must store both connection strings and preload the window's fields.
''' </summary>
Public Class InicioTests

    ''' <summary>
    ''' Runs Main with the given arguments while a Pantalla answers its message boxes. EnLaVentana
    ''' acts on the main window once it is shown, which is then closed; EnOtra on any other window.
    ''' Configuracion, when given, is the DamNet settings file for this run.
    ''' </summary>
    Friend Shared Function Iniciar(ByVal Argumentos() As String, ByVal Configuracion As String, Optional ByVal EnLaVentana As Action(Of frmGeneracionINI, Pantalla) = Nothing, Optional ByVal EnOtra As Action(Of Form) = Nothing, Optional ByVal Eco As Boolean = False) As Pantalla
        ' Saved so that the variable can be restored after the run and later tests see the same
        ' settings.
        Dim Anterior As String = Environment.GetEnvironmentVariable("DAMNET_CONFIG")
        Dim Archivo As String = Nothing
        If Configuracion IsNot Nothing Then
            Archivo = Path.GetTempFileName()
            File.WriteAllText(Archivo, Configuracion)
            Environment.SetEnvironmentVariable("DAMNET_CONFIG", Archivo)
        End If
        ' Any failure inside the callback is kept here and rethrown only after the cleanup in
        ' Finally has run.
        Dim Falla As Exception = Nothing
        Dim Vista As Pantalla = Nothing
        ' The lambda captures the variable Vista, which holds this Pantalla by the time any window
        ' is shown.
        Vista = New Pantalla(Sub(Ventana)
                                 Try
                                     If TypeOf Ventana Is frmGeneracionINI Then
                                         If EnLaVentana IsNot Nothing Then EnLaVentana(DirectCast(Ventana, frmGeneracionINI), Vista)
                                     ElseIf EnOtra IsNot Nothing Then
                                         EnOtra(Ventana)
                                     End If
                                 Catch ex As Exception
                                     Falla = ex
                                 Finally
                                     ' The main window is closed whether or not the action threw,
                                     ' unless it is already disposed.
                                     If TypeOf Ventana Is frmGeneracionINI AndAlso Not Ventana.IsDisposed Then Ventana.Close()
                                 End Try
                             End Sub, Eco)
        Try
            Global.RegenerarTxtMaria.Main.Main(Argumentos)
        Finally
            Vista.Dispose()
            ' Main's window, shown or not, is disposed here rather than by a finalizer at unload.
            frmGeneracionINI.Instancia.Dispose()
            If Archivo IsNot Nothing Then
                Environment.SetEnvironmentVariable("DAMNET_CONFIG", Anterior)
                File.Delete(Archivo)
            End If
        End Try
        ' ExceptionDispatchInfo rethrows the callback's exception with its original stack trace.
        If Falla IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Falla).Throw()
        Return Vista
    End Function

    <Theory>
    <InlineData("", "HISTORIAL|SQLSERVER|Data Source=x" & vbLf & "PERSONAL|SQLSERVER|Data Source=x", "")>
    <InlineData("1", "PERSONAL|SQLSERVER|Data Source=x", "No se encontró la entidad HISTORIAL, o el tipo no es SQL")>
    <InlineData("1", "HISTORIAL|SQLSERVER|Data Source=x" & vbLf & "PERSONAL|ORACLE|Data Source=x", "No se encontró la entidad PERSONAL, o el tipo no es SQL")>
    Public Sub ElInicioRechazadoLoDiceYNoAbreLaVentana(ByVal Despacho As String, ByVal Configuracion As String, ByVal Mensaje As String)
        Dim Argumentos() As String = If(Despacho = "", New String() {}, New String() {Despacho})
        ' With no argument, the expected text is the default message of an
        ' IndexOutOfRangeException.
        If Mensaje = "" Then Mensaje = New IndexOutOfRangeException().Message

        Dim Vista As Pantalla = Iniciar(Argumentos, Configuracion)

        Assert.Equal(New String() {Mensaje}, Vista.Mensajes)
        ' Asserts that Main stopped before showing the window.
        Assert.False(Vista.Vio(Of frmGeneracionINI)())
    End Sub

    <Fact>
    Public Sub ElInicioGuardaAmbasConexionesYAbreLaVentana()
        Datos.InsertarCaratula("T-INICIO", "EC01")

        Dim Vista As Pantalla = Iniciar(New String() {"T-INICIO"}, Nothing)

        Assert.True(Vista.Vio(Of frmGeneracionINI)())
        Assert.Empty(Vista.Mensajes)
        ' Main must keep the despacho argument and both connection strings exactly as DamNet gives
        ' them for each entity.
        Assert.Equal("T-INICIO", Sistema.Instancia.Despacho)
        Assert.Equal(Datos.Conexion("HISTORIAL"), Sistema.Instancia.ConnectionStringHistorial)
        Assert.Equal(Datos.Conexion("PERSONAL"), Sistema.Instancia.ConnectionStringPersonal)
    End Sub

    <Theory>
    <InlineData("T-PRECARGA", True)>
    <InlineData("T-NOESTA", False)>
    Public Sub LaVentanaSePrecargaConElDespacho(ByVal Despacho As String, ByVal Existe As Boolean)
        Datos.BorrarDespacho(Despacho)
        If Existe Then Datos.InsertarCaratula(Despacho, "EC01")
        Dim Campos() As String = Nothing

        Iniciar(New String() {Despacho}, Nothing, Sub(Ventana, Vista) Campos = New String() {Ventana.txtCUITDespachante.Text, Ventana.txtCUITImportadorExportador.Text, Ventana.txtAduana.Text, Ventana.txtSubRegimen.Text, Ventana.txtRuta.Text})

        Dim Valores() As String = If(Existe, New String() {"20111111112", "30222222223", "001", "EC01"}, New String() {"", "", "", ""})
        ' Fields come from the despacho's header row, or are left empty when it is absent. The
        ' path is always C:\PASAJE\ plus the despacho and .txt.
        Assert.Equal(Valores.Concat({"C:\PASAJE\" & Despacho & ".txt"}), Campos)
    End Sub
End Class
