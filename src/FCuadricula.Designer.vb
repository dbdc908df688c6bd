Partial Class FCuadricula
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CB11 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TBNumMapas = New System.Windows.Forms.TextBox
        Me.pbok = New System.Windows.Forms.Button
        Me.pbcancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        'CB11
        Me.CB11.Appearance = System.Windows.Forms.Appearance.Button
        Me.CB11.Location = New System.Drawing.Point(24, 72)
        Me.CB11.Name = "CB11"
        Me.CB11.Size = New System.Drawing.Size(32, 32)
        Me.CB11.TabIndex = 0
        Me.CB11.Text = "1-1"
        'Label1
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Mapas Seleccionados"
        'TBNumMapas
        Me.TBNumMapas.Enabled = False
        Me.TBNumMapas.Location = New System.Drawing.Point(136, 16)
        Me.TBNumMapas.Name = "TBNumMapas"
        Me.TBNumMapas.Size = New System.Drawing.Size(40, 20)
        Me.TBNumMapas.TabIndex = 2
        Me.TBNumMapas.Text = ""
        'pbok
        Me.pbok.Location = New System.Drawing.Point(232, 8)
        Me.pbok.Name = "pbok"
        Me.pbok.TabIndex = 3
        Me.pbok.Text = "Aceptar"
        'pbcancel
        Me.pbcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbcancel.Location = New System.Drawing.Point(232, 40)
        Me.pbcancel.Name = "pbcancel"
        Me.pbcancel.TabIndex = 4
        Me.pbcancel.Text = "Cancelar"
        'FCuadricula
        Me.AcceptButton = Me.pbok
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.pbcancel
        Me.ClientSize = New System.Drawing.Size(346, 376)
        Me.Controls.Add(Me.pbcancel)
        Me.Controls.Add(Me.pbok)
        Me.Controls.Add(Me.TBNumMapas)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CB11)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FCuadricula"
        Me.ShowInTaskbar = False
        Me.Text = "FCuadricula"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CB11 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBNumMapas As System.Windows.Forms.TextBox
    Friend WithEvents pbok As System.Windows.Forms.Button
    Friend WithEvents pbcancel As System.Windows.Forms.Button
End Class
