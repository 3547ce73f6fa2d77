''' <summary>
''' Windows form that loads withholding (Retenciones) rows for a date range and writes them to a
''' tab-separated text file. cmdCargar_Click_1 checks both date boxes and fills the shared dt table
''' through Exportacion. It then stores the record count and the rounded total on the first row and
''' shows the totals in the TxtMoneda boxes. cmdExportar_Click_1 checks the folder box and calls
''' Exportar, which writes one line per row of dt. The buttons enforce that order: loading enables
''' export and disables loading, a finished export disables export and enables Limpiar, and limpiar
''' returns the form to the load-only state.
''' </summary>
Public Class Hechauka231NuevaVersion
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Scratch strings that Exportar fills from each row before it builds the output line; they are
    ''' overwritten on every iteration and keep no meaning between rows.
    ''' </summary>
    Dim temp1, temp2, temp3, temp4, temp5, temp6, temp7, temp8, temp9 As String
    Dim temp10, temp11, temp12, temp13, temp14, temp15, temp16, temp17 As String
    Dim temp18, temp19, temp20, temp21, temp22, temp23, temp24, temp25 As String
    Dim temp26 As String
    ''' <summary>
    ''' Filled by cmdCargar_Click_1 and read by Exportar, so the export always writes whatever the
    ''' last successful load returned.
    ''' </summary>
    Dim dt As New DataTable
    Dim TipoReporte As Long
    Dim Exportacion As New GaldaNor.Hechauka
    Dim Direccion As String
    Dim Funcion As New Funcion.Funcion

    ''' <summary>
    ''' Number of rows written in the current Exportar run; it drives the percentage label and the
    ''' final message.
    ''' </summary>
    Dim Cont As Long


    ''' <summary>
    ''' Closes the form when the pressed key is Escape; Keys.Escape is 27, the same code Asc gives
    ''' for the Esc character.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim ValorAscii As Short = Asc(e.KeyChar)
        If ValorAscii = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes every row of dt to Retenciones_&lt;yyyyMM&gt;_&lt;value from
    ''' Descripcion_Tabla&gt;.txt in the chosen folder. File number 1 stays open until one of the
    ''' FileClose(1) calls.
    ''' </summary>
    Private Sub Exportar()
        ' Adds a backslash only when the folder text does not already end with one. For example,
        ' "C:\Exp" and "C:\Exp\" both give "C:\Exp\Retenciones_…".
        If Strings.Right(Me.TextBox3.Text.Trim(), 1) = "\" Then
            Direccion = Me.TextBox3.Text.Trim() & "Retenciones_" & FechaExportacion() & "_" & Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "ANSELMO", EmpCodigo) & ".txt"
        Else
            Direccion = Me.TextBox3.Text.Trim() & "\" & "Retenciones_" & FechaExportacion() & "_" & Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "ANSELMO", EmpCodigo) & ".txt"
        End If
        ' The outer Try catches failures while opening the file or setting up the controls and
        ' reports them as an invalid path. Row errors are caught by the inner Try instead.
        Try
            ' OpenMode.Output creates the file or empties an existing one with the same name, so
            ' exporting the same month twice replaces the earlier file.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write, OpenShare.Default, -1)
            Me.Label3.Text = "0"
            Me.Label3.Visible = True
            ' The bar's maximum equals the row count and it advances one step per row, so it is
            ' full once the last row is processed.
            Me.ProgressBar1.Maximum = dt.Rows.Count
            Me.ProgressBar1.Visible = True
            Me.ProgressBar1.Minimum = 0
            Me.ProgressBar1.Step = 1
            Me.ProgressBar1.BackColor = Color.Yellow
            Me.Cont = 0
            DataGrid1.DataSource = dt
            Me.Cursor = Cursors.WaitCursor
            Try
                If dt.Rows.Count > 0 Then

                    Dim i As Long
                    For i = 0 To dt.Rows.Count - 1
                        Me.ProgressBar1.PerformStep()
                        ' Cont is still the count before the current row, so the label lags one
                        ' row. With 4 rows it shows 0%, 25%, 50%, 75% and never reaches 100% here.
                        Me.Label3.Text = Math.Round(Cont * 100 / ProgressBar1.Maximum, 0) & "%"
                        Me.Label3.Refresh()
                        ' Each column is converted implicitly to String; a DBNull value throws
                        ' InvalidCastException, which the inner Catch handles.
                        temp1 = dt.Rows(i)("TIPO")
                        temp2 = dt.Rows(i)("PERIODO")
                        temp3 = dt.Rows(i)("TIPOREPORTE")
                        temp4 = dt.Rows(i)("TIPOINFORMACION")

                        temp5 = dt.Rows(i)("CODIGOFORMULARIO")

                        temp6 = dt.Rows(i)("RUC")
                        ' The RUC loses "*" and "-". Single quotes become Chr(180), and each
                        ' double quote becomes two Chr(180) characters. The same quote replacement
                        ' is applied to the other text fields below.
                        temp6 = temp6.Replace("*", "")
                        temp6 = temp6.Replace("-", "")
                        temp6 = temp6.Replace("'", Chr(180))
                        temp6 = temp6.Replace("""", Chr(180) & Chr(180))
                        temp7 = dt.Rows(i)("DIGITOVERIFICADOR")
                        temp7 = temp7.Replace("'", Chr(180))
                        temp7 = temp7.Replace("""", Chr(180) & Chr(180))
                        temp8 = dt.Rows(i)("NOMBRE")
                        temp8 = temp8.Replace("'", Chr(180))
                        temp8 = temp8.Replace("""", Chr(180) & Chr(180))

                        temp9 = dt.Rows(i)("RUCREPRESENTANTELEGAL")
                        ' For the legal representative's RUC only "-" is removed, not "*".
                        temp9 = temp9.Replace("-", "")
                        temp9 = temp9.Replace("'", Chr(180))
                        temp9 = temp9.Replace("""", Chr(180) & Chr(180))
                        temp10 = dt.Rows(i)("DIGITOVERIFICADORLEGAL")
                        temp10 = temp10.Replace("'", Chr(180))
                        temp10 = temp10.Replace("""", Chr(180) & Chr(180))
                        temp11 = dt.Rows(i)("NOMBREREPRESENTANTELEGAL")
                        temp11 = temp11.Replace("-", "")
                        temp11 = temp11.Replace("'", Chr(180))
                        temp11 = temp11.Replace("""", Chr(180) & Chr(180))
                        temp12 = dt.Rows(i)("CANTIDADREGISTROS")
                        temp13 = dt.Rows(i)("MONTOTOTAL")
                        temp14 = dt.Rows(i)("TIPOOPERACION")
                        temp15 = dt.Rows(i)("FECHACOMPRA")
                        temp16 = dt.Rows(i)("NUMCOMPRA")
                        temp17 = dt.Rows(i)("NUMRETEN")
                        Dim sretencion As String
                        sretencion = temp17.Trim()
                        ' Left-pads the trimmed retention number with zeros to seven characters.
                        ' For example, "123" becomes "0000123"; values already seven or more
                        ' characters long are left unchanged.
                        sretencion = sretencion.PadLeft(7, "0"c)
                        temp17 = sretencion
                        temp18 = dt.Rows(i)("FECHARETEN")
                        temp19 = dt.Rows(i)("BASERENTA")
                        temp20 = dt.Rows(i)("BASEIVA")
                        temp21 = dt.Rows(i)("VALORRENTA")
                        temp22 = dt.Rows(i)("VALORIVA")
                        ' Fixed last field of the type-1 line.
                        temp25 = "2"

                        temp26 = dt.Rows(i)("NROTIMBRADO")

                        Cont = Cont + 1
                        ' Val("1") selects the 14-field line built from the report and
                        ' representative columns. Every other TIPO, including 2, gets the detail
                        ' line instead.
                        If Val(dt.Rows(i)("TIPO")) = 1 Then
                            PrintLine(1, temp1.Trim() & vbTab & temp2.Trim() & vbTab & temp3.Trim() & vbTab & temp4.Trim() & vbTab & temp5.Trim() & vbTab & temp6.Trim() & vbTab & temp7.Trim() & vbTab & temp8.Trim() & vbTab & temp9.Trim() & vbTab & temp10.Trim() & vbTab & temp11.Trim() & vbTab & temp12.Trim() & vbTab & temp13.Trim() & vbTab & temp25.Trim())
                        Else
                            ' The detail line writes VALORIVA (temp22) before VALORRENTA (temp21),
                            ' and ends with NROTIMBRADO.
                            PrintLine(1, temp1.Trim() & vbTab & temp6.Trim() & vbTab & temp7.Trim() & vbTab & temp8.Trim() & vbTab & temp14.Trim() & vbTab & temp15.Trim() & vbTab & temp16.Trim() & vbTab & temp17.Trim() & vbTab & temp18.Trim() & vbTab & temp19.Trim() & vbTab & temp20.Trim() & vbTab & temp22.Trim() & vbTab & temp21.Trim() & vbTab & temp26.Trim())
                        End If

                    Next
                End If

                ' The file is closed before the messages are shown, so the output is complete even
                ' if the popup fails.
                FileClose(1)
                Me.Cursor = Cursors.Default
                Dim n As Long
                ' Empty loop that delays hiding the progress label and bar for a moment after the
                ' file is closed.
                For n = 1 To 500000
                Next
                Me.Label3.Visible = False
                Me.ProgressBar1.Visible = False
                ' With more than one row the message reports the rows written out of the rows
                ' loaded. A single loaded row gets the fixed singular message.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & dt.Rows.Count & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Me.Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If
                ' Export is disabled after a run, so another export requires Limpiar and a new
                ' load.
                Me.cmdExportar.Enabled = False
                Me.cmdLimpiar.Enabled = True

            Catch excepcion As Exception
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Exportar")
                ' Shows the full exception and how many rows were written before the failure.
                MsgBox(excepcion.ToString + " " + Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                Me.ProgressBar1.Visible = False
                Me.Label3.Visible = False
            End Try
        Catch excepcionp As Exception
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            Me.ProgressBar1.Visible = False
            Me.Label3.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 popup with auto-hide after intervalo; the text "0"
    ''' suppresses the popup entirely.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)
        If mensaje_desplegar <> "0" Then
            Me.WinPopup1.WinPopupTitulo = "Hechauka"
            Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
            Me.WinPopup1.WinPopupAutoHide = True
            Me.WinPopup1.WinPopupGosthSpeed = 25
            Me.WinPopup1.WinPopupAutoHideSpeed = intervalo
            Me.WinPopup1.WinPopupAutoShow = True
            Me.WinPopup1.WinPopupGosth = True
        End If
    End Sub
    ''' <summary>
    ''' Declared without a return type, so it returns Object; the result is a six-character
    ''' year-month string.
    ''' </summary>
    Function FechaExportacion()
        ' The parts are taken with explicit format patterns, which yields yyyyMM for the file
        ' name whatever the regional short date format is.
        Dim DiA As String = Now.ToString("dd")
        Dim MeS As String = Now.ToString("MM")
        Dim Anio As String = Now.ToString("yyyy")
        Return Anio & MeS
    End Function

    ''' <summary>
    ''' Clears the inputs before setting the captions, so the form opens in the load-only state.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        limpiar()
        Texto()
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Restores the initial state: empty boxes, read-only totals, only Cargar enabled, and the
    ''' first radio option selected.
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
        ' The totals boxes are display-only; cmdCargar_Click_1 fills them.
        TxtMoneda1.ReadOnly = True
        TxtMoneda2.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        cmdExportar.Enabled = False
        cmdCargar.Enabled = True
        TextBox3.Enabled = False
        cmdDirección.Enabled = False
        cmdLimpiar.Enabled = False
        RadioButton1.Checked = True
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets the fixed captions and tooltips; Label6 shows EmpDescripcion.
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

        Tool.SetToolTip(Me.cmdCargar, "Carga los registros")
        Tool.SetToolTip(Me.cmdExportar, "Exporta los registros")
        Tool.SetToolTip(Me.cmdLimpiar, "Limpia los criterios")
        Tool.SetToolTip(Me.cmdSalir, "Abandona la Pantalla")
        Tool.SetToolTip(Me.cmdDirección, "Busca la Dirección para Exportar")
    End Sub

    ''' <summary>
    ''' Accepts digits, "*", "/", space, Enter and Backspace. Any other key sets ValorAscii to 0 and
    ''' is discarded.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim ValorAscii As Short = Asc(e.KeyChar)
        Dim Validos As Object = "0123456789*/" + Chr(Keys.Enter) + " " + Chr(Keys.Back)
        Dim Validos2 As Object = Chr(Keys.Tab)
        If InStr(Validos, e.KeyChar) = 0 Then ValorAscii = 0
        If ValorAscii = 13 Then TextBox2.Focus()
        ' Inserts the date separator before the typed character when the text is 2 or 5 characters
        ' long. For example, typing "1", "2", "0" gives "12/0".
        If ValorAscii <> Keys.Back And ValorAscii <> 0 And ValorAscii <> 47 And (TextBox1.Text.Trim().Length() = 2 Or TextBox1.Text.Trim().Length() = 5) Then
            TextBox1.AppendText("/")
        End If
        ' "*" (ASCII 42) replaces the whole text with today's date in the regional short format.
        If ValorAscii = 42 Then
            TextBox1.Text = Now.ToShortDateString()
            e.Handled = True
        End If
        If ValorAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filtering, auto-slash and "*" shortcut as TextBox1, but Enter moves focus to cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim ValorAscii As Short = Asc(e.KeyChar)
        Dim Validos As Object = "0123456789*/" + Chr(Keys.Enter) + " " + Chr(Keys.Back)
        If InStr(Validos, e.KeyChar) = 0 Then ValorAscii = 0
        If ValorAscii = 13 Then Me.cmdCargar.Focus()
        If ValorAscii <> Keys.Back And ValorAscii <> 0 And ValorAscii <> 47 And (TextBox2.Text.Trim().Length() = 2 Or TextBox2.Text.Trim().Length() = 5) Then
            TextBox2.AppendText("/")
        End If
        If ValorAscii = 42 Then
            TextBox2.Text = Now.ToShortDateString()
            e.Handled = True
        End If
        If ValorAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                Me.cmdCargar.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Both arrow keys move to TextBox2, since the date fields form a two-field loop.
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
    ''' Opens the folder dialog rooted at My Computer. If the user cancels, the previous path in
    ''' TextBox3 stays.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath

        End If

        ' Warns only when TextBox3 is still empty after the dialog, whether or not the user
        ' cancelled.
        If TextBox3.Text.Trim().Length = 0 Then
            Mensaje("No ha Seleccionado directorio para exportar", 5000)
        End If

    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim ValorAscii As Short = Asc(e.KeyChar)
        If ValorAscii = 13 Then cmdExportar.Focus()
        If ValorAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F9 opens the same folder dialog as the "..." button.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.F9 Then

            BuscarDireccion()
        End If
    End Sub

    ''' <summary>
    ''' A valid date is rewritten through CDate, so the box shows the Date converted back to a
    ''' string in the current culture. An invalid date keeps the focus in the box and shows a
    ''' warning.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim().Length > 0 Then
            If Not IsDate(TextBox1.Text) Then
                TextBox1.Focus()
                Mensaje("Fecha no válida...", 5000)
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim().Length > 0 Then
            If Not IsDate(TextBox2.Text) Then
                TextBox2.Focus()
                Mensaje("Fecha no válida...", 5000)
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If

    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black

    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub


    ''' <summary>
    ''' Loads the rows for the date range. It exits with a message at the first missing or invalid
    ''' date, in the order Desde then Hasta.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        If TextBox1.Text.Trim().Length() = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
            Exit Sub
        End If
        If TextBox2.Text.Trim().Length() = 0 Then
            TextBox2.Focus()
            Mensaje("Ingrese la Fecha Hasta", 5000)
            Exit Sub
        End If
        If Not IsDate(TextBox1.Text.Trim()) Then
            Mensaje("Fecha Desde no Válida...", 5000)
            TextBox1.Focus()
            Exit Sub
        End If
        If Not IsDate(TextBox2.Text.Trim()) Then
            Mensaje("Fecha Hasta no Válida...", 5000)
            TextBox2.Focus()
            Exit Sub
        End If
        ' TipoReporte is 1 when RadioButton1 is checked and 2 otherwise, and is passed to the data
        ' load.
        If RadioButton1.Checked = True Then
            TipoReporte = 1
        Else
            TipoReporte = 2
        End If
        ' The grid is detached before the old rows are cleared and dt is replaced by the newly
        ' returned table.
        Me.DataGrid1.DataSource = Nothing
        dt.Rows.Clear()
        Me.Cursor = Cursors.WaitCursor
        dt = Exportacion.CargarLibroCompras231Molinos(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text)
        Me.Cursor = Cursors.Default
        Dim importeRenta As String
        Dim importeIVA As String
        ' With no rows, export stays disabled and the user remains in the date fields.
        If dt.Rows.Count() = 0 Then
            Mensaje("No hay Retenciones para exportar en el rango de Fecha ingresada", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        DataGrid1.DataSource = dt
        ' The count excludes the first row, which receives the totals. For example, 4 rows give 3.
        Dim mTotalReg As String = dt.Rows.Count - 1 ' esto es la cantidad de registros del archivo
        dt.Rows(0)("CANTIDADREGISTROS") = mTotalReg.ToString

        'ACA CALCULAMOS EL TOTAL DE LA SUMA DE Retenciones por IVA y Por Renta
        For n As Long = 0 To dt.Rows.Count - 1
            ' Only TIPO 2 rows are summed. importeIVA and importeRenta start as Nothing, which
            ' CDec turns into 0.
            If CLng(dt.Rows(n)("TIPO")) = 2 Then
                importeIVA = CDec(importeIVA) + CDec(dt.Rows(n)("VALORIVA"))
                importeRenta = CDec(importeRenta) + CDec(dt.Rows(n)("VALORRENTA"))
            End If
        Next
        'SE AGREGA EL TOTAL DE IVA  y el TOTAL de RENTA
        Dim totalImporteRetenido As String = CDec(importeRenta) + CDec(importeIVA)
        ' Math.Round on a Decimal rounds halves to the even neighbour. For example, 1500.5 becomes
        ' 1500 and 1501.5 becomes 1502. Only this stored total is rounded; TxtMoneda2 shows the
        ' unrounded sum.
        dt.Rows(0)("MONTOTOTAL") = CStr(Math.Round(CDec(totalImporteRetenido), 0)).ToString()

        TxtMoneda1.Text = mTotalReg
        TxtMoneda2.Text = totalImporteRetenido
        TxtMoneda3.Text = importeRenta
        TxtMoneda4.Text = importeIVA
        TxtMoneda9.Text = TxtMoneda2.Text

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)


        ' The singular message appears only when exactly one row was loaded. Otherwise TxtMoneda1
        ' is shown, so 5 loaded rows are reported as 4.
        If dt.Rows.Count = 1 Then
            Mensaje("Se ha cargado " & dt.Rows.Count & " registro para exportar", 5000)
        Else
            Mensaje("Se han cargado " & TxtMoneda1.Text.Trim & " registros para exportar", 5000)
        End If
        ' Switches to the export step: the folder controls become usable and loading is blocked
        ' until Limpiar.
        cmdExportar.Enabled = True
        cmdCargar.Enabled = False
        TextBox3.Enabled = True
        cmdDirección.Enabled = True
        TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Requires a folder path before calling Exportar; the path itself is checked only when the
    ''' file is opened.
    ''' </summary>
    Private Sub cmdExportar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        If TextBox3.Text.Trim().Length() = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
            Exit Sub
        End If
        Exportar()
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
    ''' Form-level Escape handling that closes the form.
    ''' </summary>
    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
