<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuscarCuenta
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents lstDetalle2 As System.Windows.Forms.ListBox
    Public WithEvents lstDetalle1 As System.Windows.Forms.ListBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents ordenDescripcion As System.Windows.Forms.RadioButton
    Friend WithEvents ordenCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents ordenSubCuenta As System.Windows.Forms.RadioButton
    Public WithEvents lstDetalle3 As System.Windows.Forms.ListBox
    Public WithEvents lstDetalle4 As System.Windows.Forms.ListBox
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.lstDetalle2 = New System.Windows.Forms.ListBox
        Me.lstDetalle1 = New System.Windows.Forms.ListBox
        Me.lstDetalle3 = New System.Windows.Forms.ListBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.ordenDescripcion = New System.Windows.Forms.RadioButton
        Me.ordenCodigo = New System.Windows.Forms.RadioButton
        Me.ordenSubCuenta = New System.Windows.Forms.RadioButton
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.lstDetalle4 = New System.Windows.Forms.ListBox
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SqlDataAdapter1 = New System.Data.SqlClient.SqlDataAdapter
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtResultado
        '
        Me.txtResultado.Location = New System.Drawing.Point(248, 8)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.Size = New System.Drawing.Size(160, 20)
        Me.txtResultado.TabIndex = 29
        Me.txtResultado.Text = ""
        Me.txtResultado.Visible = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.lstDetalle2)
        Me.Frame2.Controls.Add(Me.lstDetalle1)
        Me.Frame2.Controls.Add(Me.lstDetalle3)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 96)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(564, 201)
        Me.Frame2.TabIndex = 28
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Todas las palabras registradas"
        '
        'lstDetalle2
        '
        Me.lstDetalle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDetalle2.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetalle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle2.Location = New System.Drawing.Point(264, 16)
        Me.lstDetalle2.Name = "lstDetalle2"
        Me.lstDetalle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle2.Size = New System.Drawing.Size(144, 184)
        Me.lstDetalle2.TabIndex = 6
        '
        'lstDetalle1
        '
        Me.lstDetalle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDetalle1.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetalle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle1.Location = New System.Drawing.Point(8, 16)
        Me.lstDetalle1.Name = "lstDetalle1"
        Me.lstDetalle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle1.Size = New System.Drawing.Size(256, 184)
        Me.lstDetalle1.TabIndex = 5
        '
        'lstDetalle3
        '
        Me.lstDetalle3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDetalle3.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetalle3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle3.Location = New System.Drawing.Point(408, 16)
        Me.lstDetalle3.Name = "lstDetalle3"
        Me.lstDetalle3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle3.Size = New System.Drawing.Size(144, 184)
        Me.lstDetalle3.TabIndex = 7
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.txtBuscar)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(328, 64)
        Me.Frame1.TabIndex = 27
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Ingrese las primeras letras de la consulta"
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(8, 27)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(312, 20)
        Me.txtBuscar.TabIndex = 4
        Me.txtBuscar.Text = ""
        '
        'ordenDescripcion
        '
        Me.ordenDescripcion.BackColor = System.Drawing.Color.Transparent
        Me.ordenDescripcion.Location = New System.Drawing.Point(8, 16)
        Me.ordenDescripcion.Name = "ordenDescripcion"
        Me.ordenDescripcion.Size = New System.Drawing.Size(240, 16)
        Me.ordenDescripcion.TabIndex = 30
        Me.ordenDescripcion.Text = "&Descripción"
        '
        'ordenCodigo
        '
        Me.ordenCodigo.BackColor = System.Drawing.Color.Transparent
        Me.ordenCodigo.Location = New System.Drawing.Point(8, 32)
        Me.ordenCodigo.Name = "ordenCodigo"
        Me.ordenCodigo.Size = New System.Drawing.Size(240, 16)
        Me.ordenCodigo.TabIndex = 31
        Me.ordenCodigo.Text = "&Código de Cuenta"
        '
        'ordenSubCuenta
        '
        Me.ordenSubCuenta.BackColor = System.Drawing.Color.Transparent
        Me.ordenSubCuenta.Location = New System.Drawing.Point(8, 48)
        Me.ordenSubCuenta.Name = "ordenSubCuenta"
        Me.ordenSubCuenta.Size = New System.Drawing.Size(240, 16)
        Me.ordenSubCuenta.TabIndex = 32
        Me.ordenSubCuenta.Text = "&Sub-Cuenta"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.ordenDescripcion)
        Me.Frame3.Controls.Add(Me.ordenSubCuenta)
        Me.Frame3.Controls.Add(Me.ordenCodigo)
        Me.Frame3.Location = New System.Drawing.Point(352, 24)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(216, 72)
        Me.Frame3.TabIndex = 33
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Ordenar x..."
        '
        'lstDetalle4
        '
        Me.lstDetalle4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lstDetalle4.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle4.Location = New System.Drawing.Point(496, 112)
        Me.lstDetalle4.Name = "lstDetalle4"
        Me.lstDetalle4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle4.Size = New System.Drawing.Size(144, 173)
        Me.lstDetalle4.TabIndex = 34
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 280
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BottomRightColor.Location = New System.Drawing.Point(560, 288)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 281
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT NUMCAJA, CODSUCURSAL, CODPLANCUENTA, CODCOBRADOR, CODUSUARIO, CODEMPRESA, " & _
            "FECGRA FROM CAJA"
        Me.SqlSelectCommand1.Connection = Me.SqlConnection1
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "workstation id=PC-CONTA;packet size=4096;integrated security=SSPI;data source=dbserver.example;" & _
            "persist security info=True;initial catalog=ElriVoN"
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO CAJA(NUMCAJA, CODSUCURSAL, CODPLANCUENTA, CODCOBRADOR, CODUSUARIO, CO" & _
            "DEMPRESA, FECGRA) VALUES (@NUMCAJA, @CODSUCURSAL, @CODPLANCUENTA, @CODCOBRADOR, " & _
            "@CODUSUARIO, @CODEMPRESA, @FECGRA); SELECT NUMCAJA, CODSUCURSAL, CODPLANCUENTA, " & _
            "CODCOBRADOR, CODUSUARIO, CODEMPRESA, FECGRA FROM CAJA WHERE (NUMCAJA = @NUMCAJA)" & _
            ""
        Me.SqlInsertCommand1.Connection = Me.SqlConnection1
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NUMCAJA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "NUMCAJA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODSUCURSAL", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODSUCURSAL", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODPLANCUENTA", System.Data.SqlDbType.Decimal, 13, System.Data.ParameterDirection.Input, False, CType(25, Byte), CType(0, Byte), "CODPLANCUENTA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODCOBRADOR", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODCOBRADOR", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODUSUARIO", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODUSUARIO", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODEMPRESA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODEMPRESA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FECGRA", System.Data.SqlDbType.DateTime, 8, "FECGRA"))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "UPDATE CAJA SET NUMCAJA = @NUMCAJA, CODSUCURSAL = @CODSUCURSAL, CODPLANCUENTA = @" & _
            "CODPLANCUENTA, CODCOBRADOR = @CODCOBRADOR, CODUSUARIO = @CODUSUARIO, CODEMPRESA " & _
            "= @CODEMPRESA, FECGRA = @FECGRA WHERE (NUMCAJA = @Original_NUMCAJA) AND (CODCOBR" & _
            "ADOR = @Original_CODCOBRADOR OR @Original_CODCOBRADOR IS NULL AND CODCOBRADOR IS" & _
            " NULL) AND (CODEMPRESA = @Original_CODEMPRESA OR @Original_CODEMPRESA IS NULL AN" & _
            "D CODEMPRESA IS NULL) AND (CODPLANCUENTA = @Original_CODPLANCUENTA OR @Original_" & _
            "CODPLANCUENTA IS NULL AND CODPLANCUENTA IS NULL) AND (CODSUCURSAL = @Original_CO" & _
            "DSUCURSAL OR @Original_CODSUCURSAL IS NULL AND CODSUCURSAL IS NULL) AND (CODUSUAR" & _
            "IO = @Original_CODUSUARIO OR @Original_CODUSUARIO IS NULL AND CODUSUARIO IS NULL)" & _
            " AND (FECGRA = @Original_FECGRA OR @Original_FECGRA IS NULL AND FECGRA IS NULL);" & _
            " SELECT NUMCAJA, CODSUCURSAL, CODPLANCUENTA, CODCOBRADOR, CODUSUARIO, CODEMPRESA," & _
            " FECGRA FROM CAJA WHERE (NUMCAJA = @NUMCAJA)"
        Me.SqlUpdateCommand1.Connection = Me.SqlConnection1
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@NUMCAJA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "NUMCAJA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODSUCURSAL", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODSUCURSAL", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODPLANCUENTA", System.Data.SqlDbType.Decimal, 13, System.Data.ParameterDirection.Input, False, CType(25, Byte), CType(0, Byte), "CODPLANCUENTA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODCOBRADOR", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODCOBRADOR", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODUSUARIO", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODUSUARIO", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@CODEMPRESA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODEMPRESA", System.Data.DataRowVersion.Current, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@FECGRA", System.Data.SqlDbType.DateTime, 8, "FECGRA"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_NUMCAJA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "NUMCAJA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODCOBRADOR", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODCOBRADOR", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODEMPRESA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODEMPRESA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODPLANCUENTA", System.Data.SqlDbType.Decimal, 13, System.Data.ParameterDirection.Input, False, CType(25, Byte), CType(0, Byte), "CODPLANCUENTA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODSUCURSAL", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODSUCURSAL", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODUSUARIO", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODUSUARIO", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FECGRA", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FECGRA", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM CAJA WHERE (NUMCAJA = @Original_NUMCAJA) AND (CODCOBRADOR = @Original" & _
            "_CODCOBRADOR OR @Original_CODCOBRADOR IS NULL AND CODCOBRADOR IS NULL) AND (CODE" & _
            "MPRESA = @Original_CODEMPRESA OR @Original_CODEMPRESA IS NULL AND CODEMPRESA IS " & _
            "NULL) AND (CODPLANCUENTA = @Original_CODPLANCUENTA OR @Original_CODPLANCUENTA IS" & _
            " NULL AND CODPLANCUENTA IS NULL) AND (CODSUCURSAL = @Original_CODSUCURSAL OR @Or" & _
            "iginal_CODSUCURSAL IS NULL AND CODSUCURSAL IS NULL) AND (CODUSUARIO = @Original_" & _
            "CODUSUARIO OR @Original_CODUSUARIO IS NULL AND CODUSUARIO IS NULL) AND (FECGRA =" & _
            " @Original_FECGRA OR @Original_FECGRA IS NULL AND FECGRA IS NULL)"
        Me.SqlDeleteCommand1.Connection = Me.SqlConnection1
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_NUMCAJA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "NUMCAJA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODCOBRADOR", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODCOBRADOR", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODEMPRESA", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODEMPRESA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODPLANCUENTA", System.Data.SqlDbType.Decimal, 13, System.Data.ParameterDirection.Input, False, CType(25, Byte), CType(0, Byte), "CODPLANCUENTA", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODSUCURSAL", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODSUCURSAL", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_CODUSUARIO", System.Data.SqlDbType.Decimal, 5, System.Data.ParameterDirection.Input, False, CType(9, Byte), CType(0, Byte), "CODUSUARIO", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_FECGRA", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "FECGRA", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlDataAdapter1
        '
        Me.SqlDataAdapter1.DeleteCommand = Me.SqlDeleteCommand1
        Me.SqlDataAdapter1.InsertCommand = Me.SqlInsertCommand1
        Me.SqlDataAdapter1.SelectCommand = Me.SqlSelectCommand1
        Me.SqlDataAdapter1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "CAJA", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("NUMCAJA", "NUMCAJA"), New System.Data.Common.DataColumnMapping("CODSUCURSAL", "CODSUCURSAL"), New System.Data.Common.DataColumnMapping("CODPLANCUENTA", "CODPLANCUENTA"), New System.Data.Common.DataColumnMapping("CODCOBRADOR", "CODCOBRADOR"), New System.Data.Common.DataColumnMapping("CODUSUARIO", "CODUSUARIO"), New System.Data.Common.DataColumnMapping("CODEMPRESA", "CODEMPRESA"), New System.Data.Common.DataColumnMapping("FECGRA", "FECGRA")})})
        Me.SqlDataAdapter1.UpdateCommand = Me.SqlUpdateCommand1
        '
        'BuscarCuenta
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 304)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.lstDetalle4)
        Me.Controls.Add(Me.txtResultado)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "BuscarCuenta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BuscarCuenta"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
