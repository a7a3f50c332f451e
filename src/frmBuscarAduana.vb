''' <summary>
''' Lets the user pick a customs office from a grid bound to the first table of
''' Sistema.Instancia.Aduanas, with whole rows selectable. Accepting or double-clicking copies the
''' first cell of the first selected row into txtAduana on the shared frmGeneracionINI instance.
''' With no row selected, that text box keeps its old text, and the window closes either way.
''' </summary>
Public Class frmBuscarAduana

    Private Sub frmBuscarAduana_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtagridAduanas.DataSource = RegenerarTxtMaria.Sistema.Instancia.Aduanas.Tables(0)
        dtagridAduanas.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If dtagridAduanas.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtAduana.Text = CStr(dtagridAduanas.SelectedRows(0).Cells(0).Value)
        End If
        Me.Close()
    End Sub

    Private Sub dtagridAduanas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtagridAduanas.DoubleClick
        If dtagridAduanas.SelectedRows.Count > 0 Then
            frmGeneracionINI.Instancia.txtAduana.Text = CStr(dtagridAduanas.SelectedRows(0).Cells(0).Value)
        End If
        ' The grid still handles the double-click after this handler returns, so the window closes
        ' once it has done so.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub
End Class
