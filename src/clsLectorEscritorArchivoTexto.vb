' Wraps one text file path with an optional StreamReader and StreamWriter, both opened by the
' constructor. Leer, LeerLinea and FinArchivo share the reader's position. EscribirLinea writes
' through the writer, and GuardarArchivo closes it last.
Imports System.IO

Public Class clsLectorEscritorArchivoTexto
    Private c_RutaArchivo As String
    Private c_Lector As StreamReader
    Private c_Escritor As StreamWriter

    Public Property RutaArchivo() As String
        Get
            Return c_RutaArchivo
        End Get
        Set(ByVal value As String)
            c_RutaArchivo = value
        End Set
    End Property

    Public Property Lector() As StreamReader
        Get
            Return c_Lector
        End Get
        Set(ByVal value As StreamReader)
            c_Lector = value
        End Set
    End Property

    Public Property Escritor() As StreamWriter
        Get
            Return c_Escritor
        End Get
        Set(ByVal value As StreamWriter)
            c_Escritor = value
        End Set
    End Property


    ''' <summary>
    ''' Only the requested streams are opened. The other stays Nothing, and calling its methods
    ''' throws NullReferenceException. Opening for writing truncates an existing file. The reader
    ''' lets the writer open the same file.
    ''' </summary>
    Public Sub New(ByVal RutaArchivo As String, ByVal Lectura As Boolean, ByVal Escritura As Boolean)
        Me.RutaArchivo = RutaArchivo
        If Lectura Then
            Lector = New StreamReader(New FileStream(RutaArchivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
        End If
        If Escritura Then
            Escritor = New StreamWriter(RutaArchivo)
        End If
    End Sub
    Public Function Leer(ByVal Desde As Integer, ByVal CantCaracteres As Integer) As String
        ' Desde is an index in the buffer, not a file position. With Desde 3 and CantCaracteres 5,
        ' the array holds 8 chars and Read fills indexes 3 to 7 from the current position. The
        ' result keeps only the Leidos chars actually read, which is fewer near the end of the
        ' file.
        Dim Caracteres(Desde + CantCaracteres - 1) As Char
        Dim Leidos As Integer = Lector.Read(Caracteres, Desde, CantCaracteres)
        Return New String(Caracteres, Desde, Leidos)
    End Function
    Public Function LeerLinea() As String
        ' Returns Nothing once the end of the file is reached.
        Return Lector.ReadLine
    End Function
    Public Sub EscribirLinea(ByVal Texto As String)
        Escritor.WriteLine(Texto)
    End Sub
    Public Sub GuardarArchivo()
        ' Close flushes buffered lines, so written text may not reach the file before it runs, and
        ' writing afterwards fails.
        Escritor.Close()
    End Sub
    Public Function FinArchivo() As Boolean
        If Lector.EndOfStream Then Return True Else Return False
    End Function

End Class
