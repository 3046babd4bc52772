<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportDigigen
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstExpedientes = New System.Windows.Forms.ListBox()
        Me.cmcrear = New System.Windows.Forms.Button()
        Me.cmsalir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(390, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Seleccione los expedientes de Digigen que desea adjuntar al nuevo correo."
        '
        'lstExpedientes
        '
        Me.lstExpedientes.DisplayMember = "Name"
        Me.lstExpedientes.FormattingEnabled = True
        Me.lstExpedientes.HorizontalScrollbar = True
        Me.lstExpedientes.Location = New System.Drawing.Point(12, 34)
        Me.lstExpedientes.Name = "lstExpedientes"
        Me.lstExpedientes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstExpedientes.Size = New System.Drawing.Size(460, 303)
        Me.lstExpedientes.TabIndex = 1
        '
        'cmcrear
        '
        Me.cmcrear.Location = New System.Drawing.Point(478, 34)
        Me.cmcrear.Name = "cmcrear"
        Me.cmcrear.Size = New System.Drawing.Size(124, 56)
        Me.cmcrear.TabIndex = 2
        Me.cmcrear.Text = "Crear correo"
        Me.cmcrear.UseVisualStyleBackColor = True
        '
        'cmsalir
        '
        Me.cmsalir.Location = New System.Drawing.Point(478, 285)
        Me.cmsalir.Name = "cmsalir"
        Me.cmsalir.Size = New System.Drawing.Size(124, 52)
        Me.cmsalir.TabIndex = 3
        Me.cmsalir.Text = "Salir"
        Me.cmsalir.UseVisualStyleBackColor = True
        '
        'FrmImportDigigen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 349)
        Me.Controls.Add(Me.cmsalir)
        Me.Controls.Add(Me.cmcrear)
        Me.Controls.Add(Me.lstExpedientes)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmImportDigigen"
        Me.Text = "DigiGen - Crear un nuevo correo con expedientes de Digigen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstExpedientes As System.Windows.Forms.ListBox
    Friend WithEvents cmcrear As System.Windows.Forms.Button
    Friend WithEvents cmsalir As System.Windows.Forms.Button
End Class
