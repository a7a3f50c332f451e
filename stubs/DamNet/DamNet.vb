' Stand-in for the in-house connection library Alpha.DamNet, which cannot be had here.
' Each entity is looked up in a plain settings file, one line per entity:
'     ENTIDAD|TIPO|cadena de conexion
' TIPO is a name of Tipos. Blank lines and lines starting with # are skipped. The file is the one
' named by the DAMNET_CONFIG environment variable, else DamNet.config beside the executable.
Namespace Alpha.DamNet

    Public Enum Tipos
        SQLSERVER
        ORACLE
    End Enum

    Public Class DatosConexionNet
        Public Tipo As Tipos
        Public ConnectionStringNet As String
    End Class

    Public Class DamNetMain
        ''' <summary>
        ''' The entity's type and connection string, or Nothing when the file does not name it.
        ''' </summary>
        Public Function getDatosConexion(ByVal Entidad As String) As DatosConexionNet
            Dim Archivo As String = Environment.GetEnvironmentVariable("DAMNET_CONFIG")
            If String.IsNullOrEmpty(Archivo) Then
                Archivo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DamNet.config")
            End If
            For Each Linea As String In File.ReadAllLines(Archivo)
                Dim Partes() As String = Linea.Trim().Split(New Char() {"|"c}, 3)
                If Partes.Length = 3 AndAlso Not Partes(0).StartsWith("#") AndAlso String.Equals(Partes(0).Trim(), Entidad, StringComparison.OrdinalIgnoreCase) Then
                    Dim Datos As New DatosConexionNet()
                    Datos.Tipo = CType([Enum].Parse(GetType(Tipos), Partes(1).Trim(), True), Tipos)
                    Datos.ConnectionStringNet = Partes(2).Trim()
                    Return Datos
                End If
            Next
            Return Nothing
        End Function
    End Class

End Namespace
