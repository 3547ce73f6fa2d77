' Loads purchase records for a date range and the current company through
' Exportacion.CargarLibroCompras211, reshapes them into dt, shows totals, and writes dt to a
' tab-separated text file. The steps run in a fixed order. cmdCargar_Click_1 validates both dates,
' fills dt and the TxtMoneda totals, and enables the folder controls and export.
' cmdExportar_Click_1 then calls Exportar, which writes one line per row of dt and disables export
' until limpiar re-enables loading. dt, TipoReporte and TxtMoneda9 carry state from loading to
' exporting. Mensaje shows status and validation notices, while export errors go to MsgBox.
Imports GaldaNor

Public Class Hechauka211NuevaVersion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows shown in DataGrid1 and written by Exportar; rebuilt on each load with the same columns
    ''' as dtDatos.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Table returned by CargarLibroCompras211; its IMPORT column is set to 1 as rows are consumed,
    ''' so no source row reaches dt twice.
    ''' </summary>
    Dim dtDatos As New DataTable
    ''' <summary>
    ''' 1 when RadioButton1 is checked, otherwise 2; passed to CargarLibroCompras211.
    ''' </summary>
    Dim TipoReporte As Long
    Dim Exportacion As New GaldaNor.Hechauka
    ''' <summary>
    ''' Full output file path, built by Exportar.
    ''' </summary>
    Dim Direccion As String
    Dim Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Number of rows written by the current export; shown in the error box and compared with dt's
    ''' row count.
    ''' </summary>
    Dim Cont As Long
    ''' <summary>
    ''' Per-row field values for Exportar, held as strings and overwritten on every row; some take
    ''' fixed values instead of columns.
    ''' </summary>
    Dim temp1, temp2, temp3, temp4, temp5, temp6, temp7, temp8, temp9, temp10, temp11, temp12, temp13, temp14, temp15, temp16, temp17, temp18, temp19, temp20, temp21, temp22, temp23, temp24, temp25, temp26, temp27, temp28, temp29 As String

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Closes the form when the typed character is Escape (code 27).
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes dt to folder\Compras_&lt;FechaExportacion&gt;_&lt;value from
    ''' Descripcion_Tabla&gt;.txt, one tab-separated line per row, while a progress bar and
    ''' percentage label track the rows. The outer Try handles a path that cannot be opened and the
    ''' inner one handles failures while writing; both close file number 1 so the handle is not left
    ''' open.
    ''' </summary>
    Private Sub Exportar()
        ' A trailing backslash in TextBox3 is kept as is, otherwise one is inserted, so a drive
        ' root and a plain folder path both give a single separator before the file name.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "Compras_" & FechaExportacion() & "_" & Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\" & "Compras_" & FechaExportacion() & "_" & Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        End If

        Try
            ' OpenMode.Output creates the file or truncates an existing one, so exporting again in
            ' the same month for the same company replaces the earlier file.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            Label3.Text = "0"
            Label3.Visible = True
            ' Maximum equals the row count, so the bar fills after the last row; with zero rows
            ' the loop is skipped and no division by Maximum takes place.
            ProgressBar1.Maximum = dt.Rows.Count
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow
            Cont = 0
            DataGrid1.DataSource = dt
            Me.Cursor = Cursors.WaitCursor
            Try
                If dt.Rows.Count > 0 Then
                    For i As Long = 0 To dt.Rows.Count - 1
                        ProgressBar1.PerformStep()
                        ' Cont is incremented later in the iteration, so the label lags one row:
                        ' with 4 rows it reads 0%, 25%, 50% and 75%, and the label is hidden
                        ' before 100% would show.
                        Label3.Text = Math.Round((Cont * 100) / ProgressBar1.Maximum, 0) & "%"
                        Label3.Refresh()

                        ' Assigning a DBNull column to a String field raises a conversion error,
                        ' which lands in the inner Catch with the lines written so far left in the
                        ' file.
                        temp1 = dt.Rows(i)("TIPO")
                        temp2 = dt.Rows(i)("PERIODO")
                        temp3 = dt.Rows(i)("TIPOREPORTE")
                        temp4 = dt.Rows(i)("TIPOINFORMACION")
                        temp5 = dt.Rows(i)("CODIGOFORMULARIO")
                        temp6 = dt.Rows(i)("RUC")
                        ' The RUC is written without dashes; in it and in the text fields below, a
                        ' single quote becomes Chr(180) and a double quote becomes two Chr(180)
                        ' characters, so no quote character reaches the file.
                        temp6 = temp6.Replace("-", "")
                        temp6 = temp6.Replace("'", Chr(180))
                        temp6 = temp6.Replace(Chr(34), Chr(180) & Chr(180))


                        temp7 = dt.Rows(i)("DIGITOVERIFICADOR")
                        temp7 = temp7.Replace("'", Chr(180))
                        temp7 = temp7.Replace(Chr(34), Chr(180) & Chr(180))
                        temp8 = dt.Rows(i)("NOMBRE")
                        temp8 = temp8.Replace("'", Chr(180))
                        temp8 = temp8.Replace(Chr(34), Chr(180) & Chr(180))

                        temp9 = dt.Rows(i)("RUCREPRESENTANTELEGAL")
                        temp9 = temp9.Replace("'", Chr(180))
                        temp9 = temp9.Replace(Chr(34), Chr(180) & Chr(180))
                        temp10 = dt.Rows(i)("DIGITOVERIFICADORLEGAL")
                        temp10 = temp10.Replace("'", Chr(180))
                        temp10 = temp10.Replace(Chr(34), Chr(180) & Chr(180))
                        temp11 = dt.Rows(i)("NOMBREREPRESENTANTELEGAL")
                        temp11 = temp11.Replace("'", Chr(180))
                        temp11 = temp11.Replace(Chr(34), Chr(180) & Chr(180))
                        temp12 = dt.Rows(i)("CANTIDADREGISTROS")
                        temp13 = dt.Rows(i)("MONTOTOTAL")
                        temp14 = dt.Rows(i)("NROTIMBRADO")
                        temp15 = dt.Rows(i)("TIPODOCUMENTO")

                        temp16 = dt.Rows(i)("NUMCOMPRA")
                        temp17 = dt.Rows(i)("FECHACOMPRA")
                        temp18 = dt.Rows(i)("TOTALCOMPRA10")
                        temp19 = dt.Rows(i)("TOTALIVA10")
                        temp20 = dt.Rows(i)("TOTALCOMPRA5")
                        temp21 = dt.Rows(i)("TOTALIVA5")
                        temp22 = dt.Rows(i)("IMPORTEEXENTA")
                        temp24 = dt.Rows(i)("CONDICIONCOMPRA")
                        ' The header total comes from TxtMoneda9, set by cmdCargar_Click_1 to the
                        ' sum of detail bases and exempt amounts, replacing the MONTOTOTAL value
                        ' read above.
                        temp13 = TxtMoneda9.Text
                        ' Fixed values: temp25 fills a detail column with 0, and temp26 and temp27
                        ' close each header line with NO and 2.
                        temp25 = "0"
                        temp26 = "NO"
                        temp27 = "2"
                        temp28 = dt.Rows(i)("CONDICION")
                        temp29 = dt.Rows(i)("CANTCUOTAS")
                        Cont = Cont + 1
                        ' Rows whose TIPO gives 1 through Val become 15-field header lines; every
                        ' other row becomes a 16-field detail line. Fields are trimmed and
                        ' separated by tab characters (Chr(9)).
                        If Val(dt.Rows(i)("TIPO")) = 1 Then 'Si es Cabecera
                            PrintLine(1, temp1.Trim & Chr(9) & temp2.Trim & Chr(9) & temp3.Trim & Chr(9) & temp4.Trim & Chr(9) & temp5.Trim & Chr(9) & temp6.Trim & Chr(9) & temp7.Trim & Chr(9) & temp8.Trim & Chr(9) & temp9.Trim & Chr(9) & temp10.Trim & Chr(9) & temp11.Trim & Chr(9) & temp12.Trim & Chr(9) & temp13.Trim & Chr(9) & temp26.Trim & Chr(9) & temp27.Trim)
                        Else 'Si Detalle

                            PrintLine(1, temp1.Trim & Chr(9) & temp6.Trim & Chr(9) & temp7.Trim & Chr(9) & temp8.Trim & Chr(9) & temp14.Trim & Chr(9) & temp15.Trim & Chr(9) & temp16.Trim & Chr(9) & temp17.Trim & Chr(9) & temp18.Trim & Chr(9) & temp19.Trim & Chr(9) & temp20.Trim & Chr(9) & temp21.Trim & Chr(9) & temp22.Trim & Chr(9) & temp25.Trim & Chr(9) & temp28.Trim & Chr(9) & temp29.Trim)
                        End If
                    Next
                End If

                FileClose(1)
                Me.Cursor = Cursors.Default

                ' Empty loop that only delays hiding the progress bar and label.
                For s As Long = 0 To 500000
                    'espera 
                Next

                Label3.Visible = False
                ProgressBar1.Visible = False
                ' With one row or none the singular message is shown; otherwise Cont is compared
                ' with the row count.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If

                ' After a successful export only limpiar, through cmdLimpiar, re-enables
                ' cmdCargar, so another export needs another load.
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True

            Catch ex As Exception
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                ' Cont here is the number of rows written before the failure.
                MsgBox(ex.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label3.Visible = False
            End Try


        Catch ex As Exception

            ' Reached mainly when FileOpen fails, for example for a folder that does not exist or
            ' cannot be written.
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Shows mensaje_desplegar in WinPopup1 and hides it after intervalo milliseconds; the text "0"
    ''' shows nothing at all.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)
        If mensaje_desplegar = "0" Then
            Exit Sub
        End If
        WinPopup1.WinPopupTitulo = "Hechauka"
        'show message
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        'Make sure to set autohide
        WinPopup1.WinPopupAutoHide = True
        'Set the gosth speed going down
        WinPopup1.WinPopupGosthSpeed = 25
        'Set wait time
        WinPopup1.WinPopupAutoHideSpeed = intervalo     'in milliseconds
        'Make window popup
        WinPopup1.WinPopupAutoShow = True
        'Make it go like gosth
        WinPopup1.WinPopupGosth = True  'Setting False will make the Popup appear and disappear
    End Sub

    ''' <summary>
    ''' Reads day, month and year with explicit format patterns and returns yyyyMM, whatever the
    ''' regional short date format is.
    ''' </summary>
    Public Function FechaExportacion()
        Dim dia As String = Now.ToString("dd")
        Dim mes As String = Now.ToString("MM")
        Dim anio As String = Now.ToString("yyyy")
        ' Exportar uses this result as the period part of the file name, so files from different
        ' months do not overwrite each other.
        Return anio & mes
    End Function

    ''' <summary>
    ''' limpiar puts the controls in the load-only state; Texto then sets captions and tooltips.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        limpiar()
        Texto()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state: dates, folder and totals empty, totals read-only,
    ''' RadioButton1 selected so the next load uses TipoReporte 1, and cmdCargar the only one
    ''' enabled among cmdCargar, cmdExportar and cmdLimpiar. dt is not emptied here;
    ''' cmdCargar_Click_1 clears it.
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

        TxtMoneda1.ReadOnly = True
        TxtMoneda2.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda7.ReadOnly = True
        TxtMoneda8.ReadOnly = True
        cmdExportar.Enabled = False
        cmdCargar.Enabled = True

        ' The folder box and its button stay disabled until a load succeeds.
        TextBox3.Enabled = False
        cmdDirección.Enabled = False
        cmdLimpiar.Enabled = False
        RadioButton1.Checked = True
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets label and button captions (with Alt shortcuts) and tooltips; Label6 shows the company
    ''' from EmpDescripcion.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label4.Text = "Dirección"
        Label6.Text = "Empresa : " & EmpDescripcion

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
    ''' Accepts only digits, *, /, space, Enter and Backspace (Chr(08)); any other key gets KeyAscii
    ''' 0 and is swallowed at the end.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Texto = "0123456789" & "*" & "/" & Chr(Keys.Enter) & " " & Chr(08)

        If InStr(Texto, e.KeyChar) = 0 Then
            KeyAscii = 0
        End If

        ' Enter (13) moves on to TextBox2; the key itself is not swallowed.
        If KeyAscii = Keys.Enter Then
            TextBox2.Focus()

        End If

        ' A slash is appended once 2 or 5 characters are present, before the typed key is
        ' inserted, unless that key is a slash or was rejected. This builds dd/MM/yyyy within the
        ' 10-character MaxLength.
        If KeyAscii <> Keys.Back And KeyAscii <> 0 And KeyAscii <> 47 And (TextBox1.Text.Trim.Length = 2 Or TextBox1.Text.Trim.Length = 5) Then
            ' For example, with "15" in the box, typing 0 first gives "15/" and then the 0 is
            ' inserted, giving "15/0".
            TextBox1.AppendText("/")
        End If

        ' Asterisk (42) replaces the text with today's date in the regional short format and
        ' discards the key.
        If KeyAscii = 42 Then
            TextBox1.Text = Now.ToShortDateString
            e.Handled = True
            Exit Sub
        End If

        ' A key rejected above is swallowed here.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter and slash insertion as TextBox1_KeyPress, but Enter moves to cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Texto = "0123456789" & "*" & "/" & Chr(Keys.Enter) & " " & Chr(08)

        If InStr(Texto, e.KeyChar) = 0 Then
            KeyAscii = 0
        End If

        If KeyAscii = Keys.Enter Then
            cmdCargar.Focus()

        End If

        If KeyAscii <> Keys.Back And KeyAscii <> 0 And KeyAscii <> 47 And (TextBox2.Text.Trim.Length = 2 Or TextBox2.Text.Trim.Length = 5) Then
            TextBox2.AppendText("/")
        End If

        If KeyAscii = 42 Then
            TextBox2.Text = Now.ToShortDateString
            e.Handled = True
            Exit Sub
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to TextBox1 and Down goes to cmdCargar.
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
    ''' Both Up and Down go to TextBox2, the only other date box.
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
        BuscarDireccion()
    End Sub

    ''' <summary>
    ''' Opens dlExportar rooted at My Computer. OK copies the chosen folder into TextBox3, Cancel
    ''' leaves any earlier path in place, and the notice shows only when the box ends up blank.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True

        If dlExportar.ShowDialog() = DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If

        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha Seleccionado directorio para exportar", 5000)
            Exit Sub
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' Enter moves focus to cmdExportar; the typed text itself is not filtered.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = Keys.Enter Then
            cmdExportar.Focus()
        End If

        ' Only a NUL character gives 0 here, so typed keys otherwise reach the box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F9 opens the same folder dialog as cmdDirección.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.F9 Then
            BuscarDireccion()
        End If

    End Sub

    ''' <summary>
    ''' When focus leaves, a non-date is reported and focus returns to the box. A valid date goes
    ''' through CDate and back to text, so it ends in the regional short date format. A blank box is
    ''' allowed here; cmdCargar_Click_1 reports it.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If Not IsDate(TextBox1.Text) Then
                TextBox1.Focus()
                Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check and rewriting as TextBox1_Validated, for the end date.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If Not IsDate(TextBox2.Text) Then
                TextBox2.Focus()
                Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hover feedback: the caption is black when the pointer leaves and LightSeaGreen while it
    ''' moves over the button; the other buttons below do the same.
    ''' </summary>
    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub


    ''' <summary>
    ''' Checks in order: From empty, To empty, From not a date, To not a date. The first failure
    ''' shows a notice, focuses the box and stops. Otherwise it loads dtDatos, merges and copies its
    ''' rows into dt, fills TxtMoneda1 to TxtMoneda9 and enables the export step.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        If TextBox1.Text.Trim.Length = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
        ElseIf TextBox2.Text.Trim.Length = 0 Then
            TextBox2.Focus()
            Mensaje("Ingrese la Fecha Hasta", 5000)
        ElseIf Not IsDate(TextBox1.Text.Trim) Then
            Mensaje("Fecha Desde no Válida...", 5000)
            TextBox1.Focus()
        ElseIf Not IsDate(TextBox2.Text.Trim) Then
            Mensaje("Fecha Hasta no Válida...", 5000)
            TextBox2.Focus()
        Else
            If RadioButton1.Checked Then
                TipoReporte = 1
            Else
                TipoReporte = 2
            End If

            ' Running sums are kept as strings and converted with CDec at each addition, so they
            ' follow the regional number format of the loaded values.
            Dim iva10, iva5, exentasg, compra10, compra5, contador2, montoTotal As String
            iva10 = "0"
            compra10 = "0"
            iva5 = "0"
            compra5 = "0"
            exentasg = "0"
            DataGrid1.DataSource = Nothing
            dt.Rows.Clear()
            dtDatos.Rows.Clear()
            Me.Cursor = Cursors.WaitCursor

            ' dtDatos is replaced by the table returned for the company, report type and date
            ' range typed in the two boxes.
            dtDatos = Exportacion.CargarLibroCompras211(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text, COMPROBANTES, PROVEEDORES)

            ' Copy followed by Clear gives dt the columns of dtDatos with no rows, ready for the
            ' rebuilt rows.
            dt = dtDatos.Copy
            dt.Rows.Clear()


            For i As Integer = 0 To dtDatos.Rows.Count - 1
                Dim imp As String = dtDatos.Rows(i)("ACCION")
                Dim imp2 As String = dtDatos.Rows(i)("IMPORT")

                ' An unconsumed row (IMPORT 0) with ACCION 2 starts a merged row. The inner loop
                ' adds every other unconsumed ACCION 2 row with the same FECHACOMPRA and sets its
                ' IMPORT to 1 so the outer loop skips it later. Rows before i already carry IMPORT
                ' 1, so in effect only later rows join.
                If dtDatos.Rows(i)("ACCION") = 2 And dtDatos.Rows(i)("IMPORT") = 0 Then 'Si es mayor a una
                    Dim comp As String = dtDatos.Rows(i)("NUMCOMPRA")
                    compra10 = CDec(compra10) + CDec(dtDatos.Rows(i)("TOTALCOMPRA10"))
                    compra5 = CDec(compra5) + CDec(dtDatos.Rows(i)("TOTALCOMPRA5"))
                    exentasg = CDec(exentasg) + CDec(dtDatos.Rows(i)("IMPORTEEXENTA"))
                    iva10 = CDec(iva10) + CDec(dtDatos.Rows(i)("TOTALIVA10"))
                    iva5 = CDec(iva5) + CDec(dtDatos.Rows(i)("TOTALIVA5"))

                    For j As Integer = 0 To dtDatos.Rows.Count - 1
                        If dtDatos.Rows(j)("ACCION") = 2 And i <> j And dtDatos.Rows(j)("FECHACOMPRA") = dtDatos.Rows(i)("FECHACOMPRA") And dtDatos.Rows(j)("IMPORT") = 0 Then
                            compra10 = CDec(compra10) + CDec(dtDatos.Rows(j)("TOTALCOMPRA10"))
                            compra5 = CDec(compra5) + CDec(dtDatos.Rows(j)("TOTALCOMPRA5"))
                            exentasg = CDec(exentasg) + CDec(dtDatos.Rows(j)("IMPORTEEXENTA"))
                            iva10 = CDec(iva10) + CDec(dtDatos.Rows(j)("TOTALIVA10"))
                            iva5 = CDec(iva5) + CDec(dtDatos.Rows(j)("TOTALIVA5"))

                            ' The merged row keeps row i's NUMCOMPRA unless a joined row has
                            ' TOTALIVA10 0; then the last such row's number is used. Example: row
                            ' A (TOTALCOMPRA10 1000, TOTALIVA10 100) and row B (TOTALCOMPRA5 500,
                            ' TOTALIVA5 25, TOTALIVA10 0) on the same date give one row numbered
                            ' as B, with 1000, 100, 500 and 25.
                            If CDec(dtDatos.Rows(j)("TOTALIVA10")) = 0 Then
                                comp = dtDatos.Rows(j)("NUMCOMPRA")
                            End If

                            dtDatos.Rows(j)("IMPORT") = 1
                        End If
                    Next

                    ' canti - 1 is the index of the row just added; all fields except NUMCOMPRA
                    ' and the five amounts come from row i.
                    Dim canti As Integer = dt.Rows.Count + 1
                    Dim row As DataRow = dt.NewRow()

                    dt.Rows.Add(row)
                    dt.Rows(canti - 1)("TIPO") = dtDatos.Rows(i)("TIPO")
                    dt.Rows(canti - 1)("PERIODO") = dtDatos.Rows(i)("PERIODO")
                    dt.Rows(canti - 1)("TIPOREPORTE") = dtDatos.Rows(i)("TIPOREPORTE")
                    dt.Rows(canti - 1)("TIPOINFORMACION") = dtDatos.Rows(i)("TIPOINFORMACION")
                    dt.Rows(canti - 1)("CODIGOFORMULARIO") = dtDatos.Rows(i)("CODIGOFORMULARIO")
                    dt.Rows(canti - 1)("RUC") = dtDatos.Rows(i)("RUC")
                    dt.Rows(canti - 1)("DIGITOVERIFICADOR") = dtDatos.Rows(i)("DIGITOVERIFICADOR")
                    dt.Rows(canti - 1)("NOMBRE") = dtDatos.Rows(i)("NOMBRE")
                    dt.Rows(canti - 1)("RUCREPRESENTANTELEGAL") = dtDatos.Rows(i)("RUCREPRESENTANTELEGAL")
                    dt.Rows(canti - 1)("DIGITOVERIFICADORLEGAL") = dtDatos.Rows(i)("DIGITOVERIFICADORLEGAL")
                    dt.Rows(canti - 1)("NOMBREREPRESENTANTELEGAL") = dtDatos.Rows(i)("NOMBREREPRESENTANTELEGAL")
                    dt.Rows(canti - 1)("CANTIDADREGISTROS") = dtDatos.Rows(i)("CANTIDADREGISTROS")
                    dt.Rows(canti - 1)("MONTOTOTAL") = dtDatos.Rows(i)("MONTOTOTAL")
                    dt.Rows(canti - 1)("NROTIMBRADO") = dtDatos.Rows(i)("NROTIMBRADO")
                    dt.Rows(canti - 1)("TIPODOCUMENTO") = dtDatos.Rows(i)("TIPODOCUMENTO")
                    dt.Rows(canti - 1)("NUMCOMPRA") = comp
                    dt.Rows(canti - 1)("FECHACOMPRA") = dtDatos.Rows(i)("FECHACOMPRA")
                    dt.Rows(canti - 1)("TOTALCOMPRA10") = compra10
                    dt.Rows(canti - 1)("TOTALIVA10") = iva10
                    dt.Rows(canti - 1)("TOTALCOMPRA5") = compra5
                    dt.Rows(canti - 1)("TOTALIVA5") = iva5
                    dt.Rows(canti - 1)("IMPORTEEXENTA") = exentasg
                    dt.Rows(canti - 1)("CONDICIONCOMPRA") = dtDatos.Rows(i)("CONDICIONCOMPRA")
                    dt.Rows(canti - 1)("ACCION") = dtDatos.Rows(i)("ACCION")
                    dt.Rows(canti - 1)("CONDICION") = dtDatos.Rows(i)("CONDICION")
                    dt.Rows(canti - 1)("CANTCUOTAS") = dtDatos.Rows(i)("CANTCUOTAS")

                    ' Row i is marked consumed and the sums go back to "0" for the next group.
                    dtDatos.Rows(i)("IMPORT") = 1
                    compra10 = "0"
                    compra5 = "0"
                    exentasg = "0"
                    iva10 = "0"
                    iva5 = "0"

                ElseIf dtDatos.Rows(i)("IMPORT") = 0 Then
                    Dim canti As Integer = dt.Rows.Count + 1
                    Dim row As DataRow = dt.NewRow()

                    dt.Rows.Add(row)
                    dt.Rows(canti - 1)("TIPO") = dtDatos.Rows(i)("TIPO")
                    dt.Rows(canti - 1)("PERIODO") = dtDatos.Rows(i)("PERIODO")
                    dt.Rows(canti - 1)("TIPOREPORTE") = dtDatos.Rows(i)("TIPOREPORTE")
                    dt.Rows(canti - 1)("TIPOINFORMACION") = dtDatos.Rows(i)("TIPOINFORMACION")
                    dt.Rows(canti - 1)("CODIGOFORMULARIO") = dtDatos.Rows(i)("CODIGOFORMULARIO")
                    dt.Rows(canti - 1)("RUC") = dtDatos.Rows(i)("RUC")
                    dt.Rows(canti - 1)("DIGITOVERIFICADOR") = dtDatos.Rows(i)("DIGITOVERIFICADOR")
                    dt.Rows(canti - 1)("NOMBRE") = dtDatos.Rows(i)("NOMBRE")
                    dt.Rows(canti - 1)("RUCREPRESENTANTELEGAL") = dtDatos.Rows(i)("RUCREPRESENTANTELEGAL")
                    dt.Rows(canti - 1)("DIGITOVERIFICADORLEGAL") = dtDatos.Rows(i)("DIGITOVERIFICADORLEGAL")
                    dt.Rows(canti - 1)("NOMBREREPRESENTANTELEGAL") = dtDatos.Rows(i)("NOMBREREPRESENTANTELEGAL")
                    dt.Rows(canti - 1)("CANTIDADREGISTROS") = dtDatos.Rows(i)("CANTIDADREGISTROS")
                    dt.Rows(canti - 1)("MONTOTOTAL") = dtDatos.Rows(i)("MONTOTOTAL")
                    dt.Rows(canti - 1)("NROTIMBRADO") = dtDatos.Rows(i)("NROTIMBRADO")
                    dt.Rows(canti - 1)("TIPODOCUMENTO") = dtDatos.Rows(i)("TIPODOCUMENTO")
                    dt.Rows(canti - 1)("NUMCOMPRA") = dtDatos.Rows(i)("NUMCOMPRA")
                    dt.Rows(canti - 1)("FECHACOMPRA") = dtDatos.Rows(i)("FECHACOMPRA")
                    ' A positive TOTALCOMPRA10 smaller than the size of a negative IMPORTEEXENTA
                    ' zeroes both. Example: 300 and -500 give 0 and 0, while 300 and -200 fail 300
                    ' < 200 and are copied unchanged.
                    If CDec(dtDatos.Rows(i)("TOTALCOMPRA10")) > 0 And CDec(dtDatos.Rows(i)("TOTALCOMPRA10")) < Math.Abs(CDec(dtDatos.Rows(i)("IMPORTEEXENTA"))) And CDec(dtDatos.Rows(i)("IMPORTEEXENTA")) < 0 Then
                        dt.Rows(canti - 1)("TOTALCOMPRA10") = "0"
                        dt.Rows(canti - 1)("IMPORTEEXENTA") = "0"
                    Else
                        dt.Rows(canti - 1)("TOTALCOMPRA10") = dtDatos.Rows(i)("TOTALCOMPRA10")
                        dt.Rows(canti - 1)("IMPORTEEXENTA") = dtDatos.Rows(i)("IMPORTEEXENTA")
                    End If
                    dt.Rows(canti - 1)("TOTALIVA10") = dtDatos.Rows(i)("TOTALIVA10")
                    dt.Rows(canti - 1)("TOTALCOMPRA5") = dtDatos.Rows(i)("TOTALCOMPRA5")
                    dt.Rows(canti - 1)("TOTALIVA5") = dtDatos.Rows(i)("TOTALIVA5")
                    dt.Rows(canti - 1)("CONDICIONCOMPRA") = dtDatos.Rows(i)("CONDICIONCOMPRA")
                    dt.Rows(canti - 1)("ACCION") = dtDatos.Rows(i)("ACCION")
                    dt.Rows(canti - 1)("CONDICION") = dtDatos.Rows(i)("CONDICION")
                    dt.Rows(canti - 1)("CANTCUOTAS") = dtDatos.Rows(i)("CANTCUOTAS")

                    dtDatos.Rows(i)("IMPORT") = 1

                End If

            Next
            ' The first row of dt gets CANTIDADREGISTROS equal to the row count minus one, leaving
            ' that row out of the count: 6 rows give 5.
            If dt.Rows.Count > 0 Then
                dt.Rows(0)("CANTIDADREGISTROS") = dt.Rows.Count - 1
            End If
            Me.Cursor = Cursors.Default
            ' With no rows, export stays disabled and cmdCargar stays enabled for another range.
            If dt.Rows.Count = 0 Then
                Mensaje("No hay Compras para exportar en el rango de Fecha ingresada", 5000)
                TextBox1.Focus()
                Exit Sub
            End If
            iva10 = "0"
            compra10 = "0"
            iva5 = "0"
            compra5 = "0"
            exentasg = "0"
            DataGrid1.DataSource = dt

            ' Rows with TIPO 1 supply the record count and MONTOTOTAL, the last one winning if
            ' there are several; all other rows add to the displayed sums.
            For i As Long = 0 To dt.Rows.Count - 1
                If CLng(dt.Rows(i)("TIPO")) = 1 Then
                    contador2 = dt.Rows(i)("CANTIDADREGISTROS")
                    montoTotal = dt.Rows(i)("MONTOTOTAL")
                Else
                    compra10 = CDec(compra10) + CDec(dt.Rows(i)("TOTALCOMPRA10"))
                    compra5 = CDec(compra5) + CDec(dt.Rows(i)("TOTALCOMPRA5"))
                    exentasg = CDec(exentasg) + CDec(dt.Rows(i)("IMPORTEEXENTA"))
                    iva10 = CDec(iva10) + CDec(dt.Rows(i)("TOTALIVA10"))
                    iva5 = CDec(iva5) + CDec(dt.Rows(i)("TOTALIVA5"))
                End If
            Next

            TxtMoneda1.Text = contador2
            TxtMoneda2.Text = montoTotal
            TxtMoneda3.Text = compra10
            TxtMoneda4.Text = iva10
            TxtMoneda5.Text = compra5
            TxtMoneda6.Text = iva5
            TxtMoneda7.Text = exentasg
            ' These three steps set TxtMoneda2 to the sum of the bases and the exempt amount,
            ' without IVA, then clear TxtMoneda8. Example: MONTOTOTAL 2000, compra10 1000, compra5
            ' 500 and exentasg 300 give a difference of 200, TxtMoneda2 = 2000 - 200 = 1800, and
            ' TxtMoneda8 = 0.
            TxtMoneda8.Text = CDec(montoTotal) - (CDec(compra10) + CDec(compra5) + CDec(exentasg))
            TxtMoneda2.Text = CDec(TxtMoneda2.Text) - CDec(TxtMoneda8.Text)
            TxtMoneda8.Text = 0
            ' TxtMoneda9 carries this total to Exportar, which writes it as the header's total.
            TxtMoneda9.Text = TxtMoneda2.Text


            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            ' A single row reports the row count; otherwise the message quotes the header count in
            ' TxtMoneda1.
            If dt.Rows.Count = 1 Then
                Mensaje("Se ha cargado " & dt.Rows.Count & " registro para exportar", 5000)
            Else
                Mensaje("Se han cargado " & TxtMoneda1.Text.Trim & " registros para exportar", 5000)
            End If

            ' Loading stays locked until limpiar runs; the folder box, its button and the export
            ' button are opened.
            cmdExportar.Enabled = True
            cmdCargar.Enabled = False
            TextBox3.Enabled = True
            cmdDirección.Enabled = True
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Only checks that TextBox3 is not blank; a folder that cannot be opened is reported by
    ''' Exportar's outer Catch.
    ''' </summary>
    Private Sub cmdExportar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
            Exit Sub
        Else
            Exportar()
        End If
    End Sub

    Private Sub cmdCargar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.MouseLeave
        cmdCargar.ForeColor = Color.Black
    End Sub

    Private Sub cmdCargar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCargar.MouseMove
        cmdCargar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExportar.MouseMove
        cmdExportar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.MouseLeave
        cmdExportar.ForeColor = Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.MouseLeave
        cmdLimpiar.ForeColor = Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLimpiar.MouseMove
        cmdLimpiar.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Closes the form when Escape is pressed.
    ''' </summary>
    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub
End Class
