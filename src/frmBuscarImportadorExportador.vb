''' <summary>
''' Lets the user pick an importer or exporter from a grid showing the first table of
''' Sistema.Instancia.ImportadoresExportadores, selectable by whole row. Both the Accept button and
''' a grid double-click take the first cell of the first selected row and put it in
''' txtCUITImportadorExportador on the shared frmGeneracionINI instance. When no row is selected,
''' that field is left as it was, and the window closes in every case.
''' </summary>
Public Class frmBuscarImportadorExportador

    Private Sub frmBuscarImportadorExportador_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtagridImportadorExportador.DataSource = RegenerarTxtMaria.Sistema.Instancia.ImportadoresExportadores.Tables(0)
        dtagridImportadorExportador.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If dtagridImportadorExportador.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtCUITImportadorExportador.Text = CStr(dtagridImportadorExportador.SelectedRows(0).Cells(0).Value)
        End If
        Close()
    End Sub

    Private Sub dtagridImportadorExportador_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtagridImportadorExportador.DoubleClick
        If dtagridImportadorExportador.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtCUITImportadorExportador.Text = CStr(dtagridImportadorExportador.SelectedRows(0).Cells(0).Value)
        End If
        ' The grid still handles the double-click after this handler returns, so the window closes
        ' once it has done so.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub
End Class
