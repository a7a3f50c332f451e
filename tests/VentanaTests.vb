Imports System.IO
Imports System.Reflection

''' <summary>
''' Tests that start the main window through InicioTests.Iniciar and drive it from the callbacks.
''' </summary>
Public Class VentanaTests

    ''' <summary>
    ''' Flattens the control tree depth-first, putting each child before its own descendants, so
    ''' controls nested in panels are found too.
    ''' </summary>
    Private Shared Function Controles(ByVal Padre As Control) As IEnumerable(Of Control)
        Return Padre.Controls.Cast(Of Control)().SelectMany(Function(Hijo) {Hijo}.Concat(Controles(Hijo)))
    End Function

    <Fact>
    Public Sub ExplorarProponeElArchivoDelDespachoYPoneLaRutaElegida()
        Datos.InsertarCaratula("T-RUTA", "EC01")
        Dim Elegida As String = Path.Combine(Path.GetTempPath(), "T-RUTA-elegida.txt")
        Dim Ruta As String = Nothing

        ' The first lambda gets the main window and the Pantalla; the second handles the file
        ' dialog that Explorar opens.
        InicioTests.Iniciar(New String() {"T-RUTA"}, Nothing,
                            Sub(Ventana, Vista)
                                Ventana.btnExplorar.PerformClick()
                                ' PerformClick returns only after the modal dialog closes, so
                                ' txtRuta already holds the path chosen there.
                                Ruta = Ventana.txtRuta.Text
                            End Sub,
                            Sub(Dialogo)
                                ' The proposed file name is the despacho plus ".txt"; Single fails
                                ' unless exactly one combo box shows it.
                                Controles(Dialogo).OfType(Of ComboBox)().Single(Function(Nombre) Nombre.Text = "T-RUTA.txt").Text = Elegida
                                Controles(Dialogo).OfType(Of Button)().Single(Function(Boton) Boton.Text = "Save").PerformClick()
                            End Sub)

        Assert.Equal(Elegida, Ruta)
    End Sub

    ''' <summary>
    ''' Each picker lists its table; Aceptar and a double-click copy the chosen row's first cell into
    ''' the main window, and Aceptar with no row chosen leaves the field as it was.
    ''' </summary>
    <Theory>
    <InlineData("despadu", "cuit, Nombre", "btnBuscarDespachante", GetType(frmBuscarDespachantes), "txtCUITDespachante")>
    <InlineData("Clientes", "cuit, Nombre", "btnBuscarImportadorExportador", GetType(frmBuscarImportadorExportador), "txtCUITImportadorExportador")>
    <InlineData("Aduana", "codigo, descripcion", "btnBuscarAduana", GetType(frmBuscarAduana), "txtAduana")>
    <InlineData("STA", "id, descripcion", "btnBuscarSubRegimen", GetType(frmBuscarSubRegimen), "txtSubRegimen")>
    Public Sub CadaBuscadorListaSuTablaYCopiaLaFilaElegida(ByVal Tabla As String, ByVal Columnas As String, ByVal Boton As String, ByVal Buscador As Type, ByVal Campo As String)
        Datos.InsertarCaratula("T-BUSCAR", "EC01")
        ' Split takes the first listed column, the key ("cuit" from "cuit, Nombre"), to remove
        ' leftover T- rows before inserting T-1 and T-2.
        Datos.Ejecutar("PERSONAL", "DELETE FROM " & Tabla & " WHERE " & Columnas.Split(","c)(0) & " LIKE @p0", "T-%")
        Datos.Insertar("PERSONAL", Tabla, Columnas, "T-1", "Uno")
        Datos.Insertar("PERSONAL", Tabla, Columnas, "T-2", "Dos")
        Dim Listadas As New List(Of String)
        Dim Copiados As New List(Of String)

        InicioTests.Iniciar(New String() {"T-BUSCAR"}, Nothing,
            Sub(Ventana, Vista)
                ' Pass 1 picks T-2 and presses Aceptar, pass 2 double-clicks T-1, and pass 3
                ' presses Aceptar with nothing selected, so the field should still hold T-1.
                For Each Forma As String In {"Aceptar", "DobleClic", "SinFila"}
                    DirectCast(Ventana.Controls(Boton), Button).PerformClick()
                    Dim Lista As Form = Nothing
                    Vista.Esperar(Function()
                                      Lista = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType() Is Buscador AndAlso f.Visible)
                                      Return Lista IsNot Nothing
                                  End Function)
                    Dim Grilla As DataGridView = Lista.Controls.OfType(Of DataGridView)().Single()
                    Dim Filas As List(Of DataGridViewRow) = Grilla.Rows.Cast(Of DataGridViewRow)().ToList()
                    ' Only T- rows are kept, so other rows in the table do not matter; three
                    ' passes list each test row three times.
                    Listadas.AddRange(Filas.Where(Function(Fila) CStr(Fila.Cells(0).Value).StartsWith("T-")).Select(Function(Fila) CStr(Fila.Cells(0).Value & " " & Fila.Cells(1).Value)))
                    ' Clearing the selection first keeps the grid's default current row from
                    ' counting as chosen, which the SinFila pass needs.
                    Grilla.ClearSelection()
                    If Forma = "Aceptar" Then
                        Filas.First(Function(Fila) CStr(Fila.Cells(0).Value) = "T-2").Selected = True
                        DirectCast(Lista.Controls("btnAceptar"), Button).PerformClick()
                    ElseIf Forma = "DobleClic" Then
                        Filas.First(Function(Fila) CStr(Fila.Cells(0).Value) = "T-1").Selected = True
                        ' OnDoubleClick is protected, so it is invoked through reflection to raise
                        ' the grid's DoubleClick event.
                        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grilla, New Object() {EventArgs.Empty})
                    Else
                        DirectCast(Lista.Controls("btnAceptar"), Button).PerformClick()
                    End If
                    ' The field is read only after the picker is disposed, once it has copied its
                    ' row.
                    Vista.Esperar(Function() Lista.IsDisposed)
                    Copiados.Add(Ventana.Controls(Campo).Text)
                Next
            End Sub)

        ' The rows are sorted first, so the order of the grid does not matter.
        Assert.Equal({"T-1 Uno", "T-1 Uno", "T-1 Uno", "T-2 Dos", "T-2 Dos", "T-2 Dos"}, Listadas.OrderBy(Function(Fila) Fila))
        Assert.Equal({"T-2", "T-1", "T-1"}, Copiados)
    End Sub

    Private Shared Sub Xdotool(ByVal Argumentos As String)
        ' The "timeout 20" wrapper ends a hung xdotool call after twenty seconds.
        Dim Inicio As New ProcessStartInfo("timeout", "20 xdotool " & Argumentos)
        Inicio.UseShellExecute = False
        Inicio.RedirectStandardOutput = True
        Using Orden As Process = Process.Start(Inicio)
            ' Reading the output to the end before WaitForExit keeps a full pipe from blocking
            ' xdotool.
            Orden.StandardOutput.ReadToEnd()
            Orden.WaitForExit()
        End Using
    End Sub

    <Fact>
    Public Sub EscapeCierraElPrograma()
        Datos.InsertarCaratula("T-ESCAPE", "EC01")

        ' The test assembly runs as a separate mono process with despacho T-ESCAPE, so ending that
        ' program does not end the test run.
        Using Programa As Process = Process.Start("mono", """" & GetType(Sistema).Assembly.Location & """ T-ESCAPE")
            Try
                ' With --sync, xdotool waits until a window with this title exists.
                Xdotool("search --sync --name ""Regenerar Transferencia""")
                Dim Limite As Date = Now.AddSeconds(20)
                ' Escape is sent again every half second until the program exits or twenty seconds
                ' pass, so a key that arrives before the window is ready is not the only try.
                Do
                    Xdotool("key Escape")
                Loop Until Programa.WaitForExit(500) OrElse Now > Limite

                Assert.True(Programa.HasExited)
                Assert.Equal(0, Programa.ExitCode)
            Finally
                ' Killing the process in Finally keeps a program that did not exit from outliving
                ' the test.
                If Not Programa.HasExited Then Programa.Kill()
            End Try
        End Using
    End Sub
End Class
