''' <summary>
''' Lets the user pick a subregime from a grid bound to the first table of
''' Sistema.Instancia.SubRegimen, with full-row selection set on Load. Accept and grid double-click
''' share one rule: if a row is selected, its first cell goes into txtSubRegimen on
''' frmGeneracionINI.Instancia. Otherwise that box is untouched, and the form closes regardless.
''' </summary>
Public Class frmBuscarSubRegimen

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If dtagridSubRegimen.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtSubRegimen.Text = CStr(dtagridSubRegimen.SelectedRows(0).Cells(0).Value)
        End If
        Close()
    End Sub

    Private Sub frmBuscarSubRegimen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtagridSubRegimen.DataSource = RegenerarTxtMaria.Sistema.Instancia.SubRegimen.Tables(0)
        dtagridSubRegimen.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Private Sub dtagridSubRegimen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtagridSubRegimen.DoubleClick
        If dtagridSubRegimen.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtSubRegimen.Text = CStr(dtagridSubRegimen.SelectedRows(0).Cells(0).Value)
        End If
        ' The grid still handles the double-click after this handler returns, so the window closes
        ' once it has done so.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub
End Class
