Module Main


    <STAThread()>
    Public Function Main(ByVal CmdArgs() As String) As Integer
        Try
            Dim cadenaconexion As String
            Dim datosConexionNet As Alpha.DamNet.DatosConexionNet
            Dim form As New frmGeneracionINI()
            ' With no argument this index throws; the Catch below shows the message and the
            ' program returns 0 without opening the form.
            Sistema.Instancia.Despacho = CmdArgs(0)
            datosConexionNet = New Alpha.DamNet.DatosConexionNet()
            Dim damNetPPP As New Alpha.DamNet.DamNetMain()
            ' HISTORIAL must exist and be SQL Server. Otherwise the program stops here, before
            ' PERSONAL is read.
            datosConexionNet = damNetPPP.getDatosConexion("HISTORIAL")
            If Not datosConexionNet Is Nothing Then
                If datosConexionNet.Tipo = Alpha.DamNet.Tipos.SQLSERVER Then
                    cadenaconexion = datosConexionNet.ConnectionStringNet
                    Sistema.Instancia.ConnectionStringHistorial = cadenaconexion
                Else
                    MsgBox("No se encontró la entidad HISTORIAL, o el tipo no es SQL")
                    Return 0
                End If
            Else
                MsgBox("No se encontró la entidad HISTORIAL, o el tipo no es SQL")
                Return 0
            End If


            datosConexionNet = damNetPPP.getDatosConexion("PERSONAL")
            If Not datosConexionNet Is Nothing Then
                If datosConexionNet.Tipo = Alpha.DamNet.Tipos.SQLSERVER Then
                    cadenaconexion = datosConexionNet.ConnectionStringNet
                    Sistema.Instancia.ConnectionStringPersonal = cadenaconexion
                Else
                    MsgBox("No se encontró la entidad PERSONAL, o el tipo no es SQL")
                    Return 0
                End If
            Else
                MsgBox("No se encontró la entidad PERSONAL, o el tipo no es SQL")
                Return 0
            End If

            ' Reached only after both connection strings are stored on Sistema.Instancia.
            form.ShowDialog()

            Return 0

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Every path returns 0, whether it succeeded, was rejected or threw.
        Return 0
    End Function
End Module
