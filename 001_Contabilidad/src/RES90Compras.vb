' Loads purchase records for a date range and the current company through a Hechauka instance,
' shows summed totals, and writes the rows as tab-separated text files into a chosen folder. On
' Load, limpiar leaves only cmdCargar enabled. cmdCargar_Click_1 validates both dates, replaces
' the shared table dt, fills the totals and enables the folder path and cmdExportar.
' cmdExportar_Click_1 requires a path and calls Exportar, which writes dt in files of at most 5000
' rows each. cmdLimpiar is enabled only after a successful export, so a new load needs Limpiar
' first.
Imports GaldaNor
Public Class RES90Compras : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exportar fills temp1 to temp20 with the twenty export columns of the current row before
    ''' writing them as one line.
    ''' </summary>
    Dim temp1 As String, temp2 As String, temp3 As String, temp4 As String, temp5 As String, temp6 As String, temp7 As String, temp8 As String, temp9 As String, temp10 As String
    Dim temp11 As String, temp12 As String, temp13 As String, temp14 As String, temp15 As String, temp16 As String, temp17 As String, temp18 As String, temp19 As String, temp20 As String

    Dim temp21 As String, temp22 As String, temp23 As String, temp24 As String, temp25 As String, temp26 As String, temp27 As String, temp28 As String, temp29 As String

    ''' <summary>
    ''' Filled by cmdCargar_Click_1 and read by Exportar; each load replaces it with the table
    ''' returned by Exportacion.
    ''' </summary>
    Dim dt As New DataTable
    Dim dtDatos As New DataTable
    Dim TipoReporte As Long
    ''' <summary>
    ''' Supplies the rows through CargarResolucion90Compras.
    ''' </summary>
    Private Exportacion As New Hechauka

    ''' <summary>
    ''' Full path of the file currently open as file number 1; rebuilt for each 5000-row chunk.
    ''' </summary>
    Dim Direccion As String
    Dim Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Starts at 1 in Exportar and grows by one per written row, so Cont - 1 is the number of rows
    ''' written.
    ''' </summary>
    Dim Cont As Long

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Closes the form when the typed key is Escape (code 27).
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes every row of dt to numbered text files, at most 5000 lines per file, while updating
    ''' the progress bar and percentage label.
    ''' </summary>
    Private Sub Exportar()
        Dim contador As Integer = 1
        Dim direc As String
        ' The returned value, minus its last two characters, forms the start of every file name.
        direc = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "RAMIRO", EmpCodigo)

        ' The name is folder + lookup value + "_REG_" + MMyyyy from the end date + "_C" +
        ' four-digit counter + ".txt". A backslash is added only when the folder lacks one, and
        ' counter 1 becomes "0001".
        If Strings.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & Strings.Left(direc, direc.Length - 2) & "_REG_" & FechaExportacion(TextBox2.Text) & "_C" & contador.ToString("D4") & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\" & Strings.Left(direc, direc.Length - 2) & "_REG_" & FechaExportacion(TextBox2.Text) & "_C" & contador.ToString("D4") & ".txt"
        End If

        Try
            ' Output mode creates or truncates the file; a bad folder throws here and lands in the
            ' outer Catch.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            Label3.Text = "0"
            Label3.Visible = True
            ' One step per row, so the bar is full after the last row.
            ProgressBar1.Maximum = dt.Rows.Count
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow
            Cont = 1
            DataGrid1.DataSource = dt
            Cursor = Cursors.WaitCursor
            'Control para el limite del write
            Dim Contt As Long = 0
            ' Row index at which the current file is closed and the next one opened.
            Dim Limites As Long = 5000
            Dim i As Long
            Try
                If dt.Rows.Count > 0 Then
                    For i = 0 To dt.Rows.Count - 1
                        ' For 12000 rows, rows 0–4999 go to _C0001, 5000–9999 to _C0002 and
                        ' 10000–11999 to _C0003.
                        If i < Limites Then
                            ProgressBar1.PerformStep()
                            ' Cont equals i + 1 here, so the label includes the current row; with
                            ' 200 rows, row 49 gives 50 * 100 / 200 = 25%.
                            Label3.Text = CStr(System.Math.Round((Cont * 100) / ProgressBar1.Maximum, 0)) & "%"
                            Label3.Refresh()

                            ' CStr throws on a DBNull value, which sends control to the inner
                            ' Catch with the rows written so far left in the file.
                            temp1 = CStr(dt.Rows(i)("_1_TIPO"))
                            temp2 = CStr(dt.Rows(i)("_2_TIPO_IDENTIFICACION"))
                            temp3 = CStr(dt.Rows(i)("_3_RUC"))
                            temp4 = CStr(dt.Rows(i)("_4_NOMBRE"))
                            temp5 = CStr(dt.Rows(i)("_5_COMPROBANTE"))
                            temp6 = CStr(dt.Rows(i)("_6_FECHACOMPRA"))
                            temp7 = CStr(dt.Rows(i)("_7_NROTIMBRADO"))
                            temp8 = CStr(dt.Rows(i)("_8_NUMCOMPRA"))
                            temp9 = CStr(dt.Rows(i)("_9_TOTALCOMPRA10"))
                            temp10 = CStr(dt.Rows(i)("_10_TOTALCOMPRA5"))
                            temp11 = CStr(dt.Rows(i)("_11_IMPORTEEXENTA"))
                            temp12 = CStr(dt.Rows(i)("_12_TOTALCOMPRA"))
                            temp13 = CStr(dt.Rows(i)("_13_CONDICIONCOMPRA"))
                            temp14 = CStr(dt.Rows(i)("_14_MONEXTRANJERA"))
                            temp15 = CStr(dt.Rows(i)("_15_IMPUTAIVA"))
                            temp16 = CStr(dt.Rows(i)("_16_IMPUTAIRE"))
                            temp17 = CStr(dt.Rows(i)("_17_IMPUTAIRP_RSP"))
                            temp18 = CStr(dt.Rows(i)("_18_NOIMPUTA"))
                            temp19 = CStr(dt.Rows(i)("_19_NROVTA_ASOC"))
                            temp20 = CStr(dt.Rows(i)("_20_TIMBRADOVTA_ASOC"))

                            Cont += 1

                            ' Fields are trimmed and joined with tab characters; PrintLine ends
                            ' each record with a line break.
                            PrintLine(1, temp1.Trim & Chr(9) & temp2.Trim & Chr(9) & temp3.Trim & Chr(9) & temp4.Trim & Chr(9) & temp5.Trim & Chr(9) & temp6.Trim & Chr(9) & temp7.Trim & Chr(9) & temp8.Trim & Chr(9) & temp9.Trim & Chr(9) & temp10.Trim & Chr(9) & temp11.Trim & Chr(9) & temp12.Trim & Chr(9) & temp13.Trim & Chr(9) & temp14.Trim & Chr(9) & temp15.Trim & Chr(9) & temp16.Trim & Chr(9) & temp17.Trim & Chr(9) & temp18.Trim & Chr(9) & temp19.Trim & Chr(9) & temp20.Trim)
                        Else
                            ' Decrementing i makes the For loop revisit the same row, which is
                            ' then written into the new file under the raised limit.
                            i = i - 1
                            Contt = Limites
                            Limites = Limites + 5000
                            FileClose(1)
                            Cursor = Cursors.Default
                            contador += 1
                            direc = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "RAMIRO", EmpCodigo)

                            If Strings.Right(TextBox3.Text.Trim, 1) = "\" Then
                                Direccion = TextBox3.Text.Trim & Strings.Left(direc, direc.Length - 2) & "_REG_" & FechaExportacion(TextBox2.Text) & "_C" & contador.ToString("D4") & ".txt"
                            Else
                                Direccion = TextBox3.Text.Trim & "\" & Strings.Left(direc, direc.Length - 2) & "_REG_" & FechaExportacion(TextBox2.Text) & "_C" & contador.ToString("D4") & ".txt"
                            End If
                            ' Opening a later chunk happens inside the inner Try, so its failure
                            ' shows the generic export error, not the invalid-address one.
                            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)

                        End If
                    Next
                End If
                ' Closes the last chunk; with zero rows the first file is still created and left
                ' empty.
                FileClose(1)
                Cursor = Cursors.Default
                Label3.Visible = False
                ProgressBar1.Visible = False

                ' With zero rows, Cont - 1 = 0 equals the count, so the "all exported" message
                ' reports 0 records; a single row gets the singular message.
                If dt.Rows.Count <> 1 Then
                    If Cont - 1 = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", 50000)
                    ElseIf Cont - 1 < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont - 1 & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If

                ' Blocks a second export of the same load until Limpiar resets the screen.
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True
            Catch Ex As Exception
                ' Shows the exception and Cont, then closes file number 1 so a later export can
                ' reopen it.
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(Ex.ToString & " " & Cont.ToString, MsgBoxStyle.OkOnly)
                FileClose(1)
                TextBox3.Focus()
                Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label3.Visible = False
            End Try
        Catch exc As Exception
            ' Reached when the first FileOpen fails, for instance on a missing or unwritable
            ' folder.
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Shows text in the WinPopup1 popup titled "Hechauka", with intervalo passed as its auto-hide
    ''' speed; the text "0" shows nothing.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)
        'Muestra mensajes..
        If mensaje_desplegar = "0" Then Exit Sub
        WinPopup1.WinPopupTitulo = "Hechauka"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoHideSpeed = intervalo
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Assumes dd/MM/yyyy text: characters 4–5 (month) and 7–10 (year) are joined as MMyyyy.
    ''' </summary>
    Function FechaExportacion(ByVal FECHA As String) As String
        FECHA = FECHA.Substring(3, 2) & FECHA.Substring(6, 4)
        Return FECHA
    End Function

