<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneracionINI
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
        Me.btnGenerarTXT = New System.Windows.Forms.Button
        Me.txtRuta = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnExplorar = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCUITDespachante = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCUITImportadorExportador = New System.Windows.Forms.TextBox
        Me.btnBuscarDespachante = New System.Windows.Forms.Button
        Me.btnBuscarImportadorExportador = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAduana = New System.Windows.Forms.TextBox
        Me.btnBuscarAduana = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSubRegimen = New System.Windows.Forms.TextBox
        Me.btnBuscarSubRegimen = New System.Windows.Forms.Button
        Me.lblSubRegimen = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnGenerarTXT
        '
        Me.btnGenerarTXT.AutoSize = True
        Me.btnGenerarTXT.BackColor = System.Drawing.Color.Bisque
        Me.btnGenerarTXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerarTXT.Location = New System.Drawing.Point(173, 203)
        Me.btnGenerarTXT.Name = "btnGenerarTXT"
        Me.btnGenerarTXT.Size = New System.Drawing.Size(137, 39)
        Me.btnGenerarTXT.TabIndex = 10
        Me.btnGenerarTXT.Text = "Generar Archivo TXT"
        Me.btnGenerarTXT.UseVisualStyleBackColor = False
        '
        'txtRuta
        '
        Me.txtRuta.Location = New System.Drawing.Point(13, 42)
        Me.txtRuta.Name = "txtRuta"
        Me.txtRuta.Size = New System.Drawing.Size(407, 20)
        Me.txtRuta.TabIndex = 0
        Me.txtRuta.Text = "C:\"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Ruta archivo de salida"
        '
        'btnExplorar
        '
        Me.btnExplorar.Location = New System.Drawing.Point(426, 39)
        Me.btnExplorar.Name = "btnExplorar"
        Me.btnExplorar.Size = New System.Drawing.Size(26, 23)
        Me.btnExplorar.TabIndex = 1
        Me.btnExplorar.Text = "..."
        Me.btnExplorar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "CUIT Despachante"
        '
        'txtCUITDespachante
        '
        Me.txtCUITDespachante.Location = New System.Drawing.Point(13, 112)
        Me.txtCUITDespachante.Name = "txtCUITDespachante"
        Me.txtCUITDespachante.Size = New System.Drawing.Size(131, 20)
        Me.txtCUITDespachante.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "CUIT Importador/Exportador"
        '
        'txtCUITImportadorExportador
        '
        Me.txtCUITImportadorExportador.Location = New System.Drawing.Point(239, 112)
        Me.txtCUITImportadorExportador.Name = "txtCUITImportadorExportador"
        Me.txtCUITImportadorExportador.Size = New System.Drawing.Size(138, 20)
        Me.txtCUITImportadorExportador.TabIndex = 4
        '
        'btnBuscarDespachante
        '
        Me.btnBuscarDespachante.Location = New System.Drawing.Point(150, 110)
        Me.btnBuscarDespachante.Name = "btnBuscarDespachante"
        Me.btnBuscarDespachante.Size = New System.Drawing.Size(66, 23)
        Me.btnBuscarDespachante.TabIndex = 3
        Me.btnBuscarDespachante.Text = "Buscar"
        Me.btnBuscarDespachante.UseVisualStyleBackColor = True
        '
        'btnBuscarImportadorExportador
        '
        Me.btnBuscarImportadorExportador.Location = New System.Drawing.Point(383, 110)
        Me.btnBuscarImportadorExportador.Name = "btnBuscarImportadorExportador"
        Me.btnBuscarImportadorExportador.Size = New System.Drawing.Size(69, 23)
        Me.btnBuscarImportadorExportador.TabIndex = 5
        Me.btnBuscarImportadorExportador.Text = "Buscar"
        Me.btnBuscarImportadorExportador.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(398, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Versión: 4.1"
        '
        'txtAduana
        '
        Me.txtAduana.Location = New System.Drawing.Point(15, 168)
        Me.txtAduana.Name = "txtAduana"
        Me.txtAduana.Size = New System.Drawing.Size(129, 20)
        Me.txtAduana.TabIndex = 6
        '
        'btnBuscarAduana
        '
        Me.btnBuscarAduana.Location = New System.Drawing.Point(150, 165)
        Me.btnBuscarAduana.Name = "btnBuscarAduana"
        Me.btnBuscarAduana.Size = New System.Drawing.Size(66, 23)
        Me.btnBuscarAduana.TabIndex = 7
        Me.btnBuscarAduana.Text = "Buscar"
        Me.btnBuscarAduana.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Aduana"
        '
        'txtSubRegimen
        '
        Me.txtSubRegimen.Location = New System.Drawing.Point(239, 168)
        Me.txtSubRegimen.Name = "txtSubRegimen"
        Me.txtSubRegimen.Size = New System.Drawing.Size(138, 20)
        Me.txtSubRegimen.TabIndex = 8
        '
        'btnBuscarSubRegimen
        '
        Me.btnBuscarSubRegimen.Location = New System.Drawing.Point(383, 163)
        Me.btnBuscarSubRegimen.Name = "btnBuscarSubRegimen"
        Me.btnBuscarSubRegimen.Size = New System.Drawing.Size(69, 23)
        Me.btnBuscarSubRegimen.TabIndex = 9
        Me.btnBuscarSubRegimen.Text = "Buscar"
        Me.btnBuscarSubRegimen.UseVisualStyleBackColor = True
        '
        'lblSubRegimen
        '
        Me.lblSubRegimen.AutoSize = True
        Me.lblSubRegimen.Location = New System.Drawing.Point(236, 150)
        Me.lblSubRegimen.Name = "lblSubRegimen"
        Me.lblSubRegimen.Size = New System.Drawing.Size(71, 13)
        Me.lblSubRegimen.TabIndex = 25
        Me.lblSubRegimen.Text = "Sub Régimen"
        '
        'frmGeneracionINI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 254)
        Me.Controls.Add(Me.lblSubRegimen)
        Me.Controls.Add(Me.btnBuscarSubRegimen)
        Me.Controls.Add(Me.txtSubRegimen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnBuscarAduana)
        Me.Controls.Add(Me.txtAduana)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBuscarImportadorExportador)
        Me.Controls.Add(Me.btnBuscarDespachante)
        Me.Controls.Add(Me.txtCUITImportadorExportador)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCUITDespachante)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExplorar)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtRuta)
        Me.Controls.Add(Me.btnGenerarTXT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmGeneracionINI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Regenerar Transferencia María"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGenerarTXT As System.Windows.Forms.Button
    Friend WithEvents txtRuta As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnExplorar As System.Windows.Forms.Button
    Friend WithEvents btnBuscarImportadorExportador As System.Windows.Forms.Button
    Friend WithEvents btnBuscarDespachante As System.Windows.Forms.Button
    Friend WithEvents txtCUITImportadorExportador As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCUITDespachante As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAduana As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscarAduana As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSubRegimen As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscarSubRegimen As System.Windows.Forms.Button
    Friend WithEvents lblSubRegimen As System.Windows.Forms.Label
End Class
