Imports System.IO

''' <summary>
''' Checks that the program regenerates a despacho's text file, and that it reports each kind of
''' refusal. The first theory loads a full despacho into HISTORIAL and runs the program in its own
''' mono process, passing the despacho and the output path as arguments. It then compares the
''' output, the exit code and each line of the file with Archivo, which is filled with Bultos only
''' for EC01 and with the destination. The second theory drives the main window through
''' InicioTests.Iniciar and checks the single message shown and that no file appears. Both first
''' delete the despacho's rows, so each run sees only its own data.
''' </summary>
Public Class GenerarTests

    ''' <summary>
    ''' A despacho with header complementary rows (one of them DJAI-MOTIVO-OTRO), a package, a third
    ''' party, a header document and two items, stored out of order, the first with two sub-items and
    ''' the second with one; some columns NULL, some amounts zero.
    ''' </summary>
    Private Shared Sub CargarDespacho(ByVal Despacho As String, ByVal Destinacion As String)
        Datos.BorrarDespacho(Despacho)
        ' Every value goes in as NVARCHAR text, and Nothing becomes NULL. The expected file has no
        ' line for the NULL DIVISA_SEGURO and ADUANA_DESTINO, nor for the zero MONTO_SEGURO and
        ' MONTO_FLETE, while 1500 appears as MDDTFOB=1500.00.
        Datos.Insertar("HISTORIAL", "CARATULA_CARATULA", "DESPACHO, IDENTIFICADOR_PROPIO, COD_ADUANA, CUIT_DESPACHANTE, DIVISA_SEGURO, DIVISA_FLETE, DIVISA_FOB, INSCRIPTO_EN_IVA, DESTINACION, COMPRADOR_VENDEDOR, MONTO_SEGURO, MONTO_FLETE, MONTO_FOB, CUIT_IMPO_EXPO, ADUANA_DESTINO, PAIS_DESTINO, CONDICION_VENTA",
                       Despacho, "41", "001", "20111111112", Nothing, "DOL", "DOL", "S", Destinacion, "ACME SA", "0", "0", "1500", "30222222223", Nothing, "203", "FOB")
        ' The expected [CPL] sections have no DJAI-MOTIVO-OTRO, so this row must be left out of
        ' the file, while GAR-FIRMA below appears with NART=0000.
        Datos.Insertar("HISTORIAL", "CARATULA_INFORMACION_COMPLEMENTARIAS", "IDN_DESPACHO, CODIGO, SUFIJO_DATO_COMP, VALOR", Despacho, "DJAI-MOTIVO-OTRO", "1", "X")
        Datos.Insertar("HISTORIAL", "CARATULA_INFORMACION_COMPLEMENTARIAS", "IDN_DESPACHO, CODIGO, SUFIJO_DATO_COMP, VALOR", Despacho, "GAR-FIRMA", "1", "SI")
        ' CANTIDAD_BULTOS_DECLARADOS is 0 and gets no line. 10 and 250.5 are written with two
        ' decimals, as QBULUMMBRT=10.00 and QBULDSO=250.50.
        Datos.Insertar("HISTORIAL", "CARATULA_BULTOS", "IDN_DESPACHO, CODIGO_EMBALAJE, TIPO_EMBALAJE, NRO_BULTOS, CANTIDAD_UNIDAD_MEDIDA, CANTIDAD_BULTOS_DECLARADOS, CANTIDAD_DECLARADA", Despacho, "01", "CJ", "1-10", "10", "0", "250.5")
        Datos.Insertar("HISTORIAL", "CARATULA_TERCEROS", "IDN_DESPACHO, NRO_DOCUMENTO, TIPO_DOCUMENTO, DOMICLIO, NOMBRE", Despacho, "20333333334", "CUIT", "CALLE 1", "TERCERO SA")
        Datos.Insertar("HISTORIAL", "CARATULA_DOCUMENTOS", "IDN_DESPACHO, CODIGO, REFERENCIA", Despacho, "FACT", "A-0001")
        Dim Articulo As String = "IDN_DESPACHO, NRO_ITEM, PAIS_ORIGEN, TIPO_ITEM, UNIDAD_DECLARADA, POSICION_ARANCELARIA, MONTO_FOB_DIV, PESO_NETO_KGR, CANTIDAD_DECLARADA, EXISTENCIA_SUBITEM"
        ' Item 0002 is stored before 0001, yet the expected file lists 0001 first. Its NULL
        ' columns give no lines, so only its origin, FOB, number and sub-item flag remain.
        Datos.Insertar("HISTORIAL", "ITEMS_ARTICULOS", Articulo, Despacho, "0002", "BR", Nothing, Nothing, Nothing, "500", Nothing, Nothing, "S")
        Datos.Insertar("HISTORIAL", "ITEMS_ARTICULOS", Articulo, Despacho, "0001", "AR", Nothing, "07", "8471.30.12", "1000", "0", "10", "S")
        ' Each item gets one complementary, one ventaja and one document row. The expected file
        ' places them right after their [ART], in the order CPL, SRG, DVD, followed by its [SBT]
        ' sections.
        For Each Item As String In {"0001", "0002"}
            Datos.Insertar("HISTORIAL", "ITEMS_INFORMACION_COMPLEMENTARIAS", "IDN_DESPACHO, IDN_ITEM, CODIGO, SUFIJO_DATO_COMP, VALOR", Despacho, Item, "CERT", "1", "OK" & Item)
            Datos.Insertar("HISTORIAL", "ITEMS_VENTAJAS", "IDN_DESPACHO, IDN_ITEM, CODIGO", Despacho, Item, "V" & Item)
            Datos.Insertar("HISTORIAL", "ITEMS_DOCUMENTOS", "IDN_DESPACHO, IDN_ITEM, CODIGO, REFERENCIA", Despacho, Item, "LPCO", "L-" & Item)
        Next
        ' Sub-item 2 of item 0001 is stored before sub-item 1, and the file must list ISBT=1
        ' first. A NULL or zero CANTIDAD_DERECHO_ESPECIFICO gets no line. For item 0002's
        ' sub-item, the expected [SBT] holds only its code, number and item.
        Dim Subitem As String = "IDN_DESPACHO, IDN_ITEM, NRO_SUBITEM, SUFIJOS_DE_VALOR, MONTO_FOB, CANTIDAD_DECLARADA, CANTIDAD_DERECHO_ESPECIFICO, CANTIDAD_ESTADISTICA"
        Datos.Insertar("HISTORIAL", "ITEMS_SUBITEMS", Subitem, Despacho, "0001", "2", "B", "400", "4", Nothing, "4")
        Datos.Insertar("HISTORIAL", "ITEMS_SUBITEMS", Subitem, Despacho, "0001", "1", "A", "600", "6", "0", "6")
        Datos.Insertar("HISTORIAL", "ITEMS_SUBITEMS", Subitem, Despacho, "0002", "1", "C", "500", "5", "0", "5")
    End Sub

    ''' <summary>
    ''' Inserted at {0} of Archivo only for destination EC01. Its trailing blank line keeps the
    ''' following [TRC] section apart.
    ''' </summary>
    Private Const Bultos As String = "[BUL]
