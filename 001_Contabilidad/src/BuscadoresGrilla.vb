Imports System.Data.SqlClient
''' <summary>
''' Search window of MdBuscador.Buscar_Tabla. It lists code, number and description of the table
''' named in Principal.NombreTablaBus (columns CodigoBus, NumCodigoBus, DescripcionBus) plus up
''' to four optional columns (opCampoN, headed opCampoNText). A sentencia_where that ends in "="
''' is completed with the company code. Typing in the filter box narrows the rows by description
''' or number; Enter or a double click returns the chosen row in ResultadoBusqueda with OK.
''' </summary>
Public Class BuscadoresGrilla
    Inherits System.Windows.Forms.Form

    Public Titulo_Buscador As String = ""
    Public sentencia_where As String = ""
    Public group_by As String = ""
    Public having As String = ""
    Public opCampo1, opCampo2, opCampo3, opCampo4 As String
    Public opCampo1Text, opCampo2Text, opCampo3Text, opCampo4Text As String
    Public PrimerasPalabras As String = ""

    Friend WithEvents txtFiltro As System.Windows.Forms.TextBox
    Friend WithEvents dgResultado As System.Windows.Forms.DataGridView
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Private vista As DataView
    Private resultado As New Parametros

    Public Sub New()
        MyBase.New()
        Me.txtFiltro = New System.Windows.Forms.TextBox
        Me.dgResultado = New System.Windows.Forms.DataGridView
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.txtFiltro.Location = New System.Drawing.Point(12, 12)
        Me.txtFiltro.Size = New System.Drawing.Size(560, 20)
        Me.dgResultado.Location = New System.Drawing.Point(12, 40)
        Me.dgResultado.Size = New System.Drawing.Size(560, 300)
        Me.dgResultado.ReadOnly = True
        Me.dgResultado.AllowUserToAddRows = False
        Me.dgResultado.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgResultado.MultiSelect = False
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.Location = New System.Drawing.Point(416, 348)
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelar.Location = New System.Drawing.Point(497, 348)
        Me.ClientSize = New System.Drawing.Size(584, 382)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFiltro, Me.dgResultado, Me.cmdAceptar, Me.cmdCancelar})
        Me.CancelButton = Me.cmdCancelar
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Return resultado
        End Get
    End Property

    Private Sub BuscadoresGrilla_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Titulo_Buscador
        Dim sql As String = "SELECT " & CodigoBus & " AS Codigo, " & NumCodigoBus & " AS Numero, " & DescripcionBus & " AS Descripcion"
        Dim extras() As String = {opCampo1, opCampo2, opCampo3, opCampo4}
        For i As Integer = 0 To 3
            If Not String.IsNullOrEmpty(extras(i)) Then sql &= ", " & extras(i) & " AS Campo" & (i + 1)
        Next
        sql &= " FROM " & NombreTablaBus
        Dim cmd As New SqlCommand
        If sentencia_where.Trim.Length > 0 Then
            sql &= " WHERE " & sentencia_where
            If sentencia_where.Trim.EndsWith("=") Then
                sql &= " @CODEMPRESA"
                cmd.Parameters.AddWithValue("@CODEMPRESA", EmpCodigo)
            End If
        End If
        If group_by.Trim.Length > 0 Then sql &= " GROUP BY " & group_by
        If having.Trim.Length > 0 Then sql &= " HAVING " & having
        Dim ser As New BD.ABD
        Dim tabla As New DataTable
        cmd.Connection = ser.Abrir()
        cmd.CommandText = sql
        Try
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(tabla)
        Finally
            cmd.Connection.Close()
        End Try
        vista = New DataView(tabla)
        dgResultado.DataSource = vista
        Dim titulos() As String = {opCampo1Text, opCampo2Text, opCampo3Text, opCampo4Text}
        For i As Integer = 0 To 3
            If dgResultado.Columns.Contains("Campo" & (i + 1)) AndAlso Not String.IsNullOrEmpty(titulos(i)) Then
                dgResultado.Columns("Campo" & (i + 1)).HeaderText = titulos(i)
            End If
        Next
        If dgResultado.Columns.Contains("Codigo") Then dgResultado.Columns("Codigo").Visible = False
        txtFiltro.Text = PrimerasPalabras
    End Sub

    Private Sub txtFiltro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiltro.TextChanged
        If vista Is Nothing Then Exit Sub
        Dim texto As String = txtFiltro.Text.Trim.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        If texto.Length = 0 Then
            vista.RowFilter = ""
        Else
            vista.RowFilter = "CONVERT(Descripcion, 'System.String') LIKE '%" & texto & "%' OR CONVERT(Numero, 'System.String') LIKE '" & texto & "%'"
        End If
    End Sub

    Private Sub txtFiltro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFiltro.KeyDown, dgResultado.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Elegir()
        End If
    End Sub

    Private Sub dgResultado_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultado.CellDoubleClick
        If e.RowIndex >= 0 Then Elegir()
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Elegir()
    End Sub

    ''' <summary>
    ''' Copies the current row into ResultadoBusqueda and closes with OK; with no row it does nothing.
    ''' </summary>
    Private Sub Elegir()
        If dgResultado.CurrentRow Is Nothing Then Exit Sub
        Dim fila As DataRowView = CType(dgResultado.CurrentRow.DataBoundItem, DataRowView)
        resultado.CodigoBuscar = Convert.ToString(fila("Codigo")).Trim
        resultado.NumeroBuscar = Convert.ToString(fila("Numero")).Trim
        resultado.DescripcionBuscar = Convert.ToString(fila("Descripcion")).Trim
        If fila.Row.Table.Columns.Contains("Campo1") Then resultado.Campo1 = Convert.ToString(fila("Campo1")).Trim
        If fila.Row.Table.Columns.Contains("Campo2") Then resultado.Campo2 = Convert.ToString(fila("Campo2")).Trim
        If fila.Row.Table.Columns.Contains("Campo3") Then resultado.Campo3 = Convert.ToString(fila("Campo3")).Trim
        If fila.Row.Table.Columns.Contains("Campo4") Then resultado.Campo4 = Convert.ToString(fila("Campo4")).Trim
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
