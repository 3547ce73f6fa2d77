<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AsistenteUsuarios
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents imgCabeza As System.Windows.Forms.PictureBox
    Friend WithEvents imgCuerpo As System.Windows.Forms.PictureBox
    Friend WithEvents imgPie As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAceptar As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Label
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents cmdTransfer As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AsistenteUsuarios))
        Me.imgCabeza = New System.Windows.Forms.PictureBox()
        Me.imgCuerpo = New System.Windows.Forms.PictureBox()
        Me.imgPie = New System.Windows.Forms.PictureBox()
        Me.cmdAceptar = New System.Windows.Forms.Label()
        Me.cmdCancelar = New System.Windows.Forms.Label()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.cmdTransfer = New System.Windows.Forms.Label()
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.SuspendLayout()
        '
        'imgCabeza
        '
        Me.imgCabeza.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgCabeza.Image = CType(resources.GetObject("imgCabeza.Image"), System.Drawing.Image)
        Me.imgCabeza.Location = New System.Drawing.Point(-3, 0)
        Me.imgCabeza.Name = "imgCabeza"
        Me.imgCabeza.Size = New System.Drawing.Size(568, 31)
        Me.imgCabeza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCabeza.TabIndex = 0
        Me.imgCabeza.TabStop = False
        '
        'imgCuerpo
        '
        Me.imgCuerpo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgCuerpo.Image = CType(resources.GetObject("imgCuerpo.Image"), System.Drawing.Image)
        Me.imgCuerpo.Location = New System.Drawing.Point(-3, 31)
        Me.imgCuerpo.Name = "imgCuerpo"
        Me.imgCuerpo.Size = New System.Drawing.Size(568, 240)
        Me.imgCuerpo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCuerpo.TabIndex = 1
        Me.imgCuerpo.TabStop = False
        '
        'imgPie
        '
        Me.imgPie.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgPie.Image = CType(resources.GetObject("imgPie.Image"), System.Drawing.Image)
        Me.imgPie.Location = New System.Drawing.Point(-3, 270)
        Me.imgPie.Name = "imgPie"
        Me.imgPie.Size = New System.Drawing.Size(568, 42)
        Me.imgPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPie.TabIndex = 2
        Me.imgPie.TabStop = False
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAceptar.ForeColor = System.Drawing.Color.Black
        Me.cmdAceptar.Image = CType(resources.GetObject("cmdAceptar.Image"), System.Drawing.Image)
        Me.cmdAceptar.Location = New System.Drawing.Point(416, 280)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(62, 22)
        Me.cmdAceptar.TabIndex = 5
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdAceptar.Visible = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.Location = New System.Drawing.Point(480, 280)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(62, 22)
        Me.cmdCancelar.TabIndex = 6
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Image = CType(resources.GetObject("lblTitulo.Image"), System.Drawing.Image)
        Me.lblTitulo.Location = New System.Drawing.Point(144, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(232, 23)
        Me.lblTitulo.TabIndex = 7
        Me.lblTitulo.Text = "Asistente de Usuarios"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(16, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 23)
        Me.Label1.TabIndex = 92
        Me.Label1.Text = "Usuarios"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBox1
        '
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.Location = New System.Drawing.Point(16, 56)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox1.Size = New System.Drawing.Size(208, 197)
        Me.ListBox1.TabIndex = 93
        '
        'ListBox3
        '
        Me.ListBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox3.Location = New System.Drawing.Point(336, 56)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(208, 197)
        Me.ListBox3.TabIndex = 96
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(360, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 23)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Empresas"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBox4
        '
        Me.ListBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox4.Location = New System.Drawing.Point(360, 58)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(176, 197)
        Me.ListBox4.TabIndex = 97
        '
        'cmdTransfer
        '
        Me.cmdTransfer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTransfer.ForeColor = System.Drawing.Color.Black
        Me.cmdTransfer.Image = CType(resources.GetObject("cmdTransfer.Image"), System.Drawing.Image)
        Me.cmdTransfer.Location = New System.Drawing.Point(248, 64)
        Me.cmdTransfer.Name = "cmdTransfer"
        Me.cmdTransfer.Size = New System.Drawing.Size(62, 22)
        Me.cmdTransfer.TabIndex = 98
        Me.cmdTransfer.Text = "Transferir"
        Me.cmdTransfer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(312, 200)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 99
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'AsistenteUsuarios
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(561, 312)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.imgPie)
        Me.Controls.Add(Me.cmdTransfer)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.imgCabeza)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.imgCuerpo)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.WinPopup1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AsistenteUsuarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AsistenteUsuarios"
        Me.ResumeLayout(False)

    End Sub

End Class