CBULNATEMB=01
CBULEXT=CJ
LBULNUMCLS=1-10
QBULUMMBRT=10.00
QBULDSO=250.50

"

    ''' <summary>
    ''' A String.Format template: {0} takes the packages and {1} the destination. Because it ends
    ''' with a line break, the split below yields a last empty element, so the written file must
    ''' also end with an empty line.
    ''' </summary>
    Private Const Archivo As String = "[DDT]
CDDTAGR=20111111112
CDDTBUR=001
CDDTDEVFLE=DOL
CDDTDEVFOB=DOL
CDDTIVA=S
ISTA={1}
LDDTNOMFOD=ACME SA
MDDTFOB=1500.00
NDDTIMMIOE=30222222223
IEXT=41
CDDTPAISDST=203
CDDTINCOTE=FOB

[CPL]
CCPL=GAR-FIRMA
ICPLDIF=1
MCPL=SI
NART=0000

{0}[TRC]
CTRCNUMDOC=20333333334
CTRCTIPDOC=CUIT
LTRCDOMIC=CALLE 1
LTRCNOMBRE=TERCERO SA

[DVD]
CDVDDOC=FACT
LDVDREFDOC=A-0001
NART=0000

[ART]
CARTPAYORI=AR
CARTUNTDCL=07
IESPNCE=8471.30.12
MARTFOB=1000.00
NARTEXT=0001
QARTUNTDCL=10.00
CARTSBITEM=S

[CPL]
CCPL=CERT
ICPLDIF=1
MCPL=OK0001
NART=0001

[SRG]
CSRG=V0001
NART=0001

[DVD]
CDVDDOC=LPCO
LDVDREFDOC=L-0001
NART=0001

[SBT]
CSBTSVL=A
ISBT=1
NART=0001
MSBTFOB=600.00
QSBTUNTDCL=6.00
QSBTUNTEST=6.00

[SBT]
CSBTSVL=B
ISBT=2
NART=0001
MSBTFOB=400.00
QSBTUNTDCL=4.00
QSBTUNTEST=4.00

[ART]
CARTPAYORI=BR
MARTFOB=500.00
NARTEXT=0002
CARTSBITEM=S

[CPL]
CCPL=CERT
ICPLDIF=1
MCPL=OK0002
NART=0002

[SRG]
CSRG=V0002
NART=0002

[DVD]
CDVDDOC=LPCO
LDVDREFDOC=L-0002
NART=0002

[SBT]
CSBTSVL=C
ISBT=1
NART=0002
"

    ''' <summary>
    ''' The whole file, line by line; packages only for destination EC01. Writing it ends the
    ''' program, so the program runs in a process of its own.
    ''' </summary>
    <Theory>
    <InlineData("T-GENERAR-1", "EC01")>
    <InlineData("T-GENERAR-2", "IC04")>
    Public Sub GenerarEscribeElArchivoLoDiceYTermina(ByVal Despacho As String, ByVal Destinacion As String)
        CargarDespacho(Despacho, Destinacion)
        Dim Ruta As String = Path.Combine(Path.GetTempPath(), Despacho & ".txt")
        ' Removes any file from an earlier run, so a stale file cannot pass the comparison.
        File.Delete(Ruta)
        ' The assembly path and the output path are quoted, so spaces in them survive as single
        ' arguments.
        Dim Inicio As New ProcessStartInfo("mono", """" & GetType(Proceso).Assembly.Location & """ " & Despacho & " """ & Ruta & """")
        Inicio.UseShellExecute = False
        Inicio.RedirectStandardOutput = True
        ' Reads the output as UTF-8, so the accented "ó" of the expected message compares equal.
        Inicio.StandardOutputEncoding = Text.Encoding.UTF8

        Using Programa As Process = Process.Start(Inicio)
            ' Reads all output before WaitForExit, so the child cannot block on a full pipe while
            ' the test waits for it to exit.
            Dim Salida As String = Programa.StandardOutput.ReadToEnd()
            Programa.WaitForExit()

            Assert.Equal("Se regeneró correctamente el despacho: " & Despacho, Salida.Trim())
            Assert.Equal(0, Programa.ExitCode)
        End Using
        Dim Esperado As String = String.Format(Archivo, If(Destinacion = "EC01", Bultos, ""), Destinacion)
        ' Carriage returns are removed, so the comparison holds whatever line endings this source
        ' file has.
        Assert.Equal(Esperado.Replace(vbCr, "").Split(ChrW(10)), File.ReadAllLines(Ruta))
    End Sub

    <Theory>
    <InlineData("T-RECHAZO", "", "30222222223", "", "El CUIT del Despachante no es valido")>
    <InlineData("T-RECHAZO", "20111111112", "3022X", "", "El CUIT del Importador/Exportador no es valido")>
    <InlineData("T-NOESTA", "20111111112", "30222222223", "", "No se encontro el despacho T-NOESTA")>
    <InlineData("T-RECHAZO", "20111111112", "30222222223", "no-existe", Nothing)>
    Public Sub GenerarRechazadoLoDiceYNoEscribeElArchivo(ByVal Despacho As String, ByVal Despachante As String, ByVal Importador As String, ByVal Carpeta As String, ByVal Mensaje As String)
        Datos.BorrarDespacho(Despacho)
        ' T-NOESTA gets no header row, so its lookup fails with the "No se encontro" message.
        If Despacho <> "T-NOESTA" Then Datos.InsertarCaratula(Despacho, "EC01")
        ' When Carpeta is empty, Path.Combine skips it and the file lands directly in the temp
        ' folder. "no-existe" names a folder that is not there.
        Dim Ruta As String = Path.Combine(Path.GetTempPath(), Carpeta, Despacho & ".txt")
        If File.Exists(Ruta) Then File.Delete(Ruta)
        If Mensaje Is Nothing Then
            ' Any failure, here an output folder that is not there, is shown with its own message.
            Mensaje = Assert.ThrowsAny(Of IOException)(Function() New StreamWriter(Ruta)).Message
        End If

        Dim Vista As Pantalla = InicioTests.Iniciar(New String() {Despacho}, Nothing,
                                                    Sub(Ventana, Observador)
                                                        Ventana.txtRuta.Text = Ruta
                                                        Ventana.txtCUITDespachante.Text = Despachante
                                                        Ventana.txtCUITImportadorExportador.Text = Importador
                                                        Ventana.btnGenerarTXT.PerformClick()
                                                    End Sub)

        ' Exactly one message must be shown, the expected one, and nothing else.
        Assert.Equal(New String() {Mensaje}, Vista.Mensajes)
        Assert.False(File.Exists(Ruta))
    End Sub
End Class
