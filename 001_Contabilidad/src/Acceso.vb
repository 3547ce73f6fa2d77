Imports System.Data.SqlClient
Imports System.Xml
''' <summary>
''' Login window that Sub main shows before the main window. The user picks company and branch,
''' gives user name and password, which are checked against USUARIO of that company. On success
''' the user, company and branch are written to ElriVo.XML beside the program (the keys that
''' Principal.Configuraciones reads), the password is kept in Principal.UsuPassword and
''' Principal.Entrar is set; closing without logging in ends the program.
''' </summary>
Public Class Acceso
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblEmpresa As System.Windows.Forms.Label
    Friend WithEvents lblSucursal As System.Windows.Forms.Label
    Friend WithEvents lblUsuario As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents cboEmpresa As System.Windows.Forms.ComboBox
    Friend WithEvents cboSucursal As System.Windows.Forms.ComboBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Private aceptado As Boolean

    Public Sub New()
        MyBase.New()
        Me.lblEmpresa = New System.Windows.Forms.Label
        Me.lblSucursal = New System.Windows.Forms.Label
        Me.lblUsuario = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.cboEmpresa = New System.Windows.Forms.ComboBox
        Me.cboSucursal = New System.Windows.Forms.ComboBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Dim etiquetas() As System.Windows.Forms.Label = {lblEmpresa, lblSucursal, lblUsuario, lblPassword}
        Dim textos() As String = {"Empresa", "Sucursal", "Usuario", "Contraseña"}
        Dim campos() As System.Windows.Forms.Control = {cboEmpresa, cboSucursal, txtUsuario, txtPassword}
        For i As Integer = 0 To 3
            etiquetas(i).Text = textos(i)
            etiquetas(i).Location = New System.Drawing.Point(12, 15 + i * 30)
            etiquetas(i).Size = New System.Drawing.Size(80, 20)
            campos(i).Location = New System.Drawing.Point(96, 12 + i * 30)
            campos(i).Size = New System.Drawing.Size(220, 20)
            campos(i).TabIndex = i
        Next
        Me.cboEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtPassword.PasswordChar = "*"c
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.Location = New System.Drawing.Point(160, 135)
        Me.cmdAceptar.TabIndex = 4
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.Location = New System.Drawing.Point(241, 135)
        Me.cmdCancelar.TabIndex = 5
        Me.ClientSize = New System.Drawing.Size(330, 170)
        Me.Controls.AddRange(etiquetas)
        Me.Controls.AddRange(campos)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {cmdAceptar, cmdCancelar})
        Me.AcceptButton = Me.cmdAceptar
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Control de Acceso"
    End Sub

    Private Sub Acceso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim empresas As New DataTable
        Dim dr As SqlDataReader = New SentEmpresa.Empresa().TodosLasEmpresas()
        Try
            empresas.Load(dr)
        Finally
            dr.Close()
        End Try
        cboEmpresa.DisplayMember = "Descripcion"
        cboEmpresa.ValueMember = "Codigo"
        cboEmpresa.DataSource = empresas
    End Sub

    Private Sub cboEmpresa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEmpresa.SelectedIndexChanged
        If cboEmpresa.SelectedValue Is Nothing OrElse TypeOf cboEmpresa.SelectedValue Is DataRowView Then Exit Sub
        Dim sucursales As DataSet = New SentSucursal.Sucursal().ComBoSucursal(CInt(cboEmpresa.SelectedValue))
        cboSucursal.DisplayMember = "DESSUCURSAL"
        cboSucursal.ValueMember = "CODSUCURSAL"
        cboSucursal.DataSource = sucursales.Tables(0)
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If cboEmpresa.SelectedIndex < 0 Or cboSucursal.SelectedIndex < 0 Then
            MessageBox.Show("Seleccione la Empresa y la Sucursal", Me.Text)
            Exit Sub
        End If
        If txtUsuario.Text.Trim.Length = 0 Or txtPassword.Text.Length = 0 Then
            MessageBox.Show("Ingrese el Usuario y la Contraseña", Me.Text)
            Exit Sub
        End If
        Dim usuario As DataTable = BuscarUsuario(txtUsuario.Text.Trim, txtPassword.Text, CLng(cboEmpresa.SelectedValue))
        If usuario.Rows.Count = 0 Then
            MessageBox.Show("Usuario o Contraseña incorrectos", Me.Text)
            txtPassword.Text = ""
            txtPassword.Focus()
            Exit Sub
        End If
        Dim fila As DataRow = usuario.Rows(0)
        GrabarSesion(New String(,) { _
            {"UsuCodigo", fila("CODUSUARIO").ToString}, _
            {"UsuDescripcion", fila("DESUSUARIO").ToString}, _
            {"UsuNivel", fila("NIVELCUENTA").ToString}, _
            {"EmpCodigo", cboEmpresa.SelectedValue.ToString}, _
            {"EmpDescripcion", cboEmpresa.Text}, _
            {"SucCodigo", cboSucursal.SelectedValue.ToString}, _
            {"SucDescripcion", cboSucursal.Text}})
        Principal.UsuPassword = txtPassword.Text
        Principal.Entrar = 1
        aceptado = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub Acceso_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not aceptado Then End
    End Sub

    ''' <summary>
    ''' The user of the company with this name and password (CODUSUARIO, DESUSUARIO, NIVELCUENTA);
    ''' no rows when they don't match.
    ''' </summary>
    Private Function BuscarUsuario(ByVal nombre As String, ByVal clave As String, ByVal empresa As Long) As DataTable
        Dim ser As New BD.ABD
        Dim tabla As New DataTable
        Dim cmd As New SqlCommand("SELECT CODUSUARIO, RTRIM(DESUSUARIO) AS DESUSUARIO, NIVELCUENTA FROM USUARIO " & _
            "WHERE DESUSUARIO = @DESUSUARIO AND PASSUSUARIO = @PASSUSUARIO AND CODEMPRESA = @CODEMPRESA", ser.Abrir())
        cmd.Parameters.AddWithValue("@DESUSUARIO", nombre)
        cmd.Parameters.AddWithValue("@PASSUSUARIO", clave)
        cmd.Parameters.AddWithValue("@CODEMPRESA", empresa)
        Try
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(tabla)
        Finally
            cmd.Connection.Close()
        End Try
        Return tabla
    End Function

    ''' <summary>
    ''' Sets each key/value pair under configuration/Usuario of ElriVo.XML beside the program,
    ''' adding the keys that are missing; the other keys of the file are kept.
    ''' </summary>
    Private Sub GrabarSesion(ByVal claves(,) As String)
        Dim ruta As String = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), "ElriVo.XML")
        Dim doc As New XmlDocument
        If IO.File.Exists(ruta) Then
            doc.Load(ruta)
        Else
            doc.LoadXml("<configuration><Usuario /></configuration>")
        End If
        Dim usuario As XmlNode = doc("configuration")("Usuario")
        For i As Integer = 0 To claves.GetUpperBound(0)
            Dim nodo As XmlElement = Nothing
            For Each n As XmlNode In usuario.ChildNodes
                If n.Name = "add" AndAlso n.Attributes.GetNamedItem("key") IsNot Nothing AndAlso n.Attributes.GetNamedItem("key").Value = claves(i, 0) Then nodo = CType(n, XmlElement)
            Next
            If nodo Is Nothing Then
                nodo = doc.CreateElement("add")
                nodo.SetAttribute("key", claves(i, 0))
                usuario.AppendChild(nodo)
            End If
            nodo.SetAttribute("value", claves(i, 1))
        Next
        doc.Save(ruta)
    End Sub
End Class
