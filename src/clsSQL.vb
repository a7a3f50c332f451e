' Runs SQL Server commands through the one SqlConnection that clsSQL holds. Each constructor
' builds a connection string and opens and closes the connection once, so a bad server, database
' or login surfaces as an exception from New. EjecutarQuery and both LlamarStoredProcedure
' overloads open the connection, put new objects in DataAdapter and DataSet, fill the DataSet and
' close the connection in Finally. Stored procedure parameters go through the shared Parametros
' collection, which InicializarParametros must create first. Output values are read later from the
' Command kept by the most recent stored procedure call; EjecutarQuery leaves that Command in
' place.
Imports System.Data.SqlClient

''' <summary>
''' Wraps one SqlConnection that each query opens and closes again, so no connection stays open
''' between calls. Results land in DataSet, with the nulls of the first table's text and number
''' columns already replaced.
''' </summary>
Public Class clsSQL
#Region "Atributos"
    ''' <summary>
    ''' A copy of the string given to Connection; setting this property later does not change the
    ''' connection's own string.
    ''' </summary>
    Private c_ConnectionString As String
    Private c_Connection As SqlConnection
    Private c_da As SqlDataAdapter
    Private c_ds As DataSet
    Private c_Command As SqlCommand
    ''' <summary>
    ''' Nothing until InicializarParametros runs, and AgregarParametro and the one-argument
    ''' LlamarStoredProcedure throw on it until then.
    ''' </summary>
    Private c_Parametros As Collection
    ''' <summary>
    ''' Holds the last entry added by AgregarParametro, which is also still in Parametros, so
    ''' changes made through this property reach that entry.
    ''' </summary>
    Private c_Parametro As clsParametro

#End Region

#Region "Propiedades"
    Public Property ConnectionString() As String
        Get
            Return c_ConnectionString
        End Get
        Set(ByVal value As String)
            c_ConnectionString = value
        End Set
    End Property
    Public Property Connection() As SqlConnection
        Get
            Return c_Connection
        End Get
        Set(ByVal value As SqlConnection)
            c_Connection = value
        End Set
    End Property
    Public Property DataAdapter() As SqlDataAdapter
        Get
            Return c_da
        End Get
        Set(ByVal value As SqlDataAdapter)
            c_da = value
        End Set
    End Property
    Public Property DataSet() As DataSet
        Get
            Return c_ds
        End Get
        Set(ByVal value As DataSet)
            c_ds = value
        End Set
    End Property
    Public Property Command() As SqlCommand
        Get
            Return c_Command
        End Get
        Set(ByVal value As SqlCommand)
            c_Command = value
        End Set
    End Property
    Public Property Parametros() As Collection
        Get
            Return c_Parametros
        End Get
        Set(ByVal value As Collection)
            c_Parametros = value
        End Set
    End Property
    Public Property Parametro() As clsParametro
        Get
            Return c_Parametro
        End Get
        Set(ByVal value As clsParametro)
            c_Parametro = value
        End Set
    End Property

#End Region

#Region "Metodos"
    ''' <summary>
    ''' Uses the Windows account of the running process. The Catch only rethrows, so a failed Open
    ''' leaves the caller with no object.
    ''' </summary>
    Public Sub New(ByVal DataSource As String, ByVal NombreBase As String)
        Connection = New SqlConnection
        Me.ConnectionString = (New SqlConnectionStringBuilder With {.DataSource = DataSource, .InitialCatalog = NombreBase, .IntegratedSecurity = True}).ConnectionString
        Me.Connection.ConnectionString = Me.ConnectionString
        Try
            Me.AbrirConexion()
            Me.CerrarConexion()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub New(ByVal DataSource As String, ByVal NombreBase As String, ByVal Usuario As String, ByVal Contraseña As String)
        Connection = New SqlConnection
        Me.ConnectionString = (New SqlConnectionStringBuilder With {.DataSource = DataSource, .InitialCatalog = NombreBase, .UserID = Usuario, .Password = Contraseña}).ConnectionString
        Me.Connection.ConnectionString = Me.ConnectionString
        Try
            Me.AbrirConexion()
            Me.CerrarConexion()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Takes a full connection string as it is; a malformed string fails when assigned or on Open,
    ''' and either way the failure comes out of New.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        Connection = New SqlConnection
        Me.ConnectionString = ConnectionString
        Me.Connection.ConnectionString = Me.ConnectionString
        Try
            Me.AbrirConexion()
            Me.CerrarConexion()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' SqlConnection.Open throws if the connection is already open, so a query method called while
    ''' a caller holds the connection open fails.
    ''' </summary>
    Public Sub AbrirConexion()
        Me.Connection.Open()
    End Sub

    ''' <summary>
    ''' Close on an already closed connection does nothing, which lets the Finally blocks call it
    ''' unconditionally.
    ''' </summary>
    Public Sub CerrarConexion()
        Me.Connection.Close()
    End Sub

    ''' <summary>
    ''' Open sits outside the Try, so a failed Open skips the Close. Once the connection is open,
    ''' Finally closes it even when Fill or the null cleanup throws.
    ''' </summary>
    Public Sub EjecutarQuery(ByVal Query As String)
        Me.AbrirConexion()
        Try
            ' The query text runs as given, with no parameters, so any values built into it must
            ' already be quoted, as HacerBackup and RestaurarBackup do.
            Me.DataAdapter = New SqlDataAdapter(Query, Me.Connection)
            Me.DataSet = New DataSet
            Me.DataAdapter.Fill(Me.DataSet)
            Me.SacarNulosDataSet(Me.DataSet)
        Finally
            Me.CerrarConexion()
        End Try
    End Sub

    ''' <summary>
    ''' Discards any earlier entries; without this call, the next stored procedure call also sends
    ''' the previous parameters.
    ''' </summary>
    Public Sub InicializarParametros()
        Me.Parametros = New Collection
    End Sub

    ''' <summary>
    ''' Adds without checking names, so two calls with one name keep both entries.
    ''' </summary>
    Public Sub AgregarParametro(ByVal Nombre As String, ByVal Valor As Object, ByVal Tipo As SqlDbType, ByVal Direccion As ParameterDirection)
        Me.Parametro = New clsParametro
        Me.Parametro.Nombre = Nombre
        Me.Parametro.Valor = Valor
        Me.Parametro.Tipo = Tipo
        Me.Parametro.Direccion = Direccion
        Me.Parametros.Add(Me.Parametro)
    End Sub

    ''' <summary>
    ''' Removes every entry whose name matches, by its 1-based position: with entries A, B, A,
    ''' removing A leaves only B. With no match the collection stays as it was.
    ''' </summary>
    Public Sub EliminarParametro(ByVal Nombre As String)
        Dim Contador As Integer = 1
        For Each p As clsParametro In Me.Parametros
            If p.Nombre = Nombre Then
                Me.Parametros.Remove(Contador)
                ' The items after it have moved down one place.
                Contador -= 1
            End If
            Contador += 1
        Next
    End Sub

    ''' <summary>
    ''' Updates every entry with that name in place; an unknown name changes nothing and raises no
    ''' error.
    ''' </summary>
    Public Sub ModificarParametro(ByVal Nombre As String, ByVal NuevoValor As Object, ByVal NuevoTipo As SqlDbType, ByVal NuevaDireccion As ParameterDirection)
        For Each p As clsParametro In Me.Parametros
            If p.Nombre = Nombre Then
                p.Valor = NuevoValor
                p.Tipo = NuevoTipo
                p.Direccion = NuevaDireccion
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends each entry by name and value only, so AddWithValue infers the SQL type from the value;
    ''' Direccion is set afterwards.
    ''' </summary>
    Public Sub LlamarStoredProcedure(ByVal NombreStoredProcedure As String)
        Me.AbrirConexion()
        Try
            ' The Command stays in the property after the call, so ObtenerValorParametroOutInteger
            ' and ObtenerValorParametroOutString can read output values from it.
            Me.Command = New SqlCommand(NombreStoredProcedure, Me.Connection)
            Me.Command.CommandType = CommandType.StoredProcedure
            For Each p As clsParametro In Me.Parametros
                Me.Command.Parameters.AddWithValue(p.Nombre, p.Valor)
                Me.Command.Parameters.Item(p.Nombre).Direction = p.Direccion
            Next
            Me.DataAdapter = New SqlDataAdapter(Me.Command)
            Me.DataSet = New DataSet
            Me.DataAdapter.Fill(Me.DataSet)
            Me.SacarNulosDataSet(Me.DataSet)
        Finally
            Me.CerrarConexion()
        End Try
    End Sub

    ''' <summary>
    ''' The three collections are read in step from index 1, so ValoresParametros and
    ''' TiposParametros need at least as many entries as NombresParametros, or the loop throws.
    ''' </summary>
    Public Sub LlamarStoredProcedure(ByVal NombreStoredProcedure As String, ByVal NombresParametros As Collection, ByVal ValoresParametros As Collection, ByVal TiposParametros As Collection)
        Me.AbrirConexion()
        Try
            Me.Command = New SqlCommand(NombreStoredProcedure, Me.Connection)
            Me.Command.CommandType = CommandType.StoredProcedure
            For i As Integer = 1 To NombresParametros.Count
                ' Every parameter goes as NVarChar whatever the procedure declares. An empty
                ' string or Nothing becomes DBNull, so both reach SQL Server as NULL.
                Me.Command.Parameters.Add(NombresParametros.Item(i), SqlDbType.NVarChar).Value = IIf(String.IsNullOrEmpty(ValoresParametros(i)), DBNull.Value, ValoresParametros(i))
                ' Only the strings IN and OUT are told apart; any other value falls to the Else
                ' and is sent as input, the same as IN.
                If TiposParametros(i) = "IN" Then
                    Me.Command.Parameters.Item(NombresParametros.Item(i)).Direction = ParameterDirection.Input
                ElseIf TiposParametros(i) = "OUT" Then
                    Me.Command.Parameters.Item(NombresParametros.Item(i)).Direction = ParameterDirection.Output
                    ' An output parameter needs a size; -1 takes a value of any length.
                    Me.Command.Parameters.Item(NombresParametros.Item(i)).Size = -1
                Else
                    Me.Command.Parameters.Item(NombresParametros.Item(i)).Direction = ParameterDirection.Input
                End If
            Next
            Me.DataAdapter = New SqlDataAdapter(Me.Command)
            Me.DataSet = New DataSet
            Me.DataAdapter.Fill(Me.DataSet)
            Me.SacarNulosDataSet(Me.DataSet)
        Finally
            Me.CerrarConexion()
        End Try
    End Sub

    ''' <summary>
    ''' Has no As clause, so the result is an Object holding an Integer. DBNull becomes "", which
    ''' CInt cannot convert, so a NULL output lands in the Catch and returns 0. A missing parameter,
    ''' a Command that is still Nothing or non-numeric text also returns 0, while an output of 42
    ''' returns 42.
    ''' </summary>
    Public Function ObtenerValorParametroOutInteger(ByVal NombreParametro As String)
        Try
            Return CInt(IIf(IsDBNull(Me.Command.Parameters(NombreParametro).Value), "", Me.Command.Parameters(NombreParametro).Value))
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' A NULL output, a missing parameter or no Command yet all return "".
    ''' </summary>
    Public Function ObtenerValorParametroOutString(ByVal NombreParametro As String)
        Try
            Return CStr(IIf(IsDBNull(Me.Command.Parameters(NombreParametro).Value), "", Me.Command.Parameters(NombreParametro).Value))
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Turns "" or Nothing into DBNull and other text into an Integer: "15" gives 15. Non-numeric
    ''' text throws, since nothing here catches it.
    ''' </summary>
    Public Function ChequearCadenaVacia(ByVal Valor As String)
        If Valor = "" Then
            Return DBNull.Value
        Else
            Return CInt(Valor)
        End If
    End Function

    ''' <summary>
    ''' Maps DBNull to ""; any other value, including Nothing, comes back unchanged.
    ''' </summary>
    Public Function ChequearNull(ByVal Valor As Object)
        If IsDBNull(Valor) Then
            Return ""
        Else
            Return Valor
        End If
    End Function

    ''' <summary>
    ''' Lets callers read the first table without checking for DBNull. String columns get "" and
    ''' numeric columns 0; any other column, such as a date or a Guid, keeps DBNull.
    ''' </summary>
    Private Sub SacarNulosDataSet(ByRef DataSet1 As DataSet)
        ' A batch that returns no result set, such as the backup and restore statements, leaves
        ' Tables empty, so the cleanup is skipped.
        If DataSet1.Tables.Count > 0 Then
            ' Only Tables(0) is touched; any further result sets from a procedure keep their
            ' DBNull values.
            For Each Fila As DataRow In DataSet1.Tables(0).Rows
                For Each Columna As DataColumn In DataSet1.Tables(0).Columns
                    ' Each assignment edits the row, so rows touched here end with a RowState of
                    ' Modified instead of Unchanged.
                    If IsDBNull(Fila(Columna)) Then
                        ' Boolean also counts as primitive in the ElseIf below, so a null bit
                        ' column is filled as well.
                        If Columna.DataType.ToString = "System.String" Then
                            ' es string
                            Fila(Columna) = ""
                        ElseIf Columna.DataType.IsPrimitive Or Columna.DataType Is GetType(Decimal) Then
                            ' es numero
                            Fila(Columna) = 0
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs as one batch through EjecutarQuery: it first sets the recovery model to SIMPLE, then
    ''' writes a full backup to Path on the server's disk. Because of the quoting helpers, a name
    ''' a]b becomes [a]]b] and a path x'y.bak becomes 'x''y.bak'.
    ''' </summary>
    Public Sub HacerBackup(ByVal NombreBaseDeDatos As String, ByVal Path As String)
        Me.EjecutarQuery("ALTER database " & NombreSeguro(NombreBaseDeDatos) & " SET RECOVERY SIMPLE backup database " & NombreSeguro(NombreBaseDeDatos) & " TO DISK = '" & TextoSeguro(Path) & "'")
    End Sub

    ''' <summary>
    ''' PathDestinoMdf is joined to the destination name with no separator, so it must end in one:
    ''' X:\Datos\ with Copia gives X:\Datos\Copia.mdf and X:\Datos\Copia_log.ldf. The backup's
    ''' logical files are taken to be named after the origin database, and after the origin name
    ''' plus _log.
    ''' </summary>
    Public Sub RestaurarBackup(ByVal NombreBaseDeDatosOrigen As String, ByVal NombreBaseDeDatosDestino As String, ByVal PathArchivoBackUp As String, ByVal PathDestinoMdf As String)
        Me.EjecutarQuery("RESTORE DATABASE " & NombreSeguro(NombreBaseDeDatosDestino) & " FROM DISK = '" & TextoSeguro(PathArchivoBackUp) & "' With MOVE '" & TextoSeguro(NombreBaseDeDatosOrigen) & "' TO '" & TextoSeguro(PathDestinoMdf & NombreBaseDeDatosDestino) & ".mdf', MOVE '" & TextoSeguro(NombreBaseDeDatosOrigen) & "_log' TO '" & TextoSeguro(PathDestinoMdf & NombreBaseDeDatosDestino) & "_log.ldf'")
    End Sub

    ''' <summary>
    ''' Wraps a name in brackets for use as an identifier, doubling any ] inside so it cannot close
    ''' the bracket early.
    ''' </summary>
    Private Function NombreSeguro(ByVal Nombre As String) As String
        Return "[" & Replace(Nombre, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Doubles single quotes so the text stays inside a T-SQL string literal; the caller adds the
    ''' surrounding quotes.
    ''' </summary>
    Private Function TextoSeguro(ByVal Texto As String) As String
        Return Replace(Texto, "'", "''")
    End Function
#End Region

#Region "Clases Anidadas"

    ''' <summary>
    ''' A plain holder for one entry of Parametros; nothing in it checks the values it is given.
    ''' </summary>
    Public Class clsParametro

#Region "Atributos"
        Private c_Nombre As String
        Private c_Valor As Object
        Private c_Tipo As SqlDbType
        Private c_Direccion As ParameterDirection

#End Region
#Region "Propiedades"
        Public Property Nombre() As String
            Get
                Return c_Nombre
            End Get
            Set(ByVal value As String)
                c_Nombre = value
            End Set
        End Property
        Public Property Valor() As Object
            Get
                Return c_Valor
            End Get
            Set(ByVal value As Object)
                c_Valor = value
            End Set
        End Property
        Public Property Tipo() As SqlDbType
            Get
                Return c_Tipo
            End Get
            Set(ByVal value As SqlDbType)
                c_Tipo = value
            End Set
        End Property
        Public Property Direccion() As ParameterDirection
            Get
                Return c_Direccion
            End Get
            Set(ByVal value As ParameterDirection)
                c_Direccion = value
            End Set
        End Property
#End Region

    End Class

#End Region

End Class
