''' <summary>
''' Lets the user pick a despachante from a grid bound to the first table of
''' Sistema.Instancia.Despachantes; frmBuscar_Load runs on the form's own Load event and sets
''' full-row selection. The Accept button and a grid double-click both write the first cell of the
''' first selected row into txtCUITDespachante on frmGeneracionINI.Instancia. With no row selected,
''' nothing is written, but the form still closes.
''' </summary>
Public Class frmBuscarDespachantes
    Private Sub frmBuscar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtagridDespachantes.DataSource = RegenerarTxtMaria.Sistema.Instancia.Despachantes.Tables(0)
        dtagridDespachantes.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If dtagridDespachantes.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtCUITDespachante.Text = CStr(dtagridDespachantes.SelectedRows(0).Cells(0).Value)
        End If
        Me.Close()
    End Sub

    Private Sub dtagridDespachantes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtagridDespachantes.DoubleClick
        If dtagridDespachantes.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtCUITDespachante.Text = CStr(dtagridDespachantes.SelectedRows(0).Cells(0).Value)
        End If
        ' The grid still handles the double-click after this handler returns, so the window closes
        ' once it has done so.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub
End Class
