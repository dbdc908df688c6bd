Partial Public Class Form1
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

    Friend WithEvents PBMapa2 As System.Windows.Forms.PictureBox
    Friend WithEvents TBmapa As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBCx As System.Windows.Forms.TextBox
    Friend WithEvents TBCy As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TBDimX As System.Windows.Forms.TextBox
    Friend WithEvents TBDimY As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NRes As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBTipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBLogo As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBZona As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuAcerca As System.Windows.Forms.MenuItem
    Friend WithEvents tbnombremapa As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TBSizemem As System.Windows.Forms.TextBox
    Friend WithEvents LBMapas As System.Windows.Forms.ListBox
    Friend WithEvents BAddMapBatch As System.Windows.Forms.Button
    Friend WithEvents BQuitaMapaBatch As System.Windows.Forms.Button
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRapido As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2x2 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu3x3 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu4x4 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu5x5 As System.Windows.Forms.MenuItem
    Friend WithEvents BorrarTodo As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuDeleteList As System.Windows.Forms.MenuItem
    Friend WithEvents BTraer As System.Windows.Forms.Button
    Friend WithEvents MenuCuadricula As System.Windows.Forms.MenuItem
    Friend WithEvents BStop As System.Windows.Forms.Button
    Friend WithEvents LabelList As System.Windows.Forms.Label
    Friend WithEvents MenuProxy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTrack As System.Windows.Forms.MenuItem
    Friend WithEvents cb33 As System.Windows.Forms.CheckBox
    Friend WithEvents cb22 As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cb11 As System.Windows.Forms.CheckBox
    Friend WithEvents cb23 As System.Windows.Forms.CheckBox
    Friend WithEvents cb13 As System.Windows.Forms.CheckBox
    Friend WithEvents cb32 As System.Windows.Forms.CheckBox
    Friend WithEvents cb12 As System.Windows.Forms.CheckBox
    Friend WithEvents cb31 As System.Windows.Forms.CheckBox
    Friend WithEvents cb21 As System.Windows.Forms.CheckBox
    Friend WithEvents BSearch As System.Windows.Forms.Button
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique utilizando el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.PBMapa2 = New System.Windows.Forms.PictureBox()
        Me.TBmapa = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBCx = New System.Windows.Forms.TextBox()
        Me.TBCy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBDimX = New System.Windows.Forms.TextBox()
        Me.TBDimY = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBLogo = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBTipo = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NRes = New System.Windows.Forms.NumericUpDown()
        Me.BTraer = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BAddMapBatch = New System.Windows.Forms.Button()
        Me.MenuRapido = New System.Windows.Forms.ContextMenu()
        Me.MenuItem2x2 = New System.Windows.Forms.MenuItem()
        Me.Menu3x3 = New System.Windows.Forms.MenuItem()
        Me.Menu4x4 = New System.Windows.Forms.MenuItem()
        Me.Menu5x5 = New System.Windows.Forms.MenuItem()
        Me.BQuitaMapaBatch = New System.Windows.Forms.Button()
        Me.BorrarTodo = New System.Windows.Forms.ContextMenu()
        Me.MenuDeleteList = New System.Windows.Forms.MenuItem()
        Me.BStop = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BSearch = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cb33 = New System.Windows.Forms.CheckBox()
        Me.cb23 = New System.Windows.Forms.CheckBox()
        Me.cb13 = New System.Windows.Forms.CheckBox()
        Me.cb32 = New System.Windows.Forms.CheckBox()
        Me.cb22 = New System.Windows.Forms.CheckBox()
        Me.cb12 = New System.Windows.Forms.CheckBox()
        Me.cb31 = New System.Windows.Forms.CheckBox()
        Me.cb21 = New System.Windows.Forms.CheckBox()
        Me.cb11 = New System.Windows.Forms.CheckBox()
        Me.CBZona = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuAcerca = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuCuadricula = New System.Windows.Forms.MenuItem()
        Me.MenuProxy = New System.Windows.Forms.MenuItem()
        Me.MenuTrack = New System.Windows.Forms.MenuItem()
        Me.tbnombremapa = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TBSizemem = New System.Windows.Forms.TextBox()
        Me.LBMapas = New System.Windows.Forms.ListBox()
        Me.LabelList = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NRes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PBMapa2
        '
        Me.PBMapa2.Image = CType(resources.GetObject("PBMapa2.Image"), System.Drawing.Image)
        Me.PBMapa2.Location = New System.Drawing.Point(256, 216)
        Me.PBMapa2.Name = "PBMapa2"
        Me.PBMapa2.Size = New System.Drawing.Size(256, 256)
        Me.PBMapa2.TabIndex = 2
        Me.PBMapa2.TabStop = False
        '
        'TBmapa
        '
        Me.TBmapa.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBmapa.Enabled = False
        Me.TBmapa.Location = New System.Drawing.Point(760, 160)
        Me.TBmapa.Name = "TBmapa"
        Me.TBmapa.Size = New System.Drawing.Size(32, 13)
        Me.TBmapa.TabIndex = 8
        Me.TBmapa.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(88, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Coordenada X"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(88, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Coordenada Y"
        '
        'TBCx
        '
        Me.TBCx.Location = New System.Drawing.Point(176, 16)
        Me.TBCx.MaxLength = 6
        Me.TBCx.Name = "TBCx"
        Me.TBCx.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBCx.Size = New System.Drawing.Size(56, 20)
        Me.TBCx.TabIndex = 0
        Me.TBCx.Text = ""
        Me.TBCx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TBCx, "Coordenada de la Esquina superior izquierda")
        '
        'TBCy
        '
        Me.TBCy.Location = New System.Drawing.Point(176, 40)
        Me.TBCy.MaxLength = 7
        Me.TBCy.Name = "TBCy"
        Me.TBCy.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBCy.Size = New System.Drawing.Size(56, 20)
        Me.TBCy.TabIndex = 1
        Me.TBCy.Text = ""
        Me.TBCy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TBCy, "Coordenada de la Esquina superior izquierda")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(240, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 23)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Dimensión X (Km)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(240, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 23)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Dimensión Y (Km)"
        '
        'TBDimX
        '
        Me.TBDimX.Location = New System.Drawing.Point(336, 16)
        Me.TBDimX.MaxLength = 3
        Me.TBDimX.Name = "TBDimX"
        Me.TBDimX.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBDimX.Size = New System.Drawing.Size(40, 20)
        Me.TBDimX.TabIndex = 3
        Me.TBDimX.Text = ""
        Me.TBDimX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TBDimX, "Dimensión horizontal en Kms")
        '
        'TBDimY
        '
        Me.TBDimY.Location = New System.Drawing.Point(336, 40)
        Me.TBDimY.MaxLength = 3
        Me.TBDimY.Name = "TBDimY"
        Me.TBDimY.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBDimY.Size = New System.Drawing.Size(40, 20)
        Me.TBDimY.TabIndex = 4
        Me.TBDimY.Text = ""
        Me.TBDimY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TBDimY, "Dimensión horizontal en Kms")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBLogo)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.CBTipo)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.NRes)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 80)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo de Mapa"
        '
        'CBLogo
        '
        Me.CBLogo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBLogo.Items.AddRange(New Object() {"CON (Rápido)", "SIN (LENTO)"})
        Me.CBLogo.Location = New System.Drawing.Point(200, 40)
        Me.CBLogo.Name = "CBLogo"
        Me.CBLogo.Size = New System.Drawing.Size(104, 21)
        Me.CBLogo.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.CBLogo, "SIN Logo es mucho más despacio y pide más datos por Internet")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(200, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Logos"
        '
        'CBTipo
        '
        Me.CBTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipo.Items.AddRange(New Object() {"TOPOGRÁFICO", "ORTOFOTO"})
        Me.CBTipo.Location = New System.Drawing.Point(16, 40)
        Me.CBTipo.Name = "CBTipo"
        Me.CBTipo.Size = New System.Drawing.Size(104, 21)
        Me.CBTipo.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Tipo"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(136, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Resolución"
        '
        'NRes
        '
        Me.NRes.DecimalPlaces = 1
        Me.NRes.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NRes.Location = New System.Drawing.Point(136, 40)
        Me.NRes.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NRes.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NRes.Name = "NRes"
        Me.NRes.ReadOnly = True
        Me.NRes.Size = New System.Drawing.Size(48, 20)
        Me.NRes.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.NRes, "Se recomienda 4 para topográficos")
        Me.NRes.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'BTraer
        '
        Me.BTraer.Location = New System.Drawing.Point(448, 128)
        Me.BTraer.Name = "BTraer"
        Me.BTraer.Size = New System.Drawing.Size(152, 24)
        Me.BTraer.TabIndex = 2
        Me.BTraer.Text = "&Traer"
        Me.ToolTip1.SetToolTip(Me.BTraer, "Descarga los mapas de la lista")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BAddMapBatch
        '
        Me.BAddMapBatch.ContextMenu = Me.MenuRapido
        Me.BAddMapBatch.Location = New System.Drawing.Point(408, 32)
        Me.BAddMapBatch.Name = "BAddMapBatch"
        Me.BAddMapBatch.Size = New System.Drawing.Size(32, 32)
        Me.BAddMapBatch.TabIndex = 26
        Me.BAddMapBatch.Text = "+"
        Me.ToolTip1.SetToolTip(Me.BAddMapBatch, "Añade mapas. Puede utilizar el boton derecho para añadir cuadricula")
        '
        'MenuRapido
        '
        Me.MenuRapido.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2x2, Me.Menu3x3, Me.Menu4x4, Me.Menu5x5})
        '
        'MenuItem2x2
        '
        Me.MenuItem2x2.Index = 0
        Me.MenuItem2x2.Text = "2 x 2"
        '
        'Menu3x3
        '
        Me.Menu3x3.Index = 1
        Me.Menu3x3.Text = "3 x 3"
        '
        'Menu4x4
        '
        Me.Menu4x4.Index = 2
        Me.Menu4x4.Text = "4 x 4"
        '
        'Menu5x5
        '
        Me.Menu5x5.Index = 3
        Me.Menu5x5.Text = "5 x 5"
        '
        'BQuitaMapaBatch
        '
        Me.BQuitaMapaBatch.ContextMenu = Me.BorrarTodo
        Me.BQuitaMapaBatch.Location = New System.Drawing.Point(408, 72)
        Me.BQuitaMapaBatch.Name = "BQuitaMapaBatch"
        Me.BQuitaMapaBatch.Size = New System.Drawing.Size(32, 32)
        Me.BQuitaMapaBatch.TabIndex = 28
        Me.BQuitaMapaBatch.Text = "-"
        Me.ToolTip1.SetToolTip(Me.BQuitaMapaBatch, "Borra Mapas.Puede utilizar el botçin izquierdo para borrar todos")
        '
        'BorrarTodo
        '
        Me.BorrarTodo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuDeleteList})
        '
        'MenuDeleteList
        '
        Me.MenuDeleteList.Index = 0
        Me.MenuDeleteList.Text = "Borrar Lista"
        '
        'BStop
        '
        Me.BStop.Location = New System.Drawing.Point(624, 128)
        Me.BStop.Name = "BStop"
        Me.BStop.Size = New System.Drawing.Size(152, 24)
        Me.BStop.TabIndex = 30
        Me.BStop.Text = "&Abortar"
        Me.ToolTip1.SetToolTip(Me.BStop, "Aborta la descarga")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BSearch)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cb33)
        Me.GroupBox2.Controls.Add(Me.cb23)
        Me.GroupBox2.Controls.Add(Me.cb13)
        Me.GroupBox2.Controls.Add(Me.cb32)
        Me.GroupBox2.Controls.Add(Me.cb22)
        Me.GroupBox2.Controls.Add(Me.cb12)
        Me.GroupBox2.Controls.Add(Me.cb31)
        Me.GroupBox2.Controls.Add(Me.cb21)
        Me.GroupBox2.Controls.Add(Me.cb11)
        Me.GroupBox2.Controls.Add(Me.CBZona)
        Me.GroupBox2.Controls.Add(Me.TBDimY)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TBCx)
        Me.GroupBox2.Controls.Add(Me.TBCy)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TBDimX)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 120)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordenadas y dimensiones (UTM - ED50)"
        '
        'BSearch
        '
        Me.BSearch.Image = CType(resources.GetObject("BSearch.Image"), System.Drawing.Image)
        Me.BSearch.Location = New System.Drawing.Point(288, 72)
        Me.BSearch.Name = "BSearch"
        Me.BSearch.Size = New System.Drawing.Size(48, 40)
        Me.BSearch.TabIndex = 34
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 16)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Origen"
        '
        'cb33
        '
        Me.cb33.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb33.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb33.Image = CType(resources.GetObject("cb33.Image"), System.Drawing.Image)
        Me.cb33.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb33.Location = New System.Drawing.Point(56, 80)
        Me.cb33.Name = "cb33"
        Me.cb33.Size = New System.Drawing.Size(24, 24)
        Me.cb33.TabIndex = 32
        '
        'cb23
        '
        Me.cb23.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb23.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb23.Image = CType(resources.GetObject("cb23.Image"), System.Drawing.Image)
        Me.cb23.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb23.Location = New System.Drawing.Point(32, 80)
        Me.cb23.Name = "cb23"
        Me.cb23.Size = New System.Drawing.Size(24, 24)
        Me.cb23.TabIndex = 31
        '
        'cb13
        '
        Me.cb13.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb13.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb13.Image = CType(resources.GetObject("cb13.Image"), System.Drawing.Image)
        Me.cb13.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb13.Location = New System.Drawing.Point(8, 80)
        Me.cb13.Name = "cb13"
        Me.cb13.Size = New System.Drawing.Size(24, 24)
        Me.cb13.TabIndex = 30
        '
        'cb32
        '
        Me.cb32.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb32.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb32.Image = CType(resources.GetObject("cb32.Image"), System.Drawing.Image)
        Me.cb32.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb32.Location = New System.Drawing.Point(56, 56)
        Me.cb32.Name = "cb32"
        Me.cb32.Size = New System.Drawing.Size(24, 24)
        Me.cb32.TabIndex = 29
        '
        'cb22
        '
        Me.cb22.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb22.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb22.Image = CType(resources.GetObject("cb22.Image"), System.Drawing.Image)
        Me.cb22.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb22.Location = New System.Drawing.Point(32, 56)
        Me.cb22.Name = "cb22"
        Me.cb22.Size = New System.Drawing.Size(24, 24)
        Me.cb22.TabIndex = 28
        '
        'cb12
        '
        Me.cb12.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb12.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb12.Image = CType(resources.GetObject("cb12.Image"), System.Drawing.Image)
        Me.cb12.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb12.Location = New System.Drawing.Point(8, 56)
        Me.cb12.Name = "cb12"
        Me.cb12.Size = New System.Drawing.Size(24, 24)
        Me.cb12.TabIndex = 27
        '
        'cb31
        '
        Me.cb31.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb31.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb31.Image = CType(resources.GetObject("cb31.Image"), System.Drawing.Image)
        Me.cb31.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb31.Location = New System.Drawing.Point(56, 32)
        Me.cb31.Name = "cb31"
        Me.cb31.Size = New System.Drawing.Size(24, 24)
        Me.cb31.TabIndex = 26
        '
        'cb21
        '
        Me.cb21.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb21.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb21.Image = CType(resources.GetObject("cb21.Image"), System.Drawing.Image)
        Me.cb21.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb21.Location = New System.Drawing.Point(32, 32)
        Me.cb21.Name = "cb21"
        Me.cb21.Size = New System.Drawing.Size(24, 24)
        Me.cb21.TabIndex = 25
        '
        'cb11
        '
        Me.cb11.Appearance = System.Windows.Forms.Appearance.Button
        Me.cb11.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb11.Checked = True
        Me.cb11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb11.Image = CType(resources.GetObject("cb11.Image"), System.Drawing.Image)
        Me.cb11.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cb11.Location = New System.Drawing.Point(8, 32)
        Me.cb11.Name = "cb11"
        Me.cb11.Size = New System.Drawing.Size(24, 24)
        Me.cb11.TabIndex = 24
        '
        'CBZona
        '
        Me.CBZona.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBZona.Items.AddRange(New Object() {"28", "29", "30", "31"})
        Me.CBZona.Location = New System.Drawing.Point(176, 64)
        Me.CBZona.Name = "CBZona"
        Me.CBZona.Size = New System.Drawing.Size(56, 21)
        Me.CBZona.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(88, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 23)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Zona"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuAcerca, Me.MenuItem1})
        '
        'MenuAcerca
        '
        Me.MenuAcerca.Index = 0
        Me.MenuAcerca.Text = "Acerca de"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCuadricula, Me.MenuProxy, Me.MenuTrack})
        Me.MenuItem1.Text = "Avanzado"
        '
        'MenuCuadricula
        '
        Me.MenuCuadricula.Index = 0
        Me.MenuCuadricula.Text = "AñadirCuadricula"
        '
        'MenuProxy
        '
        Me.MenuProxy.Index = 1
        Me.MenuProxy.Text = "Configuración"
        '
        'MenuTrack
        '
        Me.MenuTrack.Index = 2
        Me.MenuTrack.Text = "Mapas de un Track"
        '
        'tbnombremapa
        '
        Me.tbnombremapa.Enabled = False
        Me.tbnombremapa.Location = New System.Drawing.Point(416, 176)
        Me.tbnombremapa.Name = "tbnombremapa"
        Me.tbnombremapa.ReadOnly = True
        Me.tbnombremapa.Size = New System.Drawing.Size(208, 20)
        Me.tbnombremapa.TabIndex = 3
        Me.tbnombremapa.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(416, 160)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Nombre del mapa"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(632, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 16)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Tamaño en memoria"
        '
        'TBSizemem
        '
        Me.TBSizemem.Enabled = False
        Me.TBSizemem.Location = New System.Drawing.Point(640, 176)
        Me.TBSizemem.Name = "TBSizemem"
        Me.TBSizemem.ReadOnly = True
        Me.TBSizemem.Size = New System.Drawing.Size(80, 20)
        Me.TBSizemem.TabIndex = 25
        Me.TBSizemem.Text = ""
        '
        'LBMapas
        '
        Me.LBMapas.Location = New System.Drawing.Point(448, 24)
        Me.LBMapas.Name = "LBMapas"
        Me.LBMapas.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LBMapas.Size = New System.Drawing.Size(352, 95)
        Me.LBMapas.TabIndex = 27
        '
        'LabelList
        '
        Me.LabelList.Location = New System.Drawing.Point(448, 8)
        Me.LabelList.Name = "LabelList"
        Me.LabelList.Size = New System.Drawing.Size(100, 16)
        Me.LabelList.TabIndex = 29
        Me.LabelList.Text = "Mapas a traer"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(808, 487)
        Me.Controls.Add(Me.BStop)
        Me.Controls.Add(Me.LabelList)
        Me.Controls.Add(Me.BQuitaMapaBatch)
        Me.Controls.Add(Me.LBMapas)
        Me.Controls.Add(Me.BAddMapBatch)
        Me.Controls.Add(Me.TBSizemem)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.tbnombremapa)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BTraer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TBmapa)
        Me.Controls.Add(Me.PBMapa2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Descarga de Mapas"
        Me.ToolTip1.SetToolTip(Me, "Dimensión horizontal en Kms")
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.NRes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