#End Region

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    ''' <summary>
    ''' Resets the controls before the captions and tooltips are applied, and hides the progress bar
    ''' until an export runs.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        limpiar()
        Texto()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the dates, path and totals, and makes the total boxes read-only so they only show
    ''' computed values.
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

        TxtMoneda1.ReadOnly = True
        TxtMoneda2.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda7.ReadOnly = True
        TxtMoneda8.ReadOnly = True
        TxtMoneda10.ReadOnly = True

        ' Returns to the first step: only loading is possible, and the path and export stay locked
        ' until a load succeeds.
        cmdExportar.Enabled = False
        cmdCargar.Enabled = True
        TextBox3.Enabled = False
        cmdDirección.Enabled = False
        cmdLimpiar.Enabled = False
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the captions, the company label from EmpDescripcion, and the button tooltips.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        Label4.Text = "Dirección"
        Label6.Text = "Empresa : " & EmpDescripcion
        cmdDirección.Text = "..."
        ' The & marks the following letter as the button's Alt access key.
        cmdCargar.Text = "&Cargar"
        cmdExportar.Text = "&Exportar"
        cmdLimpiar.Text = "&Limpiar"
        Tool.SetToolTip(Me.cmdCargar, "Carga los registros")
        Tool.SetToolTip(Me.cmdExportar, "Exporta los registros")
        Tool.SetToolTip(Me.cmdLimpiar, "Limpia los criterios")
        Tool.SetToolTip(Me.cmdSalir, "Abandona la Pantalla")
        Tool.SetToolTip(Me.cmdDirección, "Busca la Dirección para Exportar")
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Only digits, '*', '/', Enter, space and Backspace are accepted; anything else is
        ' cancelled further down.
        Dim permitidos As Object = "0123456789*/" & vbCr & " " & vbBack
        Dim tabula As Object = ControlChars.Tab
        ' A rejected character is turned into code 0, which the final check uses to discard the
        ' keystroke.
        If InStr(permitidos, e.KeyChar) = 0 Then KeyAscii = 0

        If KeyAscii = 13 Then 'Enter
            TextBox2.Focus()
        End If

        ' Typing appends the separator after the second and fifth characters, building dd/MM/yyyy
        ' within the MaxLength of 10. Backspace is excluded so that deleting does not add it
        ' again, and so are a typed separator and a rejected key.
        If KeyAscii <> 8 And KeyAscii <> 0 And KeyAscii <> 47 And (TextBox1.Text.Trim.Length = 2 Or TextBox1.Text.Trim.Length = 5) Then
            TextBox1.AppendText("/")
        End If

        ' '*' replaces the text with today's short date and is itself not inserted.
        If KeyAscii = 42 Then
            TextBox1.Text = Now.ToShortDateString
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filtering, auto-separator and '*' shortcut as TextBox1, but Enter moves on to
    ''' cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim permitidos As Object = "0123456789*/" & vbCr & " " & vbBack
        If InStr(permitidos, e.KeyChar) = 0 Then KeyAscii = 0

        If KeyAscii = 13 Then 'Enter
            cmdCargar.Focus()
        End If

        If KeyAscii <> 8 And KeyAscii <> 0 And KeyAscii <> 47 And (TextBox2.Text.Trim.Length = 2 Or TextBox2.Text.Trim.Length = 5) Then
            TextBox2.AppendText("/")
        End If

        If KeyAscii = 42 Then
            TextBox2.Text = Now.ToShortDateString
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up goes back to the start date and Down goes to the load button.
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
    ''' Both arrow keys move to the end date, the only neighbouring field.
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
    ''' Opens a folder picker rooted at My Computer; the chosen path replaces TextBox3, and
    ''' cancelling keeps the previous text.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = System.Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog() = DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If

        ' Warns only when, after the dialog, there is still no path at all.
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha Seleccionado directorio para exportar", 5000)
            Exit Sub
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    ''' <summary>
    ''' The path can also be typed by hand; Enter moves focus to the export button.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then 'Enter
            cmdExportar.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F9 opens the same folder picker as the "..." button.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.F9 Then
            BuscarDireccion()
        End If
    End Sub

    ''' <summary>
    ''' A non-date keeps focus in the field with a warning; a valid date is rewritten through CDate.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If IsDate(TextBox1.Text) = False Then
                TextBox1.Focus()
                Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                ' Assigning the Date back to Text formats it in the current culture's date format,
                ' which FechaExportacion's fixed positions depend on.
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If IsDate(TextBox2.Text) = False Then
                TextBox2.Focus()
                Mensaje("Fecha no válida...", 5000)
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Loads the purchase rows for the entered range and shows their totals; totals are kept as
    ''' strings and re-parsed with CDec on each addition.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        Dim TotalCantidad As String = "0", TotalComprado As String = "0", TotalIva10 As String = "0", TotalIva5 As String = "0", TotalExenta As String = "0"
        Dim IvaCredito10 As String = "0", IvaCredito5 As String = "0"

        If TextBox1.Text.Trim.Length = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
            Exit Sub
        End If
        If TextBox2.Text.Trim.Length = 0 Then
            TextBox2.Focus()
            Mensaje("Ingrese la Fecha Hasta", 5000)
            Exit Sub
        End If

        If IsDate(TextBox1.Text.Trim) = False Then
            Mensaje("Fecha Desde no Válida...", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        If IsDate(TextBox2.Text.Trim) = False Then
            Mensaje("Fecha Hasta no Válida...", 5000)
            TextBox2.Focus()
            Exit Sub
        End If

        ' Unbinds the grid before the table it shows is cleared and replaced.
        DataGrid1.SetDataBinding(Nothing, "")
        DataGrid1.DataSource = Nothing
        dt.Rows.Clear()

        Cursor = Cursors.WaitCursor
        ' EmpCodigo, COMPROBANTES and PROVEEDORES are passed through unchanged with the two date
        ' texts; dt is replaced by the returned table.
        dt = Exportacion.CargarResolucion90Compras(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text, COMPROBANTES, PROVEEDORES)

        Cursor = Cursors.Default
        Dim i As Long
        ' A DBNull in any summed column makes CDec throw, and this method has no Try.
        For i = 0 To dt.Rows.Count - 1
            TotalCantidad = CDec(TotalCantidad) + 1
            TotalComprado = CDec(TotalComprado) + CDec(dt.Rows(i)("_12_TOTALCOMPRA"))
            TotalIva10 = CDec(TotalIva10) + CDec(dt.Rows(i)("_9_TOTALCOMPRA10"))
            TotalIva5 = CDec(TotalIva5) + CDec(dt.Rows(i)("_10_TOTALCOMPRA5"))
            TotalExenta = CDec(TotalExenta) + CDec(dt.Rows(i)("_11_IMPORTEEXENTA"))
            IvaCredito10 = CDec(IvaCredito10) + CDec(dt.Rows(i)("TOTALIVA10"))
            IvaCredito5 = CDec(IvaCredito5) + CDec(dt.Rows(i)("TOTALIVA5"))
        Next
        TxtMoneda1.Text = TotalCantidad
        TxtMoneda2.Text = TotalComprado
        ' Shows the _9 total minus the summed TOTALIVA10 column, with that summed column beside
        ' it; the 5% pair below works the same way.
        TxtMoneda3.Text = CDbl(TotalIva10) - CDbl(IvaCredito10)
        TxtMoneda4.Text = IvaCredito10
        TxtMoneda5.Text = CDbl(TotalIva5) - CDbl(IvaCredito5)
        TxtMoneda6.Text = IvaCredito5
        TxtMoneda7.Text = TotalExenta
        ' TxtMoneda8 briefly holds the part of the total not covered by the three columns; with
        ' total 1000, 600, 200 and 150 it is 50, so TxtMoneda2 becomes 1000 - 50 = 950, the sum of
        ' the three columns.
        TxtMoneda8.Text = CDec(TotalComprado) - (CDec(TotalIva10) + CDec(TotalIva5) + CDec(TotalExenta))
        TxtMoneda2.Text = CDec(TxtMoneda2.Text) - CDec(TxtMoneda8.Text) 'Es el monto total de la Compra menos la compra exenta
        TxtMoneda9.Text = TxtMoneda2.Text
        ' TxtMoneda8 is reused for the 10% column total once the temporary remainder has been
        ' used.
        TxtMoneda8.Text = TotalIva10
        TxtMoneda10.Text = TotalIva5
        TxtMoneda2.Text = CDec(TxtMoneda2.Text)

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

        ' Zero rows take the plural branch and report 0 records.
        If dt.Rows.Count = 1 Then
            Mensaje("Se ha cargado " & dt.Rows.Count & " registro para exportar", 5000)
        Else
            Mensaje("Se han cargado " & dt.Rows.Count & " registros para exportar", 5000)
        End If

        ' Moves to the export step: the path and folder button open and reloading is locked until
        ' Limpiar.
        cmdExportar.Enabled = True
        cmdCargar.Enabled = False
        TextBox3.Enabled = True
        cmdDirección.Enabled = True
        TextBox3.Focus()

    End Sub

    ''' <summary>
    ''' Only an empty path is checked here; an unusable folder is reported by Exportar's outer
    ''' Catch.
    ''' </summary>
    Private Sub cmdExportar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
        Else
            Exportar()
        End If
    End Sub

    ''' <summary>
    ''' Hover colour for the buttons: light sea green while the pointer moves over a button, black
    ''' again when it leaves.
    ''' </summary>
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
    ''' Escape closes the form when this KeyDown reaches the form itself, or for any focused control
    ''' when KeyPreview is set.
    ''' </summary>
    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub
End Class
