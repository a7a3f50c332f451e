''' <summary>
''' The test assembly started as a program, for the paths that end the whole program: runs Main
''' for the despacho in its first argument, puts its second argument in the output path, presses
''' "Generar Archivo TXT" and prints each message that the program shows.
''' </summary>
Module Proceso
    Sub Main(ByVal Argumentos() As String)
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        InicioTests.Iniciar(New String() {Argumentos(0)}, Nothing, Sub(Ventana, Vista)
                                                                        Ventana.txtRuta.Text = Argumentos(1)
                                                                        Ventana.btnGenerarTXT.PerformClick()
                                                                    End Sub, Eco:=True)
    End Sub
End Module
