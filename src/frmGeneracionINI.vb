''' <summary>
''' Regenerates one customs dispatch, identified by Sistema.Instancia.Despacho, as an INI-style text
''' file of bracketed sections holding Name=Value lines. On load, the form fills the two CUIT boxes,
''' the customs office and the destination from CARATULA_CARATULA and proposes an output path. On
''' generate, both CUITs are validated and the header row is queried. EscribirCaratula then writes
''' the header-level sections, and EscribirItems writes one [ART] block per item, each followed by
''' its complementary data, advantages, documents and subitems (through EscribirSubItems). Every
''' value passes through EscribirTexto or EscribirNumero, which decide what is omitted. A single
''' clsSQL object is reused, and after each EjecutarQuery the code reads SQL.DataSet as that query's
''' result.
''' </summary>
Public Class frmGeneracionINI
    ''' <summary>
    ''' Holds the one form instance. The constructor also stores itself here, so a form created with
    ''' New becomes the one Instancia returns.
    ''' </summary>
    Private Shared c_Instancia As frmGeneracionINI

    Public Shared ReadOnly Property Instancia() As frmGeneracionINI
        Get
            ' The form is created on first access. Because New assigns c_Instancia itself, the
            ' assignment here and the one in the constructor store the same object.
            If c_Instancia Is Nothing Then
                c_Instancia = New frmGeneracionINI
            End If
            Return c_Instancia
        End Get
    End Property

    ''' <summary>
    ''' Both CUITs are checked before any query runs or any file is created, so an invalid CUIT ends
    ''' the handler with only a message. The handler is bound to btnGenerarTXT.Click.
    ''' </summary>
    Private Sub btnGenerarINI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerarTXT.Click

        Try
            If Not Sistema.Instancia.ValidarCuit(txtCUITDespachante.Text) Then
                MsgBox("El CUIT del Despachante no es valido")
                Return
            End If

            If Not Sistema.Instancia.ValidarCuit(txtCUITImportadorExportador.Text) Then
                MsgBox("El CUIT del Importador/Exportador no es valido")
                Return
            End If

            Dim NroDespacho As String
            Dim clsSQL As clsSQL
            Dim Caratula As Despacho
            Dim strSQL As String

            ' Single quotes are doubled so the number can sit inside the quoted SQL literals used
            ' below. For example, AB'1 becomes AB''1. This escaped value is the one passed to
            ' every later query.
            NroDespacho = Replace(Sistema.Instancia.Despacho, "'", "''")

            ' The same clsSQL object is handed to the writer methods and reused for every query
            ' they run.
            clsSQL = New clsSQL(Sistema.Instancia.ConnectionStringHistorial)
            Caratula = New Despacho

            ' The column list is built from the Columna of each Despacho field, which is the same
            ' key EscribirCaratula uses to read fila(...). A field added to one side must be added
            ' to the other, or the row lookup fails.
            strSQL = "SELECT " & _
                        Caratula.IdentificadorPropio.Columna & "," & _
                        Caratula.CodigoAduanaConexion.Columna & "," & _
                        Caratula.CUITDespachante.Columna & "," & _
                        Caratula.DivisaSeguro.Columna & "," & _
                        Caratula.DivisaFlete.Columna & "," & _
                        Caratula.DivisaFOB.Columna & "," & _
                        Caratula.IVAImportador.Columna & "," & _
                        Caratula.Destinacion.Columna & "," & _
                        Caratula.NombreCompradorVendedor.Columna & "," & _
                        Caratula.MontoSeguro.Columna & "," & _
                        Caratula.MontoFlete.Columna & "," & _
                        Caratula.MontoFOB.Columna & "," & _
                        Caratula.CUITImportador.Columna & "," & _
                        Caratula.AduanaDestino.Columna & "," & _
                        Caratula.PaisDestino.Columna & "," & _
                        Caratula.CondicionVenta.Columna & _
                        " FROM CARATULA_CARATULA " & _
                        "WHERE DESPACHO = '" & NroDespacho & "'"

            clsSQL.EjecutarQuery(strSQL)

            ' When the dispatch has no header row, the handler shows a message and returns without
            ' creating a writer or a file.
            If clsSQL.DataSet.Tables(0).Rows.Count > 0 Then
                Dim Escritor As clsLectorEscritorArchivoTexto

                Escritor = New clsLectorEscritorArchivoTexto(txtRuta.Text, False, True)

                ' The order matters. EscribirCaratula iterates the header rows still in
                ' SQL.DataSet before running its own queries, and the header sections must precede
                ' the [ART] sections that EscribirItems writes.
                EscribirCaratula(clsSQL, Escritor, NroDespacho)
                EscribirItems(clsSQL, Escritor, NroDespacho)

                ' The file is saved only after both writers finish, so an exception raised inside
                ' them skips this call.
                Escritor.GuardarArchivo()
            Else
                MsgBox("No se encontro el despacho " & Sistema.Instancia.Despacho)
                Return
            End If

            ' After success the application ends through Application.Exit followed by End, so one
            ' run regenerates a single dispatch.
            MsgBox("Se regeneró correctamente el despacho: " & Sistema.Instancia.Despacho)
            Windows.Forms.Application.Exit()
            End
        Catch ex As Exception
            ' Database, parsing and file errors all arrive here. They are shown as a message and
            ' the form stays open, so the user can correct the inputs and retry.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes Nombre=Valor only when Valor is non-empty. For MDDTASS and MDDTFLE there is a second
    ''' condition: the value must also differ from the exact text "0.00". Any other name is written
    ''' whenever it is non-empty. Because the test is textual, MDDTFLE with "0.00" is skipped, while
    ''' MDDTFLE with "0" or "0.0" is written.
    ''' </summary>
    Private Sub EscribirTexto(ByVal Nombre As String, ByVal Valor As String, ByRef Escritor As clsLectorEscritorArchivoTexto)
        If Valor <> "" Then
            If (Nombre = "MDDTASS" And Valor <> "0.00") Or _
               (Nombre = "MDDTFLE" And Valor <> "0.00") Then
                Escritor.EscribirLinea(Nombre & "=" & Valor)
            End If
            ' This branch excludes the two names handled above, so no key is ever written twice.
            If Nombre <> "MDDTASS" And Nombre <> "MDDTFLE" Then
                Escritor.EscribirLinea(Nombre & "=" & Valor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes Nombre=Valor only when Valor is non-empty and parses to a nonzero Double, so "0" and
    ''' "0.00" are both dropped. The original text is written unchanged, not reformatted.
    ''' Double.Parse follows the current culture, and a non-numeric value throws, which ends
    ''' generation in the caller's Catch.
    ''' </summary>
    Private Sub EscribirNumero(ByVal Nombre As String, ByVal Valor As String, ByRef Escritor As clsLectorEscritorArchivoTexto)
        If Valor <> "" AndAlso Double.Parse(Valor) <> 0 Then
            Escritor.EscribirLinea(Nombre & "=" & Valor)
        End If
    End Sub

    ''' <summary>
    ''' Writes the header-level sections in a fixed order: [DDT], [CPL], [BUL] (only when the
    ''' destination is EC01), [TRC] and [DVD]. Each of the four later sections runs its own query,
    ''' and that query replaces what SQL.DataSet returns.
    ''' </summary>
    Private Sub EscribirCaratula(ByVal SQL As clsSQL, ByRef Escritor As clsLectorEscritorArchivoTexto, ByVal NroDespacho As String)
        Dim Caratula As Despacho
        Dim fila As DataRow
        Dim Destinacion As String
        Dim StrSQL As String

        Destinacion = ""

        Caratula = New Despacho
        ' The [DDT] header is written once, before the loop. If several header rows came back,
        ' their keys would all fall under this single header.
        Escritor.EscribirLinea("[DDT]")

        For Each fila In SQL.DataSet.Tables(0).Rows
            ' Destinacion keeps the value from the last header row and later decides whether [BUL]
            ' is written. The destination key written to the file comes from txtSubRegimen
            ' instead, so editing that box changes the output but not the EC01 decision.
            Destinacion = fila(Caratula.Destinacion.Columna)
            ' The CUITs, the customs office and the destination come from the form's text boxes,
            ' so the user's edits override the database. Every other key comes from the row.
            EscribirTexto(Caratula.CUITDespachante.Nombre, txtCUITDespachante.Text, Escritor)
            EscribirTexto(Caratula.CodigoAduanaConexion.Nombre, txtAduana.Text, Escritor)
            EscribirTexto(Caratula.DivisaFlete.Nombre, fila(Caratula.DivisaFlete.Columna), Escritor)
            EscribirTexto(Caratula.DivisaSeguro.Nombre, fila(Caratula.DivisaSeguro.Columna), Escritor)
            EscribirTexto(Caratula.DivisaFOB.Nombre, fila(Caratula.DivisaFOB.Columna), Escritor)
            EscribirTexto(Caratula.IVAImportador.Nombre, fila(Caratula.IVAImportador.Columna), Escritor)
            EscribirTexto(Caratula.Destinacion.Nombre, txtSubRegimen.Text, Escritor)
            EscribirTexto(Caratula.NombreCompradorVendedor.Nombre, fila(Caratula.NombreCompradorVendedor.Columna), Escritor)
            EscribirTexto(Caratula.MontoSeguro.Nombre, fila(Caratula.MontoSeguro.Columna), Escritor)
            EscribirTexto(Caratula.MontoFlete.Nombre, fila(Caratula.MontoFlete.Columna), Escritor)
            EscribirTexto(Caratula.MontoFOB.Nombre, fila(Caratula.MontoFOB.Columna), Escritor)
            EscribirTexto(Caratula.CUITImportador.Nombre, txtCUITImportadorExportador.Text, Escritor)
            EscribirTexto(Caratula.IdentificadorPropio.Nombre, fila(Caratula.IdentificadorPropio.Columna), Escritor)
            EscribirTexto(Caratula.AduanaDestino.Nombre, fila(Caratula.AduanaDestino.Columna), Escritor)
            EscribirTexto(Caratula.PaisDestino.Nombre, fila(Caratula.PaisDestino.Columna), Escritor)
            EscribirTexto(Caratula.CondicionVenta.Nombre, fila(Caratula.CondicionVenta.Columna), Escritor)
        Next

        Dim rsInfoComp As InformacionComplementaria
        Dim StrQueryInfo As String
        rsInfoComp = New InformacionComplementaria
        ' This query runs after the header loop because it replaces the header rows in
        ' SQL.DataSet.
        StrQueryInfo = "SELECT CODIGO, SUFIJO_DATO_COMP, VALOR" & _
                        " FROM CARATULA_INFORMACION_COMPLEMENTARIAS" & _
                        " WHERE IDN_DESPACHO = '" & NroDespacho & "'"
        SQL.EjecutarQuery(StrQueryInfo)
        ' The blank line separates the [DDT] block from the sections that follow.
        Escritor.EscribirLinea("")
        For Each Fila In SQL.DataSet.Tables(0).Rows
            ' Only rows whose code passes InformacionComplementaria.EsValido are written. Each one
            ' gets its own [CPL] header and a trailing blank line.
            If rsInfoComp.EsValido(Fila(rsInfoComp.Codigo.Columna)) Then
                Escritor.EscribirLinea("[CPL]")
                EscribirTexto(rsInfoComp.Codigo.Nombre, Fila(rsInfoComp.Codigo.Columna), Escritor)
                EscribirTexto(rsInfoComp.Tipo.Nombre, Fila(rsInfoComp.Tipo.Columna), Escritor)
                EscribirTexto(rsInfoComp.valor.Nombre, Fila(rsInfoComp.valor.Columna), Escritor)
                ' NART is written directly with 0000, bypassing EscribirTexto. Item-level [CPL]
                ' blocks in EscribirItems carry the item's IDN_ITEM here instead.
                Escritor.EscribirLinea("NART" & "=" & "0000")
                Escritor.EscribirLinea("")
            End If
        Next

        ' Packages are exported only for the EC01 destination read from the database. Any other
        ' value skips the query entirely.
        If Destinacion = "EC01" Then
            Dim Bulto As Bulto
            Dim filaBulto As DataRow
            Bulto = New Bulto
            StrSQL = "SELECT " & _
                        Bulto.CodigoEmbalaje.Columna & "," & _
                        Bulto.TipoEmbalaje.Columna & "," & _
                        Bulto.NumeroBultos.Columna & "," & _
                        Bulto.CantidadUnidadMedida.Columna & "," & _
                        Bulto.CantidadDeclarada.Columna & "," & _
                        Bulto.CantidadManifiesto.Columna & _
                        " FROM CARATULA_BULTOS" & _
                        " WHERE IDN_DESPACHO = '" & NroDespacho & "'"

            SQL.EjecutarQuery(StrSQL)
            ' Unlike [CPL] and [DVD], [BUL] is written once for all package rows. Each package's
            ' keys are then separated by a blank line. When there are no rows, nothing is written.
            If SQL.DataSet.Tables(0).Rows.Count > 0 Then
                Escritor.EscribirLinea("[BUL]")
            End If

            For Each filaBulto In SQL.DataSet.Tables(0).Rows
                EscribirTexto(Bulto.CodigoEmbalaje.Nombre, filaBulto(Bulto.CodigoEmbalaje.Columna), Escritor)
                EscribirTexto(Bulto.TipoEmbalaje.Nombre, filaBulto(Bulto.TipoEmbalaje.Columna), Escritor)
                EscribirTexto(Bulto.NumeroBultos.Nombre, filaBulto(Bulto.NumeroBultos.Columna), Escritor)
                ' Quantities go through EscribirNumero, so zero quantities are omitted, while the
                ' packaging codes and count only drop empty values.
                EscribirNumero(Bulto.CantidadUnidadMedida.Nombre, filaBulto(Bulto.CantidadUnidadMedida.Columna), Escritor)
                EscribirNumero(Bulto.CantidadDeclarada.Nombre, filaBulto(Bulto.CantidadDeclarada.Columna), Escritor)
                EscribirNumero(Bulto.CantidadManifiesto.Nombre, filaBulto(Bulto.CantidadManifiesto.Columna), Escritor)
                Escritor.EscribirLinea("")
            Next
        End If

        Dim Terceros As CuentaTerceros
        ' Declared as Object, so the indexing of fila2 below is late-bound.
        Dim fila2 As Object

        Terceros = New CuentaTerceros
        StrSQL = "SELECT " & _
                    Terceros.NumeroDocumento.Columna & "," & _
                    Terceros.TipoDocumento.Columna & "," & _
                    Terceros.Domicilio.Columna & "," & _
                    Terceros.NombreRazonSocial.Columna & _
                    " FROM CARATULA_TERCEROS" & _
                    " WHERE IDN_DESPACHO = '" & NroDespacho & "'"
        SQL.EjecutarQuery(StrSQL)
        ' Like [BUL], [TRC] is written once for all third-party rows, with a blank line after each
        ' row.
        If SQL.DataSet.Tables(0).Rows.Count > 0 Then
            Escritor.EscribirLinea("[TRC]")
        End If
        For Each fila2 In SQL.DataSet.Tables(0).Rows
            EscribirTexto(Terceros.NumeroDocumento.Nombre, fila2(Terceros.NumeroDocumento.Columna), Escritor)
            EscribirTexto(Terceros.TipoDocumento.Nombre, fila2(Terceros.TipoDocumento.Columna), Escritor)
            EscribirTexto(Terceros.Domicilio.Nombre, fila2(Terceros.Domicilio.Columna), Escritor)
            EscribirTexto(Terceros.NombreRazonSocial.Nombre, fila2(Terceros.NombreRazonSocial.Columna), Escritor)
            Escritor.EscribirLinea("")
        Next

        Dim Documento As Documento
        Dim fila3 As DataRow
        Documento = New Documento
        StrSQL = "SELECT " & _
                        Documento.Codigo.Columna & "," & _
                        Documento.Referencia.Columna & _
                        " FROM CARATULA_DOCUMENTOS" & _
                        " WHERE IDN_DESPACHO = '" & NroDespacho & "'"
        SQL.EjecutarQuery(StrSQL)
        ' Each document row gets its own [DVD] header. The item key is fixed to 0000 here, while
        ' item-level documents in EscribirItems take the item number from the row.
        For Each fila3 In SQL.DataSet.Tables(0).Rows
            Escritor.EscribirLinea("[DVD]")
            EscribirTexto(Documento.Codigo.Nombre, fila3(Documento.Codigo.Columna), Escritor)
            EscribirTexto(Documento.Referencia.Nombre, fila3(Documento.Referencia.Columna), Escritor)
            EscribirTexto(Documento.Item.Nombre, "0000", Escritor)
            Escritor.EscribirLinea("")
        Next
    End Sub

    ''' <summary>
    ''' Writes one [ART] block per item, in NRO_ITEM order. Each block is followed, in this order,
    ''' by the item's [CPL], [SRG] and [DVD] blocks and then its [SBT] subitems. All the per-item
    ''' queries key on the current row's NRO_ITEM plus the dispatch.
    ''' </summary>
    Private Sub EscribirItems(ByVal SQL As clsSQL, ByRef Escritor As clsLectorEscritorArchivoTexto, ByVal NroDespacho As String)
        Dim ItemsArticulo As Item
        Dim infoComp As InformacionComplementaria
        Dim StrSQL As String
        ItemsArticulo = New Item
        infoComp = New InformacionComplementaria

        StrSQL = "SELECT " & _
                        ItemsArticulo.Calidad.Columna & "," & _
                        ItemsArticulo.Regalias.Columna & "," & _
                        ItemsArticulo.PaisProvinciaOrigen.Columna & "," & _
                        ItemsArticulo.PaisProcedencia.Columna & "," & _
                        ItemsArticulo.Tipo.Columna & "," & _
                        ItemsArticulo.UnidadDeclarada.Columna & "," & _
                        ItemsArticulo.EstadoMercaderia.Columna & "," & _
                        ItemsArticulo.PosicionArancelaria.Columna & "," & _
                        ItemsArticulo.MontoAjusteIncluirDivisa.Columna & "," & _
                        ItemsArticulo.MontoSeguroDivisa.Columna & "," & _
                        ItemsArticulo.MontoFleteDivisa.Columna & "," & _
                        ItemsArticulo.MontoFobDivisa.Columna & "," & _
                        ItemsArticulo.MontoFobDolar.Columna & "," & _
                        ItemsArticulo.PrecioUnitario.Columna & "," & _
                        ItemsArticulo.NumeroExternoItem.Columna & "," & _
                        ItemsArticulo.PesoNetoKilos.Columna & "," & _
                        ItemsArticulo.CantidadDeclarada.Columna & "," & _
                        ItemsArticulo.CantidadEstadistica.Columna & "," & _
                        ItemsArticulo.ExistenciaSubItem.Columna & _
                        " FROM ITEMS_ARTICULOS" & _
                        " WHERE IDN_DESPACHO = '" & NroDespacho & "' order by NRO_ITEM"
        SQL.EjecutarQuery(StrSQL)
        Dim dsItem As DataSet
        ' The outer loop iterates dsItem, which is captured here before the per-item queries run.
        ' The inner loops read SQL.DataSet, which then holds each inner query's result.
        dsItem = SQL.DataSet

        Dim fila As DataRow
        For Each fila In dsItem.Tables(0).Rows
            Escritor.EscribirLinea("[ART]")
            ' Text fields are dropped only when empty. The amounts, prices, weights and quantities
            ' go through EscribirNumero, so zero values are left out of the [ART] block.
            EscribirTexto(ItemsArticulo.Calidad.Nombre, fila(ItemsArticulo.Calidad.Columna), Escritor)
            EscribirTexto(ItemsArticulo.Regalias.Nombre, fila(ItemsArticulo.Regalias.Columna), Escritor)
            EscribirTexto(ItemsArticulo.PaisProvinciaOrigen.Nombre, fila(ItemsArticulo.PaisProvinciaOrigen.Columna), Escritor)
            EscribirTexto(ItemsArticulo.PaisProcedencia.Nombre, fila(ItemsArticulo.PaisProcedencia.Columna), Escritor)
            EscribirTexto(ItemsArticulo.Tipo.Nombre, fila(ItemsArticulo.Tipo.Columna), Escritor)
            EscribirTexto(ItemsArticulo.UnidadDeclarada.Nombre, fila(ItemsArticulo.UnidadDeclarada.Columna), Escritor)
            EscribirTexto(ItemsArticulo.EstadoMercaderia.Nombre, fila(ItemsArticulo.EstadoMercaderia.Columna), Escritor)
            EscribirTexto(ItemsArticulo.PosicionArancelaria.Nombre, fila(ItemsArticulo.PosicionArancelaria.Columna), Escritor)
            EscribirNumero(ItemsArticulo.MontoAjusteIncluirDivisa.Nombre, fila(ItemsArticulo.MontoAjusteIncluirDivisa.Columna), Escritor)
            EscribirNumero(ItemsArticulo.MontoSeguroDivisa.Nombre, fila(ItemsArticulo.MontoSeguroDivisa.Columna), Escritor)
            EscribirNumero(ItemsArticulo.MontoFleteDivisa.Nombre, fila(ItemsArticulo.MontoFleteDivisa.Columna), Escritor)
            EscribirNumero(ItemsArticulo.MontoFobDivisa.Nombre, fila(ItemsArticulo.MontoFobDivisa.Columna), Escritor)
            EscribirNumero(ItemsArticulo.MontoFobDolar.Nombre, fila(ItemsArticulo.MontoFobDolar.Columna), Escritor)
            EscribirNumero(ItemsArticulo.PrecioUnitario.Nombre, fila(ItemsArticulo.PrecioUnitario.Columna), Escritor)
            EscribirTexto(ItemsArticulo.NumeroExternoItem.Nombre, fila(ItemsArticulo.NumeroExternoItem.Columna), Escritor)
            EscribirNumero(ItemsArticulo.PesoNetoKilos.Nombre, fila(ItemsArticulo.PesoNetoKilos.Columna), Escritor)
            EscribirNumero(ItemsArticulo.CantidadDeclarada.Nombre, fila(ItemsArticulo.CantidadDeclarada.Columna), Escritor)
            EscribirNumero(ItemsArticulo.CantidadEstadistica.Nombre, fila(ItemsArticulo.CantidadEstadistica.Columna), Escritor)
            EscribirTexto(ItemsArticulo.ExistenciaSubItem.Nombre, fila(ItemsArticulo.ExistenciaSubItem.Columna), Escritor)
            Escritor.EscribirLinea("")

            StrSQL = "SELECT " & infoComp.Codigo.Columna & "," & _
                                infoComp.Tipo.Columna & "," & _
                                infoComp.valor.Columna & "," & _
                                infoComp.Item.Columna & _
                                " FROM ITEMS_INFORMACION_COMPLEMENTARIAS" & _
                                " WHERE IDN_ITEM = '" & fila("NRO_ITEM") & "' and IDN_DESPACHO = '" & NroDespacho & "'" & _
                                "order by IDN_ITEM"
            ' These [CPL] rows are not filtered by EsValido, unlike the header-level ones in
            ' EscribirCaratula.
            SQL.EjecutarQuery(StrSQL)
            For Each fila2 As DataRow In SQL.DataSet.Tables(0).Rows
                Escritor.EscribirLinea("[CPL]")
                EscribirTexto(infoComp.Codigo.Nombre, fila2(infoComp.Codigo.Columna), Escritor)
                EscribirTexto(infoComp.Tipo.Nombre, fila2(infoComp.Tipo.Columna), Escritor)
                EscribirTexto(infoComp.valor.Nombre, fila2(infoComp.valor.Columna), Escritor)
                ' NART carries this item's IDN_ITEM, which ties the complementary data to its
                ' [ART] block. The header-level blocks use 0000.
                EscribirTexto("NART", fila2("IDN_ITEM"), Escritor)
                Escritor.EscribirLinea("")
            Next

            Dim Ventaja As Ventaja
            Ventaja = New Ventaja
            StrSQL = "SELECT " & Ventaja.Codigo.Columna & "," & _
                                Ventaja.Item.Columna & _
                                " FROM ITEMS_VENTAJAS" & _
                                " WHERE IDN_ITEM = '" & fila("NRO_ITEM") & "' and IDN_DESPACHO = '" & NroDespacho & "'" & _
                                " order by IDN_ITEM"

            ' Each advantage row becomes its own [SRG] block with its code and item.
            SQL.EjecutarQuery(StrSQL)
            For Each fila2 As DataRow In SQL.DataSet.Tables(0).Rows
                Escritor.EscribirLinea("[SRG]")
                EscribirTexto(Ventaja.Codigo.Nombre, fila2(Ventaja.Codigo.Columna), Escritor)
                EscribirTexto(Ventaja.Item.Nombre, fila2(Ventaja.Item.Columna), Escritor)
                Escritor.EscribirLinea("")
            Next

            Dim Documento As Documento
            Documento = New Documento
            StrSQL = "SELECT " & Documento.Codigo.Columna & "," & _
                                Documento.Referencia.Columna & "," & _
                                Documento.Item.Columna & _
                                " FROM ITEMS_DOCUMENTOS" & _
                                " WHERE IDN_DESPACHO = '" & NroDespacho & "' and IDN_ITEM = '" & fila("NRO_ITEM") & "'" & _
                                " order by IDN_ITEM"
            ' Each item-level document becomes its own [DVD] block. Its item key comes from the
            ' row, not the fixed 0000 used for header documents.
            SQL.EjecutarQuery(StrSQL)
            For Each fila2 As DataRow In SQL.DataSet.Tables(0).Rows
                Escritor.EscribirLinea("[DVD]")
                EscribirTexto(Documento.Codigo.Nombre, fila2(Documento.Codigo.Columna), Escritor)
                EscribirTexto(Documento.Referencia.Nombre, fila2(Documento.Referencia.Columna), Escritor)
                EscribirTexto(Documento.Item.Nombre, fila2(Documento.Item.Columna), Escritor)
                Escritor.EscribirLinea("")
            Next

            ' Subitems are written last, after the item's other blocks, using the current item row
            ' to select them.
            EscribirSubItems(SQL, Escritor, fila, NroDespacho)
        Next
    End Sub

    ''' <summary>
    ''' Writes an [SBT] block for each subitem of the given item, in NRO_SUBITEM order. The suffix,
    ''' subitem number and item number are always candidates for output.
    ''' </summary>
    Private Sub EscribirSubItems(ByVal SQL As clsSQL, ByRef Escritor As clsLectorEscritorArchivoTexto, ByRef Fila As DataRow, ByVal NroDespacho As String)
        Dim StrSQL As String
        Dim Subitem As SubItem
        Subitem = New SubItem

        StrSQL = "SELECT " & _
                    Subitem.CodigoSufijo.Columna & "," & _
                    Subitem.NumeroSubItem.Columna & "," & _
                    Subitem.NumeroItem.Columna & "," & _
                    Subitem.MontoFOB.Columna & "," & _
                    Subitem.CantidadDeclarada.Columna & "," & _
                    Subitem.CantidadUnidadesDerechoEspecifico.Columna & "," & _
                    Subitem.CantidadEstadistica.Columna & _
                    " FROM ITEMS_SUBITEMS" & _
                    " WHERE IDN_ITEM = '" & Fila("NRO_ITEM") & "' and IDN_DESPACHO ='" & NroDespacho & "' order by NRO_SUBITEM"

        SQL.EjecutarQuery(StrSQL)
        For Each fila2 As DataRow In SQL.DataSet.Tables(0).Rows
            Escritor.EscribirLinea("[SBT]")
            EscribirTexto(Subitem.CodigoSufijo.Nombre, fila2(Subitem.CodigoSufijo.Columna), Escritor)
            EscribirTexto(Subitem.NumeroSubItem.Nombre, fila2(Subitem.NumeroSubItem.Columna), Escritor)
            EscribirTexto(Subitem.NumeroItem.Nombre, fila2(Subitem.NumeroItem.Columna), Escritor)
            ' Amounts and quantities are written only when the item has more than one subitem.
            ' With one subitem, its block holds at most the three identifying keys. With three
            ' subitems, each block can hold up to seven keys, zeros still omitted.
            If SQL.DataSet.Tables(0).Rows.Count > 1 Then
                EscribirNumero(Subitem.MontoFOB.Nombre, fila2(Subitem.MontoFOB.Columna), Escritor)
                EscribirNumero(Subitem.CantidadDeclarada.Nombre, fila2(Subitem.CantidadDeclarada.Columna), Escritor)
                EscribirNumero(Subitem.CantidadUnidadesDerechoEspecifico.Nombre, fila2(Subitem.CantidadUnidadesDerechoEspecifico.Columna), Escritor)
                EscribirNumero(Subitem.CantidadEstadistica.Nombre, fila2(Subitem.CantidadEstadistica.Columna), Escritor)
            End If
            ' The blank line that closes the block is written through the Escritor member of
            ' clsLectorEscritorArchivoTexto rather than through EscribirLinea.
            Escritor.Escritor.WriteLine("")
        Next
    End Sub

    Private Sub btnExplorar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExplorar.Click
        Dim DialogoExplorador As New SaveFileDialog
        DialogoExplorador.Title = "Seleccione la ubicación"
        ' Suggests <dispatch>.txt as the file name. txtRuta changes only when the user confirms
        ' with OK.
        DialogoExplorador.FileName = Sistema.Instancia.Despacho & ".txt"
        If DialogoExplorador.ShowDialog() = DialogResult.OK Then
            txtRuta.Text = DialogoExplorador.FileName
        End If
        DialogoExplorador.RestoreDirectory = True
    End Sub

    ''' <summary>
    ''' Loads the customs brokers' CUIT and name through the personal connection string (not the
    ''' historical one) and stores them in Sistema.Instancia.Despachantes. It then opens the picker
    ''' form.
    ''' </summary>
    Private Sub btnBuscarDespachante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarDespachante.Click
        Dim SQL As clsSQL
        SQL = New clsSQL(Sistema.Instancia.ConnectionStringPersonal)
        SQL.EjecutarQuery("Select cuit,Nombre from despadu")
        Sistema.Instancia.Despachantes = SQL.DataSet
        frmBuscarDespachantes.Show()
    End Sub

    ''' <summary>
    ''' Same pattern as the broker search, using the Clientes table and
    ''' Sistema.Instancia.ImportadoresExportadores.
    ''' </summary>
    Private Sub btnBuscarImportadorExportador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarImportadorExportador.Click
        Dim SQL As clsSQL
        SQL = New clsSQL(Sistema.Instancia.ConnectionStringPersonal)
        SQL.EjecutarQuery("Select cuit,Nombre from Clientes")
        Sistema.Instancia.ImportadoresExportadores = SQL.DataSet
        frmBuscarImportadorExportador.Show()
    End Sub

    ''' <summary>
    ''' Prefills the boxes that the generate handler validates and writes. If several header rows
    ''' match, the last one wins. If none match, the boxes keep their current text.
    ''' </summary>
    Private Sub frmGeneracionINI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim SQL As clsSQL

            SQL = New clsSQL(Sistema.Instancia.ConnectionStringHistorial)
            ' Uses the same quote doubling as the generate handler, because the dispatch number is
            ' embedded in a quoted literal.
            SQL.EjecutarQuery("Select CUIT_DESPACHANTE,CUIT_IMPO_EXPO,COD_ADUANA,DESTINACION from CARATULA_CARATULA where DESPACHO = '" & Replace(Sistema.Instancia.Despacho, "'", "''") & "'")

            For Each fila As DataRow In SQL.DataSet.Tables(0).Rows
                txtCUITDespachante.Text = fila("CUIT_DESPACHANTE")
                txtCUITImportadorExportador.Text = fila("CUIT_IMPO_EXPO")
                txtAduana.Text = fila("COD_ADUANA")
                txtSubRegimen.Text = fila("DESTINACION")
            Next

            ' The default output path is C:\PASAJE\<dispatch>.txt, built from the dispatch number
            ' as stored, without the quote escaping. btnExplorar can replace it.
            txtRuta.Text = "C:\PASAJE\" & Sistema.Instancia.Despacho & ".txt"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Registers this form as the shared instance, so Instancia returns it even when the form
        ' was created directly.
        c_Instancia = Me
    End Sub

    ''' <summary>
    ''' Loads every column of the Aduana table into Sistema.Instancia.Aduanas through the personal
    ''' connection, then opens the customs office picker.
    ''' </summary>
    Private Sub btnBuscarAduana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarAduana.Click
        Dim SQL As clsSQL
        SQL = New clsSQL(Sistema.Instancia.ConnectionStringPersonal)
        SQL.EjecutarQuery("Select * from Aduana")
        Sistema.Instancia.Aduanas = SQL.DataSet
        frmBuscarAduana.Show()
    End Sub

    ''' <summary>
    ''' Loads the destination codes and descriptions from STA into Sistema.Instancia.SubRegimen,
    ''' then opens the picker used for txtSubRegimen.
    ''' </summary>
    Private Sub btnBuscarSubRegimen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuscarSubRegimen.Click
        Dim sql As clsSQL
        sql = New clsSQL(Sistema.Instancia.ConnectionStringPersonal)
        sql.EjecutarQuery("Select id,descripcion from STA")
        Sistema.Instancia.SubRegimen = sql.DataSet
        frmBuscarSubRegimen.Show()
    End Sub

    ''' <summary>
    ''' Escape ends the whole application, not just this form. Whether the key reaches the form
    ''' while a child control has focus depends on the form's KeyPreview setting.
    ''' </summary>
    Private Sub frmGeneracionINI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Windows.Forms.Application.Exit()
        End If
    End Sub
End Class
