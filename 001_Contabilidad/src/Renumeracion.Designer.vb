<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Renumeracion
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents imgCabeza As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Label
    Friend WithEvents imgPie As System.Windows.Forms.PictureBox
    Friend WithEvents imgCuerpo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents cmdRenumerar As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents No As System.Windows.Forms.RadioButton
    Friend WithEvents Si As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Renumeracion))
        Me.imgCabeza = New System.Windows.Forms.PictureBox
        Me.cmdCancelar = New System.Windows.Forms.Label
        Me.imgPie = New System.Windows.Forms.PictureBox
        Me.imgCuerpo = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.No = New System.Windows.Forms.RadioButton
        Me.Si = New System.Windows.Forms.RadioButton
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.cmdRenumerar = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'imgCabeza
        '
        Me.imgCabeza.Image = CType(resources.GetObject("imgCabeza.Image"), System.Drawing.Image)
        Me.imgCabeza.Location = New System.Drawing.Point(-3, 0)
        Me.imgCabeza.Name = "imgCabeza"
        Me.imgCabeza.Size = New System.Drawing.Size(568, 31)
        Me.imgCabeza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCabeza.TabIndex = 1
        Me.imgCabeza.TabStop = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.Location = New System.Drawing.Point(472, 280)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(62, 22)
        Me.cmdCancelar.TabIndex = 5
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imgPie
        '
        Me.imgPie.Image = CType(resources.GetObject("imgPie.Image"), System.Drawing.Image)
        Me.imgPie.Location = New System.Drawing.Point(-3, 270)
        Me.imgPie.Name = "imgPie"
        Me.imgPie.Size = New System.Drawing.Size(568, 42)
        Me.imgPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPie.TabIndex = 8
        Me.imgPie.TabStop = False
        '
        'imgCuerpo
        '
        Me.imgCuerpo.Image = CType(resources.GetObject("imgCuerpo.Image"), System.Drawing.Image)
        Me.imgCuerpo.Location = New System.Drawing.Point(-3, 31)
        Me.imgCuerpo.Name = "imgCuerpo"
        Me.imgCuerpo.Size = New System.Drawing.Size(568, 240)
        Me.imgCuerpo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCuerpo.TabIndex = 7
        Me.imgCuerpo.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(56, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 20)
        Me.Label1.TabIndex = 93
        Me.Label1.Text = "Desde Fecha"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(56, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 20)
        Me.Label2.TabIndex = 94
        Me.Label2.Text = "Esta Seguro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'No
        '
        Me.No.BackColor = System.Drawing.Color.Transparent
        Me.No.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold)
        Me.No.ForeColor = System.Drawing.Color.White
        Me.No.Image = CType(resources.GetObject("No.Image"), System.Drawing.Image)
        Me.No.Location = New System.Drawing.Point(288, 128)
        Me.No.Name = "No"
        Me.No.Size = New System.Drawing.Size(40, 24)
        Me.No.TabIndex = 2
        Me.No.Text = "No"
        '
        'Si
        '
        Me.Si.BackColor = System.Drawing.Color.Transparent
        Me.Si.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Si.ForeColor = System.Drawing.Color.White
        Me.Si.Image = CType(resources.GetObject("Si.Image"), System.Drawing.Image)
        Me.Si.Location = New System.Drawing.Point(240, 128)
        Me.Si.Name = "Si"
        Me.Si.Size = New System.Drawing.Size(40, 24)
        Me.Si.TabIndex = 3
        Me.Si.Text = "Si"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(240, 104)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(104, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Image = CType(resources.GetObject("lblTitulo.Image"), System.Drawing.Image)
        Me.lblTitulo.Location = New System.Drawing.Point(160, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(232, 23)
        Me.lblTitulo.TabIndex = 98
        Me.lblTitulo.Text = "Renumeración de Asientos"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdRenumerar
        '
        Me.cmdRenumerar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRenumerar.ForeColor = System.Drawing.Color.Black
        Me.cmdRenumerar.Image = CType(resources.GetObject("cmdRenumerar.Image"), System.Drawing.Image)
        Me.cmdRenumerar.Location = New System.Drawing.Point(248, 168)
        Me.cmdRenumerar.Name = "cmdRenumerar"
        Me.cmdRenumerar.Size = New System.Drawing.Size(62, 22)
        Me.cmdRenumerar.TabIndex = 4
        Me.cmdRenumerar.Text = "Renumerar"
        Me.cmdRenumerar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(312, 168)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 100
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.Location = New System.Drawing.Point(8, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 48)
        Me.Label3.TabIndex = 101
        Me.Label3.Text = "Renumera todos los asientos de su período fiscal desde su fecha ingresada "
        '
        'Renumeracion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 310)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdRenumerar)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Si)
        Me.Controls.Add(Me.No)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.imgPie)
        Me.Controls.Add(Me.imgCuerpo)
        Me.Controls.Add(Me.imgCabeza)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Renumeracion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Renumeracion"
        Me.ResumeLayout(False)

    End Sub
End Class
