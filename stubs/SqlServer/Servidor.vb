' Stand-in for SQL Server, which cannot be had here. A small TDS server on 127.0.0.1 that serves
' what the program's SqlClient sends: PRELOGIN (no encryption), LOGIN7, SQL batches and
' sp_executesql calls. Each batch is handed on to PostgreSQL through Npgsql, in the database that
' the login's Initial Catalog names, with the login's user and password; the rows come back as TDS
' with their real types, and a PostgreSQL error as a TDS error.
' Settings: TDS_PUERTO, the port (14330 when unset), and TDS_POSTGRES, the Npgsql connection string
' of the PostgreSQL server ("Host=127.0.0.1;Port=5432" when unset).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports Npgsql
Imports NpgsqlTypes

Module Servidor
    Private Const TamanoPaquete As Integer = 4096
    ' Latin1_General_CI_AS: LCID 0x0409 with its flags, then the sort id.
    Private ReadOnly Intercalacion() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main()
        Dim Puerto As Integer = CInt(If(Environment.GetEnvironmentVariable("TDS_PUERTO"), "14330"))
        Dim Escucha As New TcpListener(IPAddress.Loopback, Puerto)
        Escucha.Start()
        Console.WriteLine("Escuchando en 127.0.0.1," & Puerto)
        Do
            Dim Cliente As TcpClient = Escucha.AcceptTcpClient()
            Dim Hilo As New Threading.Thread(Sub() Atender(Cliente))
            Hilo.IsBackground = True
            Hilo.Start()
        Loop
    End Sub

    Private Sub Atender(ByVal Cliente As TcpClient)
        Dim Postgres As NpgsqlConnection = Nothing
        Try
            Dim Red As NetworkStream = Cliente.GetStream()
            Do
                Dim Tipo As Byte
                Dim Mensaje() As Byte = LeerMensaje(Red, Tipo)
                If Mensaje Is Nothing Then Exit Do
                Select Case Tipo
                    Case 18 ' PRELOGIN
                        Enviar(Red, RespuestaPrelogin())
                    Case 16 ' LOGIN7
                        Postgres = Ingresar(Red, Mensaje)
                        If Postgres Is Nothing Then Exit Do
                    Case 1 ' SQL batch, after its ALL_HEADERS
                        Dim Desde As Integer = BitConverter.ToInt32(Mensaje, 0)
                        Enviar(Red, Ejecutar(Postgres, Encoding.Unicode.GetString(Mensaje, Desde, Mensaje.Length - Desde), New List(Of NpgsqlParameter)))
                    Case 3 ' RPC
                        Enviar(Red, EjecutarRpc(Postgres, Mensaje))
                End Select
            Loop
        Catch ex As Exception
            ' The client has gone, or sent what this stand-in does not serve: its connection ends.
        Finally
            If Postgres IsNot Nothing Then Postgres.Dispose()
            Cliente.Close()
        End Try
    End Sub

    ''' <summary>
    ''' One whole message, its packets joined; Nothing when the client has gone. A packet's reset
    ''' flag, sent when a pooled connection is reused, needs nothing here: no session state is kept
    ''' beyond the PostgreSQL connection.
    ''' </summary>
    Private Function LeerMensaje(ByVal Red As Stream, ByRef Tipo As Byte) As Byte()
        Dim Mensaje As New MemoryStream()
        Dim Cabecera(7) As Byte
        Do
            If Not LeerTodo(Red, Cabecera) Then Return Nothing
            Tipo = Cabecera(0)
            Dim Datos((Cabecera(2) * 256 + Cabecera(3)) - 9) As Byte
            If Not LeerTodo(Red, Datos) Then Return Nothing
            Mensaje.Write(Datos, 0, Datos.Length)
            If (Cabecera(1) And 1) = 1 Then Return Mensaje.ToArray()
        Loop
    End Function

    Private Function LeerTodo(ByVal Red As Stream, ByVal Destino() As Byte) As Boolean
        Dim Leidos As Integer = 0
        While Leidos < Destino.Length
            Dim n As Integer = Red.Read(Destino, Leidos, Destino.Length - Leidos)
            If n = 0 Then Return False
            Leidos += n
        End While
        Return True
    End Function

    ''' <summary>
    ''' Sends a response as tabular-result packets, the last one marked end of message.
    ''' </summary>
    Private Sub Enviar(ByVal Red As Stream, ByVal Respuesta() As Byte)
        Dim Desde As Integer = 0
        Dim Numero As Byte = 1
        Do
            Dim Largo As Integer = Math.Min(TamanoPaquete - 8, Respuesta.Length - Desde)
            Dim Ultimo As Boolean = Desde + Largo = Respuesta.Length
            Dim Total As Integer = Largo + 8
            Red.Write(New Byte() {4, CByte(If(Ultimo, 1, 0)), CByte(Total >> 8), CByte(Total And 255), 0, 0, Numero, 0}, 0, 8)
            Red.Write(Respuesta, Desde, Largo)
            Desde += Largo
            Numero = CByte((Numero + 1) Mod 256)
            If Ultimo Then Exit Do
        Loop
    End Sub

    Private Function RespuestaPrelogin() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT and MARS, each as token, offset, length.
        Dim Opciones(,) As Integer = {{0, 6}, {1, 1}, {2, 1}, {4, 1}}
        Dim Salida As New MemoryStream()
        Dim Desde As Integer = 4 * 5 + 1
        For i As Integer = 0 To 3
            Salida.Write(New Byte() {CByte(Opciones(i, 0)), CByte(Desde >> 8), CByte(Desde And 255), 0, CByte(Opciones(i, 1))}, 0, 5)
            Desde += Opciones(i, 1)
        Next
        Salida.WriteByte(&HFF)
        Salida.Write(New Byte() {11, 0, 0, 0, 0, 0, 2, 0, 0}, 0, 9)
        Return Salida.ToArray()
    End Function

    ''' <summary>
    ''' Opens the PostgreSQL database that the login names, with its user and password, and
    ''' answers the login; Nothing when PostgreSQL refuses it.
    ''' </summary>
    Private Function Ingresar(ByVal Red As Stream, ByVal Login() As Byte) As NpgsqlConnection
        Dim Datos As New NpgsqlConnectionStringBuilder(If(Environment.GetEnvironmentVariable("TDS_POSTGRES"), "Host=127.0.0.1;Port=5432"))
        Datos.Username = Cadena(Login, 40)
        Dim Clave() As Byte = Encoding.Unicode.GetBytes(Cadena(Login, 44))
        For i As Integer = 0 To Clave.Length - 1
            Dim b As Integer = Clave(i) Xor &HA5
            Clave(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        Datos.Password = Encoding.Unicode.GetString(Clave)
        Datos.Database = Cadena(Login, 68)
        Dim Postgres As New NpgsqlConnection(Datos.ConnectionString)
        Try
            Postgres.Open()
        Catch ex As Exception
            Postgres.Dispose()
            Dim Rechazo As New MemoryStream()
            EscribirError(Rechazo, 18456, 14, "Login failed for user '" & Datos.Username & "'. " & ex.Message)
            Rechazo.Write(Hecho(2, 0, 0), 0, 13)
            Enviar(Red, Rechazo.ToArray())
            Return Nothing
        End Try
        Dim Salida As New MemoryStream()
        Dim w As New BinaryWriter(Salida)
        Dim Base As New BinaryWriter(New MemoryStream())
        Base.Write(CByte(1)) : EscribirCorta(Base, Datos.Database) : EscribirCorta(Base, "")
        Ficha(w, &HE3, Base)
        Dim Orden As New BinaryWriter(New MemoryStream())
        Orden.Write(CByte(7)) : Orden.Write(CByte(5)) : Orden.Write(Intercalacion) : Orden.Write(CByte(0))
        Ficha(w, &HE3, Orden)
        Dim Acuse As New BinaryWriter(New MemoryStream())
        Acuse.Write(CByte(1)) : Acuse.Write(New Byte() {&H74, 0, 0, 4}) : EscribirCorta(Acuse, "SQL Server") : Acuse.Write(New Byte() {11, 0, 0, 0})
        Ficha(w, &HAD, Acuse)
        Dim Paquete As New BinaryWriter(New MemoryStream())
        Paquete.Write(CByte(4)) : EscribirCorta(Paquete, CStr(TamanoPaquete)) : EscribirCorta(Paquete, CStr(TamanoPaquete))
        Ficha(w, &HE3, Paquete)
        w.Write(Hecho(0, 0, 0))
        Enviar(Red, Salida.ToArray())
        Return Postgres
    End Function

    ''' <summary>
    ''' A string of LOGIN7 whose offset and length in characters stand at Posicion.
    ''' </summary>
    Private Function Cadena(ByVal Login() As Byte, ByVal Posicion As Integer) As String
        Return Encoding.Unicode.GetString(Login, BitConverter.ToUInt16(Login, Posicion), BitConverter.ToUInt16(Login, Posicion + 2) * 2)
    End Function

    ''' <summary>
    ''' sp_executesql, the call SqlClient makes for a text command with parameters: the statement,
    ''' its declarations, then each parameter's value as NVARCHAR or NULL, handed to PostgreSQL as
    ''' untyped text so that PostgreSQL gives each its column's type.
    ''' </summary>
    Private Function EjecutarRpc(ByVal Postgres As NpgsqlConnection, ByVal M() As Byte) As Byte()
        Dim Pos As Integer = BitConverter.ToInt32(M, 0)
        If BitConverter.ToUInt16(M, Pos) <> &HFFFF OrElse BitConverter.ToUInt16(M, Pos + 2) <> 10 Then
            Return Fallo("Solo se atiende sp_executesql")
        End If
        Pos += 6
        Dim Nombres As New List(Of String)
        Dim Valores As New List(Of Object)
        While Pos < M.Length
            Dim Nombre As String = Encoding.Unicode.GetString(M, Pos + 1, M(Pos) * 2)
            Pos += 1 + M(Pos) * 2 + 1
            If M(Pos) <> &HE7 OrElse BitConverter.ToUInt16(M, Pos + 1) = &HFFFF Then
                Return Fallo("Solo se atienden parametros NVARCHAR de hasta 4000 caracteres")
            End If
            Pos += 8
            Dim Largo As Integer = BitConverter.ToUInt16(M, Pos)
            Pos += 2
            Nombres.Add(Nombre)
            If Largo = &HFFFF Then
                Valores.Add(DBNull.Value)
            Else
                Valores.Add(Encoding.Unicode.GetString(M, Pos, Largo))
                Pos += Largo
            End If
        End While
        Dim Parametros As New List(Of NpgsqlParameter)
        For i As Integer = 2 To Nombres.Count - 1
            Parametros.Add(New NpgsqlParameter(Nombres(i), NpgsqlDbType.Unknown) With {.Value = Valores(i)})
        Next
        Return Ejecutar(Postgres, CStr(Valores(0)), Parametros)
    End Function

    ''' <summary>
    ''' Runs a batch in PostgreSQL: each result set as COLMETADATA, ROW and DONE, then a last DONE
    ''' with the rows changed; an error as a TDS error.
    ''' </summary>
    Private Function Ejecutar(ByVal Postgres As NpgsqlConnection, ByVal Sql As String, ByVal Parametros As List(Of NpgsqlParameter)) As Byte()
        Dim Salida As New MemoryStream()
        Dim w As New BinaryWriter(Salida)
        Try
            Using Comando As New NpgsqlCommand(Sql, Postgres)
                Comando.Parameters.AddRange(Parametros.ToArray())
                Using Lector As NpgsqlDataReader = Comando.ExecuteReader()
                    Do
                        If Lector.FieldCount > 0 Then
                            Dim Filas As Long = EscribirResultado(w, Lector)
                            w.Write(Hecho(&H11, &HC1, Filas))
                        End If
                    Loop While Lector.NextResult()
                    w.Write(If(Lector.RecordsAffected >= 0, Hecho(&H10, 0, Lector.RecordsAffected), Hecho(0, 0, 0)))
                End Using
            End Using
        Catch ex As Exception
            Return Fallo(If(TypeOf ex Is PostgresException, DirectCast(ex, PostgresException).MessageText, ex.Message))
        End Try
        Return Salida.ToArray()
    End Function

    Private Function EscribirResultado(ByVal w As BinaryWriter, ByVal Lector As NpgsqlDataReader) As Long
        Dim Esquema = Lector.GetColumnSchema()
        Dim Tipos(Lector.FieldCount - 1) As Type
        Dim Escalas(Lector.FieldCount - 1) As Integer
        w.Write(CByte(&H81))
        w.Write(CUShort(Lector.FieldCount))
        For i As Integer = 0 To Lector.FieldCount - 1
            Tipos(i) = Lector.GetFieldType(i)
            w.Write(0UI)
            w.Write(CUShort(1))
            Select Case Tipos(i)
                Case GetType(Short), GetType(Integer)
                    w.Write(New Byte() {&H26, 4})
                Case GetType(Long)
                    w.Write(New Byte() {&H26, 8})
                Case GetType(Decimal)
                    Escalas(i) = If(Esquema(i).NumericScale, 6)
                    w.Write(New Byte() {&H6A, 17, CByte(If(Esquema(i).NumericPrecision, 38)), CByte(Escalas(i))})
                Case Else
                    w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Intercalacion)
            End Select
            EscribirCorta(w, Lector.GetName(i))
        Next
        Dim Filas As Long = 0
        While Lector.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To Lector.FieldCount - 1
                Dim Valor As Object = Lector.GetValue(i)
                Select Case Tipos(i)
                    Case GetType(Short), GetType(Integer), GetType(Long), GetType(Decimal)
                        If IsDBNull(Valor) Then
                            w.Write(CByte(0))
                        ElseIf Tipos(i) Is GetType(Long) Then
                            w.Write(CByte(8)) : w.Write(CLng(Valor))
                        ElseIf Tipos(i) Is GetType(Decimal) Then
                            w.Write(CByte(17)) : w.Write(DecimalTds(CDec(Valor), Escalas(i)))
                        Else
                            w.Write(CByte(4)) : w.Write(CInt(Valor))
                        End If
                    Case Else
                        If IsDBNull(Valor) Then
                            w.Write(&HFFFFUS)
                        Else
                            Dim Texto() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(Valor, Globalization.CultureInfo.InvariantCulture))
                            w.Write(CUShort(Texto.Length)) : w.Write(Texto)
                        End If
                End Select
            Next
            Filas += 1
        End While
        Return Filas
    End Function

    ''' <summary>
    ''' A DECIMAL value: its sign, then the value times ten to the scale as a 16-byte integer.
    ''' </summary>
    Private Function DecimalTds(ByVal Valor As Decimal, ByVal Escala As Integer) As Byte()
        Dim Entero As BigInteger = BigInteger.Abs(New BigInteger(Decimal.Round(Valor, Escala) * CDec(10 ^ Escala)))
        Dim Resultado(16) As Byte
        Resultado(0) = CByte(If(Valor < 0, 0, 1))
        Dim Bytes() As Byte = Entero.ToByteArray()
        Array.Copy(Bytes, 0, Resultado, 1, Math.Min(Bytes.Length, 16))
        Return Resultado
    End Function

    Private Function Fallo(ByVal Mensaje As String) As Byte()
        Dim Salida As New MemoryStream()
        EscribirError(Salida, 50000, 16, Mensaje)
        Salida.Write(Hecho(2, 0, 0), 0, 13)
        Return Salida.ToArray()
    End Function

    Private Sub EscribirError(ByVal Salida As Stream, ByVal Numero As Integer, ByVal Clase As Byte, ByVal Mensaje As String)
        Dim Cuerpo As New BinaryWriter(New MemoryStream())
        Cuerpo.Write(Numero) : Cuerpo.Write(CByte(1)) : Cuerpo.Write(Clase)
        Cuerpo.Write(CUShort(Mensaje.Length)) : Cuerpo.Write(Encoding.Unicode.GetBytes(Mensaje))
        EscribirCorta(Cuerpo, "") : EscribirCorta(Cuerpo, "") : Cuerpo.Write(0)
        Ficha(New BinaryWriter(Salida), &HAA, Cuerpo)
    End Sub

    ''' <summary>
    ''' A DONE token: status, current command and row count.
    ''' </summary>
    Private Function Hecho(ByVal Estado As UShort, ByVal Comando As UShort, ByVal Filas As Long) As Byte()
        Dim Salida As New MemoryStream()
        Dim w As New BinaryWriter(Salida)
        w.Write(CByte(&HFD)) : w.Write(Estado) : w.Write(Comando) : w.Write(Filas)
        Return Salida.ToArray()
    End Function

    ''' <summary>
    ''' A token of variable length: its type, the length of its body, then the body.
    ''' </summary>
    Private Sub Ficha(ByVal w As BinaryWriter, ByVal Tipo As Byte, ByVal Cuerpo As BinaryWriter)
        Dim Bytes() As Byte = DirectCast(Cuerpo.BaseStream, MemoryStream).ToArray()
        w.Write(Tipo) : w.Write(CUShort(Bytes.Length)) : w.Write(Bytes)
        w.Flush()
    End Sub

    Private Sub EscribirCorta(ByVal w As BinaryWriter, ByVal Texto As String)
        w.Write(CByte(Texto.Length)) : w.Write(Encoding.Unicode.GetBytes(Texto))
    End Sub
End Module
