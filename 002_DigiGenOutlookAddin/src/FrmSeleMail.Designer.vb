<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSeleMail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSeleMail))
        Me.lstAdjuntos = New System.Windows.Forms.ListBox()
        Me.cmdigigen = New System.Windows.Forms.Button()
        Me.cmenviar = New System.Windows.Forms.Button()
        Me.cmsalir = New System.Windows.Forms.Button()
        Me.cmseleccionar = New System.Windows.Forms.Button()
        Me.cmdeseleccionar = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmpreview = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstAdjuntos
        '
        Me.lstAdjuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAdjuntos.FormattingEnabled = True
        Me.lstAdjuntos.HorizontalScrollbar = True
        Me.lstAdjuntos.ItemHeight = 25
        Me.lstAdjuntos.Location = New System.Drawing.Point(12, 83)
        Me.lstAdjuntos.Margin = New System.Windows.Forms.Padding(6)
        Me.lstAdjuntos.Name = "lstAdjuntos"
        Me.lstAdjuntos.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstAdjuntos.Size = New System.Drawing.Size(832, 404)
        Me.lstAdjuntos.TabIndex = 0
        '
        'cmdigigen
        '
        Me.cmdigigen.Location = New System.Drawing.Point(853, 83)
        Me.cmdigigen.Name = "cmdigigen"
        Me.cmdigigen.Size = New System.Drawing.Size(124, 56)
        Me.cmdigigen.TabIndex = 1
        Me.cmdigigen.Text = "Procesar"
        Me.cmdigigen.UseVisualStyleBackColor = True
        '
        'cmenviar
        '
        Me.cmenviar.Location = New System.Drawing.Point(853, 145)
        Me.cmenviar.Name = "cmenviar"
        Me.cmenviar.Size = New System.Drawing.Size(124, 56)
        Me.cmenviar.TabIndex = 2
        Me.cmenviar.Text = "Enviar a expedientes sin procesar"
        Me.cmenviar.UseVisualStyleBackColor = True
        '
        'cmsalir
        '
        Me.cmsalir.Location = New System.Drawing.Point(853, 435)
        Me.cmsalir.Name = "cmsalir"
        Me.cmsalir.Size = New System.Drawing.Size(124, 52)
        Me.cmsalir.TabIndex = 4
        Me.cmsalir.Text = "Salir"
        Me.cmsalir.UseVisualStyleBackColor = True
        '
        'cmseleccionar
        '
        Me.cmseleccionar.Location = New System.Drawing.Point(12, 493)
        Me.cmseleccionar.Name = "cmseleccionar"
        Me.cmseleccionar.Size = New System.Drawing.Size(144, 23)
        Me.cmseleccionar.TabIndex = 5
        Me.cmseleccionar.Text = "Seleccionar todos"
        Me.cmseleccionar.UseVisualStyleBackColor = True
        '
        'cmdeseleccionar
        '
        Me.cmdeseleccionar.Location = New System.Drawing.Point(162, 493)
        Me.cmdeseleccionar.Name = "cmdeseleccionar"
        Me.cmdeseleccionar.Size = New System.Drawing.Size(144, 23)
        Me.cmdeseleccionar.TabIndex = 6
        Me.cmdeseleccionar.Text = "Deshacer selección"
        Me.cmdeseleccionar.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Gray
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(965, 65)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'cmpreview
        '
        Me.cmpreview.Location = New System.Drawing.Point(853, 207)
        Me.cmpreview.Name = "cmpreview"
        Me.cmpreview.Size = New System.Drawing.Size(124, 56)
        Me.cmpreview.TabIndex = 8
        Me.cmpreview.Text = "Abrir documentos en Digigen Preview"
        Me.cmpreview.UseVisualStyleBackColor = True
        '
        'FrmSeleMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(989, 528)
        Me.Controls.Add(Me.cmpreview)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdeseleccionar)
        Me.Controls.Add(Me.cmseleccionar)
        Me.Controls.Add(Me.cmsalir)
        Me.Controls.Add(Me.cmenviar)
        Me.Controls.Add(Me.cmdigigen)
        Me.Controls.Add(Me.lstAdjuntos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmSeleMail"
        Me.Text = "DigiGen - Procesar archivos adjuntos"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstAdjuntos As System.Windows.Forms.ListBox
    Friend WithEvents cmdigigen As System.Windows.Forms.Button
    Friend WithEvents cmenviar As System.Windows.Forms.Button
    Friend WithEvents cmsalir As System.Windows.Forms.Button
    Friend WithEvents cmseleccionar As System.Windows.Forms.Button
    Friend WithEvents cmdeseleccionar As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmpreview As System.Windows.Forms.Button
End Class
