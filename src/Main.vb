''' <summary>
''' Starts the program. It stores the first command-line argument as Despacho on the shared Sistema
''' instance and looks up the HISTORIAL and PERSONAL connections through
''' DamNetMain.getDatosConexion. Only when both resolve to SQL Server are their connection strings
''' stored and frmGeneracionINI shown modally. A missing entity, a wrong type or an exception shows
''' a message box instead.
''' </summary>
Module Main


    <STAThread()>
    Public Function Main(ByVal CmdArgs() As String) As Integer
        Try
            Dim datosConexionNet As Alpha.DamNet.DatosConexionNet
            Dim form As New frmGeneracionINI()
            ' With no argument, CmdArgs(0) throws, and the Catch reports it in a message box. The
            ' function returns 0 on every path, failures included.
            Sistema.Instancia.Despacho = CmdArgs(0)
            Dim damNet As New Alpha.DamNet.DamNetMain()
            datosConexionNet = damNet.getDatosConexion("HISTORIAL")
            If Not datosConexionNet Is Nothing Then
                If datosConexionNet.Tipo = Alpha.DamNet.Tipos.SQLSERVER Then
                    Sistema.Instancia.ConnectionStringHistorial = datosConexionNet.ConnectionStringNet
                Else
                    MsgBox("No se encontró la entidad HISTORIAL, o el tipo no es SQL")
                    Return 0
                End If
            Else
                MsgBox("No se encontró la entidad HISTORIAL, o el tipo no es SQL")
                Return 0
            End If


            ' Reached only after HISTORIAL resolved to SQL Server, so a bad HISTORIAL stops the
            ' program before PERSONAL is looked up. The same variable is reused for this second
            ' lookup.
            datosConexionNet = damNet.getDatosConexion("PERSONAL")
            If Not datosConexionNet Is Nothing Then
                If datosConexionNet.Tipo = Alpha.DamNet.Tipos.SQLSERVER Then
                    Sistema.Instancia.ConnectionStringPersonal = datosConexionNet.ConnectionStringNet
                Else
                    MsgBox("No se encontró la entidad PERSONAL, o el tipo no es SQL")
                    Return 0
                End If
            Else
                MsgBox("No se encontró la entidad PERSONAL, o el tipo no es SQL")
                Return 0
            End If

            form.ShowDialog()

            Return 0

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return 0
    End Function
End Module
