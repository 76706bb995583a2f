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
        Me.cmdeseleccionar = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        Me.cmseleccionar = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.AxCommandButton1 = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        Me.cmsalir = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        Me.cmenviar = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdigigen = New AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
        CType(Me.cmdeseleccionar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmseleccionar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxCommandButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmsalir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmenviar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdigigen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdeseleccionar
        '
        Me.cmdeseleccionar.Location = New System.Drawing.Point(143, 306)
        Me.cmdeseleccionar.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdeseleccionar.Name = "cmdeseleccionar"
        Me.cmdeseleccionar.OcxState = CType(resources.GetObject("cmdeseleccionar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cmdeseleccionar.Size = New System.Drawing.Size(124, 25)
        Me.cmdeseleccionar.TabIndex = 3
        '
        'cmseleccionar
        '
        Me.cmseleccionar.Location = New System.Drawing.Point(12, 306)
        Me.cmseleccionar.Margin = New System.Windows.Forms.Padding(0)
        Me.cmseleccionar.Name = "cmseleccionar"
        Me.cmseleccionar.OcxState = CType(resources.GetObject("cmseleccionar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cmseleccionar.Size = New System.Drawing.Size(131, 25)
        Me.cmseleccionar.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Seleccione adjuntos a agregar: "
        '
        'ListBox1
        '
        Me.ListBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 74)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox1.Size = New System.Drawing.Size(255, 225)
        Me.ListBox1.TabIndex = 1
        '
        'AxCommandButton1
        '
        Me.AxCommandButton1.Location = New System.Drawing.Point(278, 273)
        Me.AxCommandButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.AxCommandButton1.Name = "AxCommandButton1"
        Me.AxCommandButton1.OcxState = CType(resources.GetObject("AxCommandButton1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCommandButton1.Size = New System.Drawing.Size(74, 58)
        Me.AxCommandButton1.TabIndex = 18
        '
        'cmsalir
        '
        Me.cmsalir.Location = New System.Drawing.Point(352, 273)
        Me.cmsalir.Margin = New System.Windows.Forms.Padding(0)
        Me.cmsalir.Name = "cmsalir"
        Me.cmsalir.OcxState = CType(resources.GetObject("cmsalir.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cmsalir.Size = New System.Drawing.Size(65, 58)
        Me.cmsalir.TabIndex = 17
        '
        'cmenviar
        '
        Me.cmenviar.Location = New System.Drawing.Point(278, 128)
        Me.cmenviar.Margin = New System.Windows.Forms.Padding(0)
        Me.cmenviar.Name = "cmenviar"
        Me.cmenviar.OcxState = CType(resources.GetObject("cmenviar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cmenviar.Size = New System.Drawing.Size(139, 65)
        Me.cmenviar.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Cabecera
        Me.PictureBox1.Location = New System.Drawing.Point(-4, -60)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(436, 169)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'cmdigigen
        '
        Me.cmdigigen.Location = New System.Drawing.Point(278, 74)
        Me.cmdigigen.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdigigen.Name = "cmdigigen"
        Me.cmdigigen.OcxState = CType(resources.GetObject("cmdigigen.OcxState"), System.Windows.Forms.AxHost.State)
        Me.cmdigigen.Size = New System.Drawing.Size(139, 54)
        Me.cmdigigen.TabIndex = 4
        '
        'FrmSeleMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(430, 339)
        Me.Controls.Add(Me.cmenviar)
        Me.Controls.Add(Me.cmseleccionar)
        Me.Controls.Add(Me.cmdeseleccionar)
        Me.Controls.Add(Me.cmsalir)
        Me.Controls.Add(Me.AxCommandButton1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cmdigigen)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmSeleMail"
        Me.Text = "DigiGen - Procesar Archivos Adjuntos"
        CType(Me.cmdeseleccionar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmseleccionar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxCommandButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmsalir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmenviar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdigigen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdigigen As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
    Friend WithEvents cmenviar As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
    Friend WithEvents cmseleccionar As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
    Friend WithEvents cmdeseleccionar As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents cmsalir As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
    Friend WithEvents AxCommandButton1 As AxMicrosoft.Vbe.Interop.Forms.AxCommandButton
End Class
