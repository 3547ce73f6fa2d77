' Windows form that loads a date range of sales rows into a DataTable, shows their summed amounts,
' and writes the rows as tab-separated text files in a folder the user picks. The order of use is
' set by which buttons are enabled. limpiar leaves only Cargar active. A successful load in
' cmdCargar_Click_1 fills dt and unlocks the folder field and Exportar. ExportarVentas then writes
' dt and unlocks Limpiar. The table dt and the counter Cont are shared by loading, exporting and
' error reporting, and output is split into files of at most 5000 rows numbered _V0001, _V0002 and
' so on.
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Public Class RES90Ventas
    Inherits System.Windows.Forms.Form
    'Carga de datos
    Private temp1, temp2, temp3, temp4, temp5, temp6, temp7, temp8, temp9, temp10, temp11, temp12, temp13, temp14, temp15, temp16, temp17, temp18, temp19, temp20, temp21, temp22, temp23, temp24, temp25, temp26, temp27, temp28, temp29 As String
    ''' <summary>
    ''' Rows loaded by cmdCargar_Click_1 and written by the export routines; each load replaces this
    ''' instance with the table returned by the query.
    ''' </summary>
    Dim dt As New DataTable
    Dim dtDatos As New DataTable
    Private TipoReporte As Long
    ''' <summary>
    ''' Supplies the DataTable of sales rows for the company, the report type and the date range.
    ''' </summary>
    Dim Exportacion As New GaldaNor.Hechauka
    ''' <summary>
    ''' Full path of the file currently open on file number 1; it is rebuilt each time a new
    ''' 5000-row file starts.
    ''' </summary>
    Dim Direccion As String
    Private Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Rows written during the current export, counted across all split files; it drives the
    ''' percentage, the final message and the error text.
    ''' </summary>
    Dim Cont As Long

    ''' <summary>
    ''' Writes dt the same way as ExportarVentas, with three differences: it reads the
    ''' purchase-named columns (_6_FECHACOMPRA, _8_NUMCOMPRA and so on), writes twenty fields
    ''' including _18_NOIMPUTA, and keeps the full lookup value in the file name instead of dropping
    ''' its last two characters.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Comprobante = 1
        ' A backslash is inserted only when the folder text does not already end with one, so both
        ' C:\Exp and C:\Exp\ give a single separator.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim + Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
        Else
            Direccion = TextBox3.Text.Trim + "\" + Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
        End If
        Try
            'Apertura del archivo
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            'Inicializa Porcentaje
            Label3.Text = "0"
            Label3.Visible = True

            'La Barra de progreso mostrara la cantidad de registros a exportar
            ProgressBar1.Maximum = dt.Rows.Count
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow


            Cont = 0
            'Enlace del datagrid al datatable DT
            DataGrid1.DataSource = dt
            'Cambia el mouse por un icono de reloj
            Me.Cursor = Cursors.WaitCursor
            Dim i As Long = 0
            Dim a As Long = 5000
            Try
                If dt.Rows.Count > 0 Then
                    For g As Long = 0 To dt.Rows.Count - 1
                        If g < a Then

                            ProgressBar1.PerformStep()  'Incrementa la barra de progreso
                            Label3.Text = Math.Round(((Cont * 100) / ProgressBar1.Maximum), 0) & "%"  'Muestra el porcentaje
                            Label3.Refresh()  'Muestra el numero de registro que se encuentra procesando
                            temp1 = CStr(dt.Rows(g).Item("_1_TIPO"))
                            temp2 = CStr(dt.Rows(g).Item("_2_TIPO_IDENTIFICACION"))
                            temp3 = CStr(dt.Rows(g).Item("_3_RUC"))
                            temp4 = CStr(dt.Rows(g).Item("_4_NOMBRE"))
                            temp5 = CStr(dt.Rows(g).Item("_5_COMPROBANTE"))
                            temp6 = CStr(dt.Rows(g).Item("_6_FECHACOMPRA"))
                            temp7 = CStr(dt.Rows(g).Item("_7_NROTIMBRADO"))
                            temp8 = CStr(dt.Rows(g).Item("_8_NUMCOMPRA"))
                            temp9 = CStr(dt.Rows(g).Item("_9_TOTALCOMPRA10"))
                            temp10 = CStr(dt.Rows(g).Item("_10_TOTALCOMPRA5"))
                            temp11 = CStr(dt.Rows(g).Item("_11_IMPORTEEXENTA"))
                            temp12 = CStr(dt.Rows(g).Item("_12_TOTALCOMPRA"))
                            temp13 = CStr(dt.Rows(g).Item("_13_CONDICIONCOMPRA"))
                            temp14 = CStr(dt.Rows(g).Item("_14_MONEXTRANJERA"))
                            temp15 = CStr(dt.Rows(g).Item("_15_IMPUTAIVA"))
                            temp16 = CStr(dt.Rows(g).Item("_16_IMPUTAIRE"))
                            temp17 = CStr(dt.Rows(g).Item("_17_IMPUTAIRP_RSP"))
                            temp18 = CStr(dt.Rows(g).Item("_18_NOIMPUTA"))
                            temp19 = CStr(dt.Rows(g).Item("_19_NROVTA_ASOC"))
                            temp20 = CStr(dt.Rows(g).Item("_20_TIMBRADOVTA_ASOC"))
                            Cont += 1  'Incrementa en uno el contador
                            PrintLine(1, temp1.Trim + Chr(9) + temp2.Trim + Chr(9) + temp3.Trim + Chr(9) + temp4.Trim + Chr(9) + _
                            temp5.Trim + Chr(9) + temp6.Trim + Chr(9) + temp7.Trim + Chr(9) + temp8.Trim + Chr(9) + _
                            temp9.Trim + Chr(9) + temp10.Trim + Chr(9) + temp11.Trim + Chr(9) + temp12.Trim + Chr(9) + _
                            temp13.Trim + Chr(9) + temp14.Trim + Chr(9) + temp15.Trim + Chr(9) + temp16.Trim + Chr(9) + _
                            temp17.Trim + Chr(9) + temp18.Trim + Chr(9) + temp19.Trim + Chr(9) + temp20.Trim)
                        Else
                            ' Same file split as in ExportarVentas: g steps back so the row that
                            ' hit the limit is written first into the next numbered file.
                            g = g - 1
                            i = a
                            a = a + 5000
                            'Cierre de archivo actual
                            FileClose(1)
                            Me.Cursor = Cursors.Default
                            Comprobante += 1
                            If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
                                Direccion = TextBox3.Text.Trim + Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
                            Else
                                Direccion = TextBox3.Text.Trim + "\" + Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
                            End If
                            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
                        End If
                    Next
                End If
                'Cierre de archivo actual
                FileClose(1)
                Me.Cursor = Cursors.Default
                Label3.Visible = False
                ProgressBar1.Visible = False
                ' Here both zero rows and one row take the singular message, because the test is
                ' greater than 1.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True
            Catch ex As Exception
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label3.Visible = False
            End Try
        Catch ex As Exception
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Shows a self-hiding popup titled Hechauka; a text of exactly "0" returns without showing
    ''' anything. intervalo goes into WinPopupAutoHideSpeed, and callers pass 50000 after an export
    ''' and 5000 for other notices.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)
        If mensaje_desplegar = "0" Then Exit Sub
        Me.WinPopup1.WinPopupTitulo = "Hechauka"
        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoHideSpeed = intervalo
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True
    End Sub
    'Genera la fecha para el nombre del archivo de exportacion de la siguiente forma MMYYYY.. ejemplo 032015
    Public Function FechaExportacion(ByVal FECHA As String) As String
        Dim Fecha2 As String
        ' Takes characters at positions 3–4 and 6–9, so "15/03/2015" gives "03" + "2015". It
        ' expects a dd/MM/yyyy-shaped text with a two-digit day and month, and any text shorter
        ' than ten characters makes Substring throw ArgumentOutOfRangeException.
        Fecha2 = FECHA.Substring(3, 2) + FECHA.Substring(6, 4)
        Return Fecha2
    End Function

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub


    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    ''' <summary>
    ''' Puts the form into its first state, with only Cargar usable, sets captions and tooltips, and
    ''' hides the progress bar until an export runs.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call limpiar()
        Call Texto()
        ProgressBar1.Visible = False

    End Sub
    Private Sub WinPopup1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WinPopup1.Load

    End Sub

    ''' <summary>
    ''' Returns the form to the state before a load: criteria and total boxes are emptied, only
    ''' Cargar stays enabled, and the folder field and its button are disabled. dt, the grid and
    ''' TxtMoneda9 are not cleared here; the next load replaces them.
    ''' </summary>
    Private Sub limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label3.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda10.Text = ""
        ' The totals are computed by cmdCargar_Click_1, so these boxes are display-only.
        TxtMoneda1.ReadOnly = True
        TxtMoneda2.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda7.ReadOnly = True
        TxtMoneda8.ReadOnly = True
        TxtMoneda10.ReadOnly = True
        cmdExportar.Enabled = False
        cmdCargar.Enabled = True
        TextBox3.Enabled = False
        cmdDirección.Enabled = False
        cmdLimpiar.Enabled = False
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and tooltips; the &amp; in a button text makes the next letter its
    ''' Alt shortcut, and Label6 shows the company description.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label4.Text = "Dirección"
        Label6.Text = "Empresa : " + EmpDescripcion
        cmdDirección.Text = "..."
        cmdCargar.Text = "&Cargar"
        cmdExportar.Text = "&Exportar"
        cmdLimpiar.Text = "&Limpiar"
        Tool.SetToolTip(cmdCargar, "Carga los registros")
        Tool.SetToolTip(cmdExportar, "Exporta los registros")
        Tool.SetToolTip(cmdLimpiar, "Limpia los criterios")
        Tool.SetToolTip(cmdSalir, "Abandona la Pantalla")
        Tool.SetToolTip(cmdDirección, "Busca la Dirección para Exportar")
    End Sub

    ''' <summary>
    ''' Masks date entry. Keys other than digits, *, /, Enter, space and Backspace are discarded,
    ''' Enter moves to TextBox2, slashes are inserted automatically, and * fills in today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim permitidos As Object
        Dim TABULADOR As Object
        permitidos = "0123456789*/" & vbCr & " " & Chr(8)
        TABULADOR = Chr(9) 'Tabulador
        ' InStr returns 0 when the typed character is not in the allowed list; KeyAscii 0 then
        ' marks the key to be discarded at the end of the handler.
        If InStr(CStr(permitidos), CStr(e.KeyChar)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        'verificar si es un día valido
        If KeyAscii <> 8 And KeyAscii <> 0 And KeyAscii <> 47 And ((Me.TextBox1.Text.Trim.Length = 2) Or _
                                          (Me.TextBox1.Text.Trim.Length = 5)) Then
            Me.TextBox1.AppendText("/")
        End If
        ' Asterisk replaces the whole text with today's short date, and Handled keeps the asterisk
        ' itself out of the box.
        If KeyAscii = 42 Then  'Asterisco ingresa la fecha del dia  
            Me.TextBox1.Text = Now.ToShortDateString
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same mask as TextBox1_KeyPress, except that Enter moves focus to cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim permitidos As Object
        permitidos = "0123456789*/" & vbCr & " " & Chr(8)
        If InStr(CStr(permitidos), CStr(e.KeyChar)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            cmdCargar.Focus()
        End If
        'verificar si es un día valido
        If KeyAscii <> 8 And KeyAscii <> 0 And KeyAscii <> 47 And ((Me.TextBox2.Text.Trim.Length = 2) Or _
                                          (Me.TextBox2.Text.Trim.Length = 5)) Then
            Me.TextBox2.AppendText("/")
        End If
        If KeyAscii = 42 Then  'Asterisco ingresa la fecha del dia  
            Me.TextBox2.Text = Now.ToShortDateString
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation: Up goes back to the start date and Down goes to the load button.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                cmdCargar.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Both arrows lead to TextBox2, the other date field.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub cmdDirección_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirección.Click
        Call BuscarDireccion()
    End Sub
    ''' <summary>
    ''' Opens the folder dialog rooted at My Computer. A cancelled dialog keeps whatever path
    ''' TextBox3 already held, and the warning appears only if that leaves it empty.
    ''' </summary>
    Private Sub BuscarDireccion()
        Me.dlExportar.Description = "Exportar a: "
        Me.dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        Me.dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If
        If TextBox3.Text.Trim.Length = 0 Then
            Call Mensaje("No ha Seleccionado directorio para exportar", 5000)
        End If
    End Sub
    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click

        limpiar()

    End Sub

    ''' <summary>
    ''' Enter jumps to the export button; a NUL character is discarded.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdExportar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        ' F9 opens the same folder dialog as cmdDirección.
        If e.KeyCode = Keys.F9 Then
            BuscarDireccion()
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the field, an unparseable date sends focus back with a warning. A valid
    ''' one is rewritten through CDate, so the text takes the current culture's date format, which
    ''' FechaExportacion later reads by position. An empty field is left for cmdCargar_Click_1 to
    ''' reject.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If Not IsDate(TextBox1.Text) Then
                TextBox1.Focus()
                Call Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same check and normalization as TextBox1_Validated; this end date also supplies the MMYYYY
    ''' part of the export file names.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If Not IsDate(TextBox2.Text) Then
                TextBox2.Focus()
                Call Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Both dates must be non-empty and accepted by IsDate. Each failure focuses the box at fault
    ''' and exits before the grid or dt is touched.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCargar.Click

        If TextBox1.Text.Trim.Length = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
            Exit Sub
        Else

            If TextBox2.Text.Trim.Length = 0 Then
                TextBox2.Focus()
                Mensaje("Ingrese la Fecha Hasta", 5000)
                Exit Sub
            Else
                If Not IsDate(TextBox1.Text.Trim) Then
                    Call Mensaje("Fecha Desde no Válida...", 5000)
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text.Trim) Then
                    Call Mensaje("Fecha Hasta no Válida...", 5000)
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' These running totals are Strings; each + turns the text into a number and the
                ' sum goes back into the String, so they work as numeric accumulators starting
                ' from "0".
                Dim _GravadosTotal As String = "0"
                Dim _GravadosTotal10 As String = "0"
                Dim _IvaTotal As String = "0"
                Dim tmp1 As String = "0"
                Dim tmp2 As String = "0"
                Dim tmp1a As String = "0"
                Dim tmp1b As String = "0"
                'Limpiando el control
                DataGrid1.SetDataBinding(Nothing, "")
                'desconectado del origen de datos
                DataGrid1.DataSource = Nothing
                'Limpiando los datos del datatable
                dt.Rows.Clear()
                'Cambia el mouse por un icono de reloj
                Me.Cursor = Cursors.WaitCursor
                'Asignación del datatable al resultado de la consulta
                dt = Exportacion.CargarResolucion90Ventas(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text, COMPROBANTES, PROVEEDORES)
                'reasigna el mouse
                Me.Cursor = Cursors.Default
                'CARGA DE VALORES
                For j As Long = 0 To dt.Rows.Count - 1
                    ' _GravadosTotal adds 1 per row, so it ends as the row count shown in
                    ' TxtMoneda1, not as an amount.
                    _GravadosTotal = _GravadosTotal + 1D
                    ' A DBNull in any summed column makes CDec throw, and this handler has no Try,
                    ' so the load stops there.
                    _GravadosTotal10 = _GravadosTotal10 + CDec(dt.Rows(j).Item("_12_TOTALVENTA"))
                    tmp1 = tmp1 + CDec(dt.Rows(j).Item("_9_TOTALVENTA10"))
                    tmp2 = tmp2 + CDec(dt.Rows(j).Item("_10_TOTALVENTA5"))
                    tmp1a = tmp1a + CDec(dt.Rows(j).Item("_11_IMPORTEEXENTA"))
                    ' tmp1 and tmp2 sum the 10% and 5% columns, tmp1a sums the exempt amounts, and
                    ' tmp1b and _IvaTotal sum the TOTALIVA10 and TOTALIVA5 columns.
                    tmp1b = tmp1b + CDec(dt.Rows(j).Item("TOTALIVA10"))
                    _IvaTotal = _IvaTotal + CDec(dt.Rows(j).Item("TOTALIVA5"))
                Next
                'SeteandoTextBox
                TxtMoneda1.Text = _GravadosTotal
                TxtMoneda2.Text = _GravadosTotal10
                ' 10% amount net of its IVA column: a 10% total of 1100 with TOTALIVA10 of 100
                ' shows 1000 here and 100 in TxtMoneda4.
                TxtMoneda3.Text = tmp1 - tmp1b
                TxtMoneda4.Text = tmp1b
                TxtMoneda5.Text = tmp2 - _IvaTotal
                TxtMoneda6.Text = _IvaTotal
                TxtMoneda7.Text = tmp1a
                ' For now this holds the part of TOTALVENTA not covered by the 10%, 5% and exempt
                ' columns. With TOTALVENTA 1200 and those columns at 1100, 0 and 50, it is 50. The
                ' next line subtracts it, so TxtMoneda2 shows 1150, the sum of the three columns.
                TxtMoneda8.Text = CDec(_GravadosTotal10) - (CDec(tmp1) + CDec(tmp2) + CDec(tmp1a))
                TxtMoneda2.Text = CDec(TxtMoneda2.Text) - CDec(TxtMoneda8.Text)
                ' TxtMoneda8 and TxtMoneda10 end with the gross 10% and 5% sums, overwriting the
                ' remainder used above.
                TxtMoneda8.Text = tmp1
                TxtMoneda10.Text = tmp2
                TxtMoneda2.Text = CDec(TxtMoneda2.Text)
                ' TxtMoneda9 copies the final TxtMoneda2 value and, unlike the other boxes, is not
                ' passed through TextoSQL below.
                TxtMoneda9.Text = TxtMoneda2.Text

                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                TxtMoneda6.TextoSQL(TxtMoneda6.Text)
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                TxtMoneda10.TextoSQL(TxtMoneda10.Text)
                ' Singular message only for exactly one row; zero rows take the plural text.
                If dt.Rows.Count = 1 Then
                    Mensaje("Se ha cargado " & CStr(dt.Rows.Count) & " registro para exportar", 5000)
                Else
                    Mensaje("Se han cargado " & CStr(dt.Rows.Count) & " registros para exportar", 5000)
                End If

                ' Opens the export step and locks Cargar, so a second load first needs Limpiar.
                cmdExportar.Enabled = True
                cmdCargar.Enabled = False
                TextBox3.Enabled = True
                cmdDirección.Enabled = True
                TextBox3.Focus()
            End If
        End If
    End Sub

    Private Sub cmdExportar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        ' Export needs a folder; with TextBox3 empty it warns and returns without opening any
        ' file.
        If TextBox3.Text.Trim.Length = 0 Then
            Call Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
            Exit Sub
        Else
            Call ExportarVentas()

        End If
    End Sub

    ''' <summary>
    ''' Hover feedback: the text turns LightSeaGreen under the pointer and back to black when the
    ''' pointer leaves; the other buttons repeat this pattern.
    ''' </summary>
    Private Sub cmdCargar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.MouseLeave
        cmdCargar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdCargar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCargar.MouseMove
        cmdCargar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExportar.MouseMove
        cmdExportar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportar.MouseLeave
        cmdExportar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.MouseLeave
        cmdLimpiar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLimpiar.MouseMove
        cmdLimpiar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub


    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Key code 27 is Escape, which closes the form.
        If e.KeyCode = 27 Then Me.Close()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub


    ''' <summary>
    ''' Writes each row of dt as one line of nineteen trimmed, tab-separated fields into numbered
    ''' text files in the folder from TextBox3. A file holds at most 5000 rows. When row g reaches
    ''' the current limit a, the file is closed, the suffix is increased and a new file is opened
    ''' before that row is written.
    ''' </summary>
    Private Sub ExportarVentas()

        ' File suffix counter; ToString("D4") pads it to four digits, so 1 becomes _V0001.
        Dim Comprobante = 1
        ' The file name uses this lookup value minus its last two characters, so it must be a
        ' string of at least two characters. This runs before the Try, so a failure here is not
        ' handled in this routine.
        Dim CodigoHechauka As String = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo)
        ' Name is folder + shortened value + _REG_ + MMYYYY of the end date + _V + suffix + .txt.
        ' For folder C:\Exp, end date 15/03/2015 and suffix 1, it ends in _REG_032015_V0001.txt.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim + Microsoft.VisualBasic.Left(CodigoHechauka, CodigoHechauka.Length - 2) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
        Else
            Direccion = TextBox3.Text.Trim + "\" + Microsoft.VisualBasic.Left(CodigoHechauka, CodigoHechauka.Length - 2) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
        End If
        ' The outer Try catches a failure to open the first file and reports it as an invalid
        ' folder; errors after that go to the inner Catch.
        Try
            'Apertura del archivo
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            'Inicializa Porcentaje
            Label3.Text = "0"
            Label3.Visible = True

            'La Barra de progreso mostrara la cantidad de registros a exportar
            ProgressBar1.Maximum = dt.Rows.Count
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow


            Cont = 0
            'Enlace del datagrid al datatable DT
            DataGrid1.DataSource = dt
            'Cambia el mouse por un icono de reloj
            Me.Cursor = Cursors.WaitCursor
            Dim i As Long = 0
            ' a is the first row index that no longer fits the current file: 5000, then 10000, and
            ' so on.
            Dim a As Long = 5000
            Try
                ' With no rows the loop is skipped, so the percentage never divides by a zero
                ' Maximum, and the first file is left empty.
                If dt.Rows.Count > 0 Then
                    For g As Long = 0 To dt.Rows.Count - 1
                        If g < a Then

                            ProgressBar1.PerformStep()  'Incrementa la barra de progreso
                            ' The percentage is computed before Cont is incremented, so it shows
                            ' the share already written: with 200 rows, the 51st row shows 25%.
                            Label3.Text = Math.Round(((Cont * 100) / ProgressBar1.Maximum), 0) & "%"  'Muestra el porcentaje
                            Label3.Refresh()  'Muestra el numero de registro que se encuentra procesando
                            ' CStr throws on a DBNull cell, so any empty column stops the export
                            ' at that row through the inner Catch.
                            temp1 = CStr(dt.Rows(g).Item("_1_TIPO"))
                            temp2 = CStr(dt.Rows(g).Item("_2_TIPO_IDENTIFICACION"))
                            temp3 = CStr(dt.Rows(g).Item("_3_RUC"))
                            temp4 = CStr(dt.Rows(g).Item("_4_NOMBRE"))
                            temp5 = CStr(dt.Rows(g).Item("_5_COMPROBANTE"))
                            temp6 = CStr(dt.Rows(g).Item("_6_FECHAVENTA"))
                            temp7 = CStr(dt.Rows(g).Item("_7_NROTIMBRADO"))
                            temp8 = CStr(dt.Rows(g).Item("_8_NUMVENTA"))
                            temp9 = CStr(dt.Rows(g).Item("_9_TOTALVENTA10"))
                            temp10 = CStr(dt.Rows(g).Item("_10_TOTALVENTA5"))
                            temp11 = CStr(dt.Rows(g).Item("_11_IMPORTEEXENTA"))
                            temp12 = CStr(dt.Rows(g).Item("_12_TOTALVENTA"))
                            temp13 = CStr(dt.Rows(g).Item("_13_CONDICIONVENTA"))
                            temp14 = CStr(dt.Rows(g).Item("_14_MONEXTRANJERA"))
                            temp15 = CStr(dt.Rows(g).Item("_15_IMPUTAIVA"))
                            temp16 = CStr(dt.Rows(g).Item("_16_IMPUTAIRE"))
                            temp17 = CStr(dt.Rows(g).Item("_17_IMPUTAIRP_RSP"))
                            ' temp18 is skipped here: columns _18 and _19 are read into temp19 and
                            ' temp20, which gives nineteen output fields.
                            temp19 = CStr(dt.Rows(g).Item("_18_NROVTA_ASOC"))
                            temp20 = CStr(dt.Rows(g).Item("_19_TIMBRADOVTA_ASOC"))
                            Cont += 1  'Incrementa en uno el contador
                            ' PrintLine ends each record with a line break; fields are trimmed and
                            ' separated by Chr(9), the tab character.
                            PrintLine(1, temp1.Trim + Chr(9) + temp2.Trim + Chr(9) + temp3.Trim + Chr(9) + temp4.Trim + Chr(9) + _
                            temp5.Trim + Chr(9) + temp6.Trim + Chr(9) + temp7.Trim + Chr(9) + temp8.Trim + Chr(9) + _
                            temp9.Trim + Chr(9) + temp10.Trim + Chr(9) + temp11.Trim + Chr(9) + temp12.Trim + Chr(9) + _
                            temp13.Trim + Chr(9) + temp14.Trim + Chr(9) + temp15.Trim + Chr(9) + temp16.Trim + Chr(9) + _
                            temp17.Trim + Chr(9) + temp19.Trim + Chr(9) + temp20.Trim)
                        Else
                            ' g steps back one so that the loop's Next returns to this same row,
                            ' which is then written into the new file. With 12000 rows, rows
                            ' 0–4999 go to _V0001, 5000–9999 to _V0002 and 10000–11999 to _V0003.
                            g = g - 1
                            i = a
                            a = a + 5000
                            'Cierre de archivo actual
                            FileClose(1)
                            Me.Cursor = Cursors.Default
                            Comprobante += 1
                            CodigoHechauka = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo)
                            If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
                                Direccion = TextBox3.Text.Trim + Microsoft.VisualBasic.Left(CodigoHechauka, CodigoHechauka.Length - 2) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
                            Else
                                Direccion = TextBox3.Text.Trim + "\" + Microsoft.VisualBasic.Left(CodigoHechauka, CodigoHechauka.Length - 2) + "_REG_" + Me.FechaExportacion(TextBox2.Text) + "_V" + Comprobante.ToString("D4") + ".txt"
                            End If
                            ' Output mode creates the file or replaces an existing one, so
                            ' exporting the same month again overwrites files with the same
                            ' suffixes.
                            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
                        End If
                    Next
                End If
                'Cierre de archivo actual
                FileClose(1)
                Me.Cursor = Cursors.Default
                Label3.Visible = False
                ProgressBar1.Visible = False
                ' Zero rows also take this branch, where Cont equals the count of 0; only exactly
                ' one row gets the singular message.
                If dt.Rows.Count <> 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If
                ' A finished export locks Exportar and unlocks Limpiar, the only way back to
                ' Cargar.
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True
            Catch ex As Exception
                ' Shows the exception text with Cont, the rows written so far, then closes file
                ' number 1; files completed before the error stay on disk.
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label3.Visible = False
            End Try
        Catch ex As Exception
            ' Reached when the first file cannot be opened, for example when the folder in
            ' TextBox3 does not exist; focus returns to that field.
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False
        End Try
    End Sub

End Class
