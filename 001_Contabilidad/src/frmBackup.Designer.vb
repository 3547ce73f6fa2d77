Partial Class frmBackup
#Region "Código generado por el Diseñador de Windows Forms "

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents imgPie As System.Windows.Forms.PictureBox
    Friend WithEvents imgCabeza As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdGenerar As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdSalir As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chComprimir As System.Windows.Forms.CheckBox
    Friend WithEvents chEliminar As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CmdAbrir1 As cmdAbrir.cmdAbrir
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBackup))
        Me.cmdGenerar = New System.Windows.Forms.Label()
        Me.cmdSalir = New System.Windows.Forms.Label()
        Me.imgPie = New System.Windows.Forms.PictureBox()
        Me.imgCabeza = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chComprimir = New System.Windows.Forms.CheckBox()
        Me.chEliminar = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.CmdAbrir1 = New cmdAbrir.cmdAbrir(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'cmdGenerar
        '
        Me.cmdGenerar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGenerar.ForeColor = System.Drawing.Color.Black
        Me.cmdGenerar.Image = CType(resources.GetObject("cmdGenerar.Image"), System.Drawing.Image)
        Me.cmdGenerar.Location = New System.Drawing.Point(224, 120)
        Me.cmdGenerar.Name = "cmdGenerar"
        Me.cmdGenerar.Size = New System.Drawing.Size(62, 22)
        Me.cmdGenerar.TabIndex = 1
        Me.cmdGenerar.Text = "Generar"
        Me.cmdGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSalir
        '
        Me.cmdSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSalir.ForeColor = System.Drawing.Color.Black
        Me.cmdSalir.Image = CType(resources.GetObject("cmdSalir.Image"), System.Drawing.Image)
        Me.cmdSalir.Location = New System.Drawing.Point(416, 224)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(62, 22)
        Me.cmdSalir.TabIndex = 4
        Me.cmdSalir.Text = "Salir"
        Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imgPie
        '
        Me.imgPie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.imgPie.Image = CType(resources.GetObject("imgPie.Image"), System.Drawing.Image)
        Me.imgPie.Location = New System.Drawing.Point(-6, 214)
        Me.imgPie.Name = "imgPie"
        Me.imgPie.Size = New System.Drawing.Size(580, 42)
        Me.imgPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPie.TabIndex = 125
        Me.imgPie.TabStop = False
        '
        'imgCabeza
        '
        Me.imgCabeza.Image = CType(resources.GetObject("imgCabeza.Image"), System.Drawing.Image)
        Me.imgCabeza.Location = New System.Drawing.Point(-6, 0)
        Me.imgCabeza.Name = "imgCabeza"
        Me.imgCabeza.Size = New System.Drawing.Size(580, 31)
        Me.imgCabeza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCabeza.TabIndex = 123
        Me.imgCabeza.TabStop = False
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Image = CType(resources.GetObject("lblTitulo.Image"), System.Drawing.Image)
        Me.lblTitulo.Location = New System.Drawing.Point(112, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(272, 23)
        Me.lblTitulo.TabIndex = 133
        Me.lblTitulo.Text = "Backup"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(270, 104)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 140
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(32, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 64)
        Me.Label1.TabIndex = 141
        Me.Label1.Text = "Crea una copia de seguridad completa de su base de datos, para tener una mayor se" & _
            "guridad en caso de cualquier accidente."
        '
        'chComprimir
        '
        Me.chComprimir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chComprimir.BackColor = System.Drawing.Color.DodgerBlue
        Me.chComprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chComprimir.Location = New System.Drawing.Point(16, 192)
        Me.chComprimir.Name = "chComprimir"
        Me.chComprimir.Size = New System.Drawing.Size(144, 18)
        Me.chComprimir.TabIndex = 2
        Me.chComprimir.Text = "Compimir a ZIP"
        '
        'chEliminar
        '
        Me.chEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chEliminar.BackColor = System.Drawing.Color.DodgerBlue
        Me.chEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chEliminar.Location = New System.Drawing.Point(184, 192)
        Me.chEliminar.Name = "chEliminar"
        Me.chEliminar.Size = New System.Drawing.Size(176, 18)
        Me.chEliminar.TabIndex = 3
        Me.chEliminar.Text = "Eliminar archivos temporales"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 142
        Me.Label2.Text = "Dirección "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDir
        '
        Me.txtDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDir.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDir.Location = New System.Drawing.Point(87, 168)
        Me.txtDir.Name = "txtDir"
        Me.txtDir.Size = New System.Drawing.Size(385, 20)
        Me.txtDir.TabIndex = 143
        Me.txtDir.Text = "TextBox1"
        '
        'CmdAbrir1
        '
        Me.CmdAbrir1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdAbrir1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdAbrir1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdAbrir1.Image = CType(resources.GetObject("CmdAbrir1.Image"), System.Drawing.Image)
        Me.CmdAbrir1.Location = New System.Drawing.Point(471, 168)
        Me.CmdAbrir1.Name = "CmdAbrir1"
        Me.CmdAbrir1.Size = New System.Drawing.Size(25, 20)
        Me.CmdAbrir1.TabIndex = 144
        Me.CmdAbrir1.TabStop = False
        '
        'frmBackup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.DodgerBlue
        Me.ClientSize = New System.Drawing.Size(512, 256)
        Me.Controls.Add(Me.CmdAbrir1)
        Me.Controls.Add(Me.txtDir)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chEliminar)
        Me.Controls.Add(Me.chComprimir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.cmdGenerar)
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.imgPie)
        Me.Controls.Add(Me.imgCabeza)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmBackup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GeneracionLibroCompras"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
