Partial Public Class FSearch
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents DGDatos As System.Windows.Forms.DataGrid
    Friend WithEvents DGTS1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DGTBPunto As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DGTBTipo As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DGTBX As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DGTBY As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DGTBZona As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TBPunto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DGDatos = New System.Windows.Forms.DataGrid
        Me.DGTS1 = New System.Windows.Forms.DataGridTableStyle
        Me.DGTBPunto = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DGTBTipo = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DGTBX = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DGTBY = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DGTBZona = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TBPunto = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BOK = New System.Windows.Forms.Button
        Me.BCancel = New System.Windows.Forms.Button
        CType(Me.DGDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGDatos
        '
        Me.DGDatos.CaptionText = "Coordenadas"
        Me.DGDatos.DataMember = ""
        Me.DGDatos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGDatos.Location = New System.Drawing.Point(24, 56)
        Me.DGDatos.Name = "DGDatos"
        Me.DGDatos.ReadOnly = True
        Me.DGDatos.Size = New System.Drawing.Size(700, 240)
        Me.DGDatos.TabIndex = 2
        Me.DGDatos.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DGTS1})
        '
        'DGTS1
        '
        Me.DGTS1.DataGrid = Me.DGDatos
        Me.DGTS1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DGTBPunto, Me.DGTBTipo, Me.DGTBX, Me.DGTBY, Me.DGTBZona})
        Me.DGTS1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGTS1.MappingName = "PUNTOS"
        Me.DGTS1.ReadOnly = True
        '
        'DGTBPunto
        '
        Me.DGTBPunto.Format = ""
        Me.DGTBPunto.FormatInfo = Nothing
        Me.DGTBPunto.HeaderText = "Punto"
        Me.DGTBPunto.MappingName = "punto"
        Me.DGTBPunto.ReadOnly = True
        Me.DGTBPunto.Width = 325
        '
        'DGTBTipo
        '
        Me.DGTBTipo.Format = ""
        Me.DGTBTipo.FormatInfo = Nothing
        Me.DGTBTipo.HeaderText = "Tipo"
        Me.DGTBTipo.MappingName = "tipo"
        Me.DGTBTipo.ReadOnly = True
        Me.DGTBTipo.Width = 125
        '
        'DGTBX
        '
        Me.DGTBX.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGTBX.Format = ""
        Me.DGTBX.FormatInfo = Nothing
        Me.DGTBX.HeaderText = "X"
        Me.DGTBX.MappingName = "x"
        Me.DGTBX.ReadOnly = True
        Me.DGTBX.Width = 60
        '
        'DGTBY
        '
        Me.DGTBY.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGTBY.Format = ""
        Me.DGTBY.FormatInfo = Nothing
        Me.DGTBY.HeaderText = "Y"
        Me.DGTBY.MappingName = "y"
        Me.DGTBY.ReadOnly = True
        Me.DGTBY.Width = 60
        '
        'DGTBZona
        '
        Me.DGTBZona.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGTBZona.Format = ""
        Me.DGTBZona.FormatInfo = Nothing
        Me.DGTBZona.HeaderText = "Zona"
        Me.DGTBZona.MappingName = "zona"
        Me.DGTBZona.ReadOnly = True
        Me.DGTBZona.Width = 50
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'TBPunto
        '
        Me.TBPunto.Location = New System.Drawing.Point(104, 24)
        Me.TBPunto.Name = "TBPunto"
        Me.TBPunto.Size = New System.Drawing.Size(328, 20)
        Me.TBPunto.TabIndex = 1
        Me.TBPunto.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre:"
        '
        'BOK
        '
        Me.BOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BOK.Location = New System.Drawing.Point(448, 24)
        Me.BOK.Name = "BOK"
        Me.BOK.TabIndex = 3
        Me.BOK.Text = "&Aceptar"
        '
        'BCancel
        '
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(536, 24)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.TabIndex = 4
        Me.BCancel.Text = "&Cancelar"
        '
        'FSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(750, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.BCancel)
        Me.Controls.Add(Me.BOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TBPunto)
        Me.Controls.Add(Me.DGDatos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "FSearch"
        Me.Text = "Buscar punto geográfico"
        CType(Me.DGDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
