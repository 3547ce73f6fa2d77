' Test form for the chart of accounts, fixed to company code 2. Two masked account boxes check the
' user's entry against PLANCUENTAS through the Funcion helper and keep the matching internal code
' in fields. Pressing * in the first box opens a search dialog that fills it in. The buttons check
' for a CONPARAMETRO row, count the company's accounts with a plain reader, and load the whole
' chart into a DataSet that is bound to the grid. Each query opens its own connection through
' BD.ABD and closes it in Finally blocks.
Imports System.Data
Imports System.Data.SqlClient
Public Class ConTest
    Inherits System.Windows.Forms.Form
#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Shared helper for the lookups on this form; the search in Buscar creates its own instance.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' These fields hold the internal CODPLANCUENTA codes of confirmed accounts. The two VAT fields
    ''' are filled by the Validated handlers below.
    ''' </summary>
    Private temp_CuentaIvaDebe As Long
    Private temp_CuentaIvaHaber As Long
    Private temp_CuentaCompra As Long
    Private temp_CuentaVenta As Long
    Private temp_CuentaResultado As Long
    Private temp_CuentaRevaluo As Long
    Private temp_CuentaDepreciacion As Long
    Private temp_CuentaDepreAcumulada As Long
    Private temp_CuentaTemporal1 As Long
    Private temp_CuentaTemporal2 As Long
    Private temp_CuentaTemporal3 As Long
    Private temp_CuentaTemporal4 As Long

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region

    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        ' A Cuenta of "0" is skipped, so an empty box is not checked. Validar_Tabla looks up
        ' NUMPLANCUENTA for company 2 and returns the matching CODPLANCUENTA. Zero counts as no
        ' match: the box is cleared, its mask is reassigned to redraw the empty template, and
        ' focus goes back so the user must correct the entry.
        If TxtConta2.Cuenta <> "0" Then
            Dim cod As Long = _
            sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, 2)
            If cod = 0 Then
                Me.TxtConta2.Text = "" : Me.TxtConta2.Mask = Me.TxtConta2.Mask : Me.TxtConta2.Focus()
            Else
                ' Only a found code reaches the field, so a rejected entry leaves the earlier
                ' value in place.
                temp_CuentaIvaDebe = cod
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same check as TxtConta2, but the result is stored as the VAT credit account.
    ''' </summary>
    Private Sub TxtConta3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.Validated
        If TxtConta3.Cuenta <> "0" Then
            Dim cod As Long = _
            sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta3.Cuenta, 2)
            If cod = 0 Then
                Me.TxtConta3.Text = "" : Me.TxtConta3.Mask = Me.TxtConta2.Mask : Me.TxtConta3.Focus()
            Else
                temp_CuentaIvaHaber = cod
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Reports whether CONPARAMETRO already holds a row whose CODEMPRESA is 2.
        If sentFuncion.ExisteResgistroParaMiEmpresa("CONPARAMETRO", 2, "CODEMPRESA") Then
            MsgBox("Existe un registro")
        Else
            MsgBox("No existe nada")
        End If
    End Sub

    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        ' Character code 42 is the asterisk, which opens the search, and 13 is Enter, which moves
        ' to the second box. A null character is swallowed.
        Dim valor As Short = Asc(e.KeyChar)
        If valor = 42 Then
            Me.Buscar()
        End If
        If valor = 13 Then
            Me.TxtConta3.Focus()
        End If
        If valor = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Shows the account search for company 2. On OK it writes the chosen account number into
    ''' TxtConta2, which runs its own validation when focus leaves it.
    ''' </summary>
    Public Sub Buscar()
        Dim frmBuscar As New BuscarCuenta
        Dim sentBusqueda As New Funcion.Funcion
        frmBuscar.Text = "Buscar cuenta contable"
        frmBuscar.Cargar_Datos(sentBusqueda.BuscarCuenta(2, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
        frmBuscar.ShowDialog()
        If frmBuscar.DialogResult = DialogResult.OK Then
            Dim Param As Parametros = frmBuscar.ResultadoBusqueda
            TxtConta2.SetText(Param.NumBuscarCuenta)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmBuscar.Dispose()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Counts the company-2 accounts by reading every row. The total stays in the local IndiceDato.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim aBd As New BD.ABD
        Dim myConnection As New SqlConnection
        Dim vSql As String
        Dim Reader As SqlDataReader
        Dim vCmd As SqlCommand

        Dim IndiceDato As Long = 0

        myConnection = aBd.Abrir
        vSql = ""
        vSql = "SELECT codplancuenta, numplancuenta, nivelcuenta from plancuentas where codempresa = '2' order by numplancuenta"
        Try
            vCmd = New SqlCommand(vSql, myConnection)
            Reader = vCmd.ExecuteReader()
            Try
                IndiceDato = 0
                While Reader.Read()
                    IndiceDato += 1
                End While
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                Reader.Close()
                myConnection.Close()
            End Try
        Finally
            myConnection.Close()
        End Try
    End Sub
    Private WithEvents myDataSet As DataSet
    ''' <summary>
    ''' Builds a new DataSet with one PlanCuentas table of five untyped columns. It fills the table
    ''' from the database in hierarchical order, then indents each description by its level so the
    ''' grid reads as a tree.
    ''' </summary>
    Private Sub MakeDataSet()
        ' Create a new DataSet 
        myDataSet = New DataSet("myDataSet")

        Dim dtPlanCuenta As New DataTable("PlanCuentas")

        Dim colCodigo As New DataColumn("Codigo")
        Dim colCuenta As New DataColumn("Cuenta")
        Dim colDescripcion As New DataColumn("Descripcion")
        Dim colNivel As New DataColumn("Nivel")
        Dim colAsentable As New DataColumn("Asentable")

        dtPlanCuenta.Columns.Add(colCodigo)
        dtPlanCuenta.Columns.Add(colCuenta)
        dtPlanCuenta.Columns.Add(colDescripcion)
        dtPlanCuenta.Columns.Add(colNivel)
        dtPlanCuenta.Columns.Add(colAsentable)
        myDataSet.Tables.Add(dtPlanCuenta)

        Dim Row As DataRow

        'Sentencia a ejecutar
        Dim Numero As Long
        Dim Digitos As Long

        Dim Indice As Integer = 1

        Dim aBd As New BD.ABD
        Dim myConnection As New SqlConnection
        Dim vSql1 As String
        Dim Reader1 As SqlDataReader
        Dim vCmd1 As SqlCommand

        Dim IndiceDato As Long = 0

        myConnection = aBd.Abrir

        ' Each account number is right-padded with zeros to 13 characters so that sorting the text
        ' puts a parent before its children: 1 becomes 1000000000000 and 101 becomes
        ' 1010000000000. Numbers of length 10 are kept as they are.
        vSql1 = "select codplancuenta, numplancuenta, case len(numplancuenta) when 1 then cast(numplancuenta as varchar(18)) + '000000000000' when 3 then cast(numplancuenta as varchar(18)) + '0000000000' when 5 then cast(numplancuenta as varchar(18)) + '00000000' when 7 then cast(numplancuenta as varchar(18)) + '000000' when 10 then cast(numplancuenta as varchar(18)) + '' end as Cuenta, '    ' + cast(nivelcuenta as varchar(1)) as NivelCuenta, rtrim(desplancuenta) as desplancuenta, case asentable when 1 then '   Sí' else '   No' end as Asentable from plancuentas where codempresa = '2' order by Cuenta"
        Try
            vCmd1 = New SqlCommand(vSql1, myConnection)

            Reader1 = vCmd1.ExecuteReader()
            Try
                IndiceDato = 0
                While Reader1.Read()
                    Row = dtPlanCuenta.NewRow
                    Row("Codigo") = Reader1.Item("codplancuenta")
                    ' The grid shows the raw account number; the padded Cuenta from the query only
                    ' decides the order.
                    Numero = Reader1.Item("numplancuenta")
                    Digitos = Len(Str(Numero))
                    Row("Cuenta") = Numero
                    Row("Descripcion") = Reader1.Item("desplancuenta")
                    ' Nivel arrives as the level digit behind four spaces, and Asentable as Sí or
                    ' No behind three spaces, so both appear indented in the grid.
                    Row("Nivel") = Reader1.Item("nivelcuenta")
                    Row("Asentable") = Reader1.Item("asentable")
                    dtPlanCuenta.Rows.Add(Row)
                    Indice = Indice + 1
                    IndiceDato += 1
                End While
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                Reader1.Close()
                myConnection.Close()

            End Try
        Finally
            myConnection.Close()
        End Try

        ' IndiceDato equals the number of rows added, so this pass visits each row once. Each
        ' level below 1 adds four more spaces: level 2 gets 3, level 3 gets 7 and level 5 gets 15.
        ' Level 1 and any other value stay flush left.
        Indice = 0
        While Indice < IndiceDato
            Dim ind As Long
            Select Case dtPlanCuenta.Rows(Indice).Item("Nivel")
                Case 2
                    dtPlanCuenta.Rows(Indice).Item("Descripcion") = "   " & dtPlanCuenta.Rows(Indice).Item("Descripcion")
                Case 3
                    dtPlanCuenta.Rows(Indice).Item("Descripcion") = "       " & dtPlanCuenta.Rows(Indice).Item("Descripcion")
                Case 4
                    dtPlanCuenta.Rows(Indice).Item("Descripcion") = "           " & dtPlanCuenta.Rows(Indice).Item("Descripcion")
                Case 5
                    dtPlanCuenta.Rows(Indice).Item("Descripcion") = "               " & dtPlanCuenta.Rows(Indice).Item("Descripcion")
            End Select
            For ind = 1 To IndiceDato
            Next
            Indice = Indice + 1
        End While

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Each click rebuilds myDataSet from scratch, so the grid shows current data instead of
        ' rows added to the old table.
        MakeDataSet()
        ' Bind the DataGrid to the DataSet. The dataMember
        ' specifies which table to display.
        DataGrid1.SetDataBinding(myDataSet, "PlanCuentas")
    End Sub


    Private Sub ConTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
