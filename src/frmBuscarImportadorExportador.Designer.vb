<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuscarImportadorExportador
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtagridImportadorExportador = New System.Windows.Forms.DataGridView
        Me.btnAceptar = New System.Windows.Forms.Button
        CType(Me.dtagridImportadorExportador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtagridImportadorExportador
        '
        Me.dtagridImportadorExportador.AllowUserToAddRows = False
        Me.dtagridImportadorExportador.AllowUserToDeleteRows = False
        Me.dtagridImportadorExportador.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtagridImportadorExportador.Location = New System.Drawing.Point(19, 40)
        Me.dtagridImportadorExportador.MultiSelect = False
        Me.dtagridImportadorExportador.Name = "dtagridImportadorExportador"
        Me.dtagridImportadorExportador.ReadOnly = True
        Me.dtagridImportadorExportador.Size = New System.Drawing.Size(287, 203)
        Me.dtagridImportadorExportador.TabIndex = 0
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(128, 249)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 1
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'frmBuscarImportadorExportador
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 278)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.dtagridImportadorExportador)
        Me.Name = "frmBuscarImportadorExportador"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Busqueda"
        CType(Me.dtagridImportadorExportador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtagridImportadorExportador As System.Windows.Forms.DataGridView
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
End Class
