Partial Public Class FProxy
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
    Friend WithEvents RBSin As System.Windows.Forms.RadioButton
    Friend WithEvents RBExplorer As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBPuerto As System.Windows.Forms.TextBox
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents RBCustom As System.Windows.Forms.RadioButton
    Friend WithEvents TBProxy As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Bsearch As System.Windows.Forms.Button
    Friend WithEvents TBFichero As System.Windows.Forms.TextBox
    Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RBSin = New System.Windows.Forms.RadioButton
        Me.RBExplorer = New System.Windows.Forms.RadioButton
        Me.RBCustom = New System.Windows.Forms.RadioButton
        Me.TBProxy = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TBPuerto = New System.Windows.Forms.TextBox
        Me.BOK = New System.Windows.Forms.Button
        Me.BCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Bsearch = New System.Windows.Forms.Button
        Me.TBFichero = New System.Windows.Forms.TextBox
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RBSin
        '
        Me.RBSin.Location = New System.Drawing.Point(8, 24)
        Me.RBSin.Name = "RBSin"
        Me.RBSin.TabIndex = 0
        Me.RBSin.Text = "Sin Proxy"
        '
        'RBExplorer
        '
        Me.RBExplorer.Location = New System.Drawing.Point(8, 48)
        Me.RBExplorer.Name = "RBExplorer"
        Me.RBExplorer.Size = New System.Drawing.Size(240, 24)
        Me.RBExplorer.TabIndex = 1
        Me.RBExplorer.Text = "Mismo que Internet explorer (estática)"
        '
        'RBCustom
        '
        Me.RBCustom.Location = New System.Drawing.Point(8, 72)
        Me.RBCustom.Name = "RBCustom"
        Me.RBCustom.Size = New System.Drawing.Size(96, 24)
        Me.RBCustom.TabIndex = 2
        Me.RBCustom.Text = "Personalizar"
        '
        'TBProxy
        '
        Me.TBProxy.Location = New System.Drawing.Point(112, 112)
        Me.TBProxy.Name = "TBProxy"
        Me.TBProxy.Size = New System.Drawing.Size(160, 20)
        Me.TBProxy.TabIndex = 3
        Me.TBProxy.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Proxy HTTP:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Puerto:"
        '
        'TBPuerto
        '
        Me.TBPuerto.Location = New System.Drawing.Point(112, 136)
        Me.TBPuerto.MaxLength = 5
        Me.TBPuerto.Name = "TBPuerto"
        Me.TBPuerto.Size = New System.Drawing.Size(48, 20)
        Me.TBPuerto.TabIndex = 6
        Me.TBPuerto.Text = ""
        '
        'BOK
        '
        Me.BOK.Location = New System.Drawing.Point(72, 280)
        Me.BOK.Name = "BOK"
        Me.BOK.TabIndex = 7
        Me.BOK.Text = "&Aceptar"
        '
        'BCancel
        '
        Me.BCancel.Location = New System.Drawing.Point(176, 280)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.TabIndex = 8
        Me.BCancel.Text = "&Cancelar"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TBProxy)
        Me.GroupBox1.Controls.Add(Me.RBCustom)
        Me.GroupBox1.Controls.Add(Me.RBExplorer)
        Me.GroupBox1.Controls.Add(Me.RBSin)
        Me.GroupBox1.Controls.Add(Me.TBPuerto)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 176)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Configurar Proxy"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TBFichero)
        Me.GroupBox2.Controls.Add(Me.Bsearch)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 200)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 56)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configurar fichero ciudades"
        '
        'Bsearch
        '
        Me.Bsearch.Location = New System.Drawing.Point(8, 24)
        Me.Bsearch.Name = "Bsearch"
        Me.Bsearch.Size = New System.Drawing.Size(24, 16)
        Me.Bsearch.TabIndex = 0
        Me.Bsearch.Text = "..."
        '
        'TBFichero
        '
        Me.TBFichero.Location = New System.Drawing.Point(48, 24)
        Me.TBFichero.Name = "TBFichero"
        Me.TBFichero.Size = New System.Drawing.Size(224, 20)
        Me.TBFichero.TabIndex = 1
        Me.TBFichero.Text = ""
        '
        'FProxy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 324)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BCancel)
        Me.Controls.Add(Me.BOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FProxy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuración de Proxy"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
