''' <summary>
''' Loads the sales rows for a date range into the shared DataTable dt, shows their totals in
''' read-only amount boxes, and then writes them as a tab-separated text file. cmdCargar_Click_1
''' fills dt, adjusts some negative exempt amounts in place, and leaves in TxtMoneda9 the amount
''' that Exportar later writes on the header line, so a load must come before an export. The buttons
''' enforce this order: cmdExportar is enabled only after a load that returns rows, and cmdLimpiar
''' only after an export. Exportar writes a header line for TIPO 1 rows and one detail line for each
''' other sale. Rows whose RUC is "77777701", or "44444401", or whose document type is "0", are
''' summed instead and written as one summary line each after the loop. The key handlers limit the
''' date boxes to digits and separators and move focus through the fields in load-then-export order.
''' </summary>
Public Class Hechauka221

    ''' <summary>
    ''' Scratch fields that Exportar fills from the current row and joins with tabs into each output
    ''' line; they are overwritten row by row.
    ''' </summary>
    Private temp1, temp2, temp3, temp4, temp5, temp6, temp7, temp8, temp9, temp10 As String
    Private temp11, temp12, temp13, temp14, temp15, temp16, temp17, temp18, temp19 As String
    Private temp20, temp21, temp22, temp23, temp24 As String
    Private temp27, temp28, temp29, temp30 As String
    ''' <summary>
    ''' Holds the rows returned by the last load; Exportar reads only this table, and the load
    ''' replaces it with a new table each time.
    ''' </summary>
    Dim dt As New DataTable
    Dim dtDatos As New DataTable
    Dim dtverificar As New DataTable
    ''' <summary>
    ''' Set to 1 when RadioButton1 is checked, otherwise 2, and passed to the loader as the report
    ''' type.
    ''' </summary>
    Dim TipoReporte As Long
    Dim Exportacion As New GaldaNor.Hechauka
    Dim Direccion As String
    Private Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Counts the rows Exportar accepted, including those folded into summary lines; the final
    ''' message compares it with the row count.
    ''' </summary>
    Dim Cont As Long
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Closes the form when the pressed key's code is 27 (Escape).
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If
    End Sub


    Private Sub Exportar()
        ' Path is folder + "Ventas_" + yyyyMM + "_" + the company RUC looked up by EmpCodigo +
        ' ".txt"; a backslash is inserted only when the folder text does not already end with one,
        ' so "C:\Out" and "C:\Out\" give the same file.
        If Microsoft.VisualBasic.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "USUARIO", EmpCodigo) & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "USUARIO", EmpCodigo) & ".txt"
        End If
        Dim LibroVentasAsunciónJuntos As Boolean
        Dim pos, pos1, pos2, ciclo, tamaño, cola As Integer
        Dim i As Long
        Dim TipoDocumento, TotalCabeceraMontoTotal, TotalCabeceraTotalVentaGrabada10 As String
        Dim TotalCabeceraTotalIvaGrabada10, TotalCabeceraTotalVentaGrabada5, TotalCabeceraTotalIvaGrabada5, TotalCabeceraTotalVentaExenta As String
        Dim TipoTransaccion, TipoDocumentoT, NumVentaT, FechaVentaT, TotalVentaGrabada10T, TotalIvaGrabada10T, TotalVentaGrabada5T As String
        Dim TotalIvaGrabada5T, TotalVentaExentaT As String
        Dim MontoTotal As String
        Dim TotalVentaGrabada10, TotalIvaGrabada10, TotalVentaGrabada5 As String
        Dim TotalIvaGrabada5, TotalVentaExenta As String
        Dim Condicion, Cuotas, Acum_TotVentaGrab10, Acum_TotIvaGrab10, Acum_TotVentaGrab5 As String
        Dim Acum_TotIvaGrab5, Acum_TotVentaExenta As String
        Dim doc_agentes As Integer
        Dim Presupuesto, CompDescripcion As String
        Dim fIngreso As String
        Dim nrotimbrado As String
        Dim acum1, acum2, acum3, acum4, acum5, acum6, acum7, acum8, acum9, acum10 As Decimal
        Dim AcumIva10, AcumIva5, AcumExenta As Decimal
        Dim acum2agentes, acum3agentes, acum4agentes, acum5agentes, acum6agentes As Decimal
        Dim acum7agentes, acum8agentes, acum9agentes, acum10agentes, acum11agentes As Decimal
        Dim acum11 As Decimal
        Dim ic1 As String
        Dim ic2 As String
        Dim registros As Decimal
        Dim exenta As Decimal
        Dim AcumGrav As Decimal
        Dim DiferenciaCab As Decimal
        Dim mSQL, emp, CodEmpresa, PeriodoActual1, PeriodoActual, Ciudad As String
        Dim MontoContable, MontoFacturado, TotalIva As Decimal
        Dim MontoContableT, MontoFacturadoT, TotalIvaT As Decimal

        Dim IvaT, exc, iva10, exc5 As Decimal
        Try
            ' File number 1 is opened for output, which replaces any existing file of that name;
            ' an error here, or in the setup lines before the inner Try, goes to the outer Catch
            ' that reports an invalid directory.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)
            Label3.Text = "0"
            Label3.Visible = True
            ' The bar's maximum is the row count and it steps once per row; Label3 shows Cont as a
            ' percentage of that maximum, e.g. Cont 50 of 200 rows shows "25%".
            ProgressBar1.Maximum = dt.Rows.Count
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow
            pos = 0
            Cont = 0
            pos1 = 0
            DataGrid1.DataSource = dt
            Me.Cursor = Cursors.WaitCursor

            Dim T, a As Integer
            Try

                ' pos becomes 1 if any row has document type "0"; it only gates the OPCIONHECHAUKA
                ' = "1" branch below.
                If dt.Rows.Count > 0 Then
                    For T = 0 To dt.Rows.Count - 1
                        If dt.Rows(T).Item("TIPODOCUMENTO") = "0" Then
                            pos = 1
                            Exit For
                        End If
                    Next
                End If
                ' The loop runs a single pass because Exit While is unconditional, so only the
                ' first row's exempt amount decides pos2.
                If dt.Rows.Count > 0 Then
                    a = 0
                    While a <= dt.Rows.Count - 1
                        If dt.Rows(a).Item("IMPORTEEXENTA") > 0 Then
                            pos2 = 1
                        End If
                        Exit While
                    End While
                End If

                If dt.Rows.Count > 0 Then
                    For i = 0 To dt.Rows.Count - 1
                        ProgressBar1.PerformStep()
                        Label3.Text = CStr(Math.Round(Cont * 100 / ProgressBar1.Maximum, 0)) & "%"
                        Label3.Refresh()
                        ' Rows whose five amounts sum to zero are skipped unless they are TIPO 1
                        ' headers; a row with +100 taxed and -100 exempt also sums to zero and is
                        ' skipped.
                        If CDec(dt.Rows(i).Item("TOTALVENTA10")) + CDec(dt.Rows(i).Item("TOTALIVA10")) + CDec(dt.Rows(i).Item("TOTALVENTA5")) + CDec(dt.Rows(i).Item("TOTALIVA5")) + CDec(dt.Rows(i).Item("IMPORTEEXENTA")) <> 0 Or dt.Rows(i).Item("TIPO") = 1 Then

                            temp1 = dt.Rows(i).Item("TIPO")
                            temp2 = dt.Rows(i).Item("PERIODO")
                            temp3 = dt.Rows(i).Item("TIPOREPORTE")
                            temp4 = dt.Rows(i).Item("TIPOINFORMACION")
                            temp5 = dt.Rows(i).Item("CODIGOFORMULARIO")

                            '-------------Número de identificación del informante
                            temp6 = dt.Rows(i).Item("RUC")
                            ' Hyphens are removed from the RUC so that "44444401-" and "44444401"
                            ' both match the comparisons further down. In every text field a
                            ' single quote becomes Chr(180) and a double quote becomes two of
                            ' them, which keeps quotes out of the output.
                            temp6 = temp6.Replace("-", "")
                            temp6 = temp6.Replace("'", Chr(180))
                            temp6 = temp6.Replace("""", Chr(180) & Chr(180))
                            temp7 = dt.Rows(i).Item("DIGITOVERIFICADOR")
                            temp7 = temp7.Replace("'", Chr(180))
                            temp7 = temp7.Replace("""", Chr(180) & Chr(180))
                            temp8 = dt.Rows(i).Item("NOMBRE")
                            temp8 = temp8.Replace("'", Chr(180))
                            temp8 = temp8.Replace("""", Chr(180) & Chr(180))
                            temp9 = dt.Rows(i).Item("RUCREPRESENTANTELEGAL")
                            temp9 = temp9.Replace("'", Chr(180))
                            temp9 = temp9.Replace("""", Chr(180) & Chr(180))
                            temp10 = dt.Rows(i).Item("DIGITOVERIFICADORLEGAL")
                            temp10 = temp10.Replace("'", Chr(180))
                            temp10 = temp10.Replace("""", Chr(180) & Chr(180))
                            temp11 = dt.Rows(i).Item("NOMBREREPRESENTANTELEGAL")
                            temp11 = temp11.Replace("'", Chr(180))
                            temp11 = temp11.Replace("""", Chr(180) & Chr(180))
                            ' Both option branches read the same column, and the unconditional
                            ' assignment that follows overrides them, so temp12 always ends up as
                            ' CANTIDADREGISTROS.
                            If OPCIONHECHAUKA = "1" Then
                                If pos = 1 Then
                                    temp12 = dt.Rows(i).Item("CANTIDADREGISTROS")
                                End If
                            ElseIf OPCIONHECHAUKA = "2" Then
                                temp12 = dt.Rows(i).Item("CANTIDADREGISTROS")
                            End If
                            temp12 = dt.Rows(i).Item("CANTIDADREGISTROS")
                            ' Overwritten below by the loaded total from TxtMoneda9 before any
                            ' line is written.
                            temp13 = dt.Rows(i).Item("MONTOTOTAL")
                            temp23 = dt.Rows(i).Item("TIPOTRANSACCION")

                            Dim numven As String = dt.Rows(i).Item("NUMVENTA")

                            If dt.Rows(i).Item("NUMVENTA") = "003001341414" Then
                                Dim prueba As String = "prueba"
                            End If

                            temp14 = dt.Rows(i).Item("TIPODOCUMENTO")
                            temp15 = dt.Rows(i).Item("NUMVENTA")
                            temp16 = dt.Rows(i).Item("FECHAVENTA")

                            '-------------------------Ajuste por Moneda Extranjera
                            If dt.Rows(i).Item("CODMONEDA") = 2 Then
                                acum2 = acum2 + Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALVENTA10"), 0)
                                acum3 = acum3 + Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALVENTA5"), 0)
                                AcumIva10 = AcumIva10 + Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALIVA10"), 0)
                                AcumIva5 = AcumIva5 + Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALIVA5"), 0)
                                AcumExenta = AcumExenta + Me.Funcion.Ajuste(dt.Rows(i).Item("IMPORTEEXENTA"), 0)
                                temp17 = Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALVENTA10"), 0)
                                temp18 = Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALIVA10"), 0)
                                temp19 = Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALVENTA5"), 0)
                                temp20 = Me.Funcion.Ajuste(dt.Rows(i).Item("TOTALIVA5"), 0)
                                temp21 = Me.Funcion.Ajuste(dt.Rows(i).Item("IMPORTEEXENTA"), 0)
                            Else
                                temp17 = Math.Round(dt.Rows(i).Item("TOTALVENTA10"), 0)
                                temp18 = Math.Round(dt.Rows(i).Item("TOTALIVA10"), 0)
                                temp19 = Math.Round(dt.Rows(i).Item("TOTALVENTA5"), 0)
                                temp20 = Math.Round(dt.Rows(i).Item("TOTALIVA5"), 0)
                                temp21 = Math.Round(dt.Rows(i).Item("IMPORTEEXENTA"), 0)
                                acum2 = acum2 + Math.Round(dt.Rows(i).Item("TOTALVENTA10"), 0)
                                acum3 = acum3 + Math.Round(dt.Rows(i).Item("TOTALVENTA5"), 0)
                                AcumIva10 = AcumIva10 + Math.Round(dt.Rows(i).Item("TOTALIVA10"), 0)
                                AcumIva5 = AcumIva5 + Math.Round(dt.Rows(i).Item("TOTALIVA5"), 0)
                                AcumExenta = AcumExenta + Math.Round(dt.Rows(i).Item("IMPORTEEXENTA"), 0)
                            End If
                            ' A negative exempt amount is written as 0 and is also left out of the
                            ' row total computed next.
                            If CDec(temp21) < 0 Then
                                temp21 = "0"
                            End If

                            temp24 = dt.Rows(i).Item("CONDICIONVENTA")

                            ' Row total = exempt + taxed10 + taxed5 + IVA5 + IVA10 after rounding;
                            ' e.g. 10000 + 1000 IVA10 + 500 exempt gives 11500.
                            temp22 = CDec(temp21) + CDec(temp17) + CDec(temp19) + CDec(temp20) + CDec(temp18)
                            ' The header amount comes from the load step (TxtMoneda9), not from
                            ' the row, and is rounded to whole units.
                            temp13 = TxtMoneda9.Text
                            temp13 = Math.Round(CDec(temp13), 0)
                            temp27 = "2"
                            temp28 = dt.Rows(i).Item("CONDICION")
                            temp29 = dt.Rows(i).Item("CUOTAS")
                            temp30 = dt.Rows(i).Item("NROTIMBRADO")
                            ' Cont is incremented after Label3 is updated, so the percentage shown
                            ' lags one accepted row behind.
                            Cont = Cont + 1

                            If Val(dt.Rows(i).Item("TIPO")) = 1 Then
                                ' Header line: 13 row fields (type, period, report type,
                                ' information type, form code, RUC, check digit, name,
                                ' representative RUC, check digit and name, record count, amount),
                                ' then the constant "2", condition and instalments.
                                PrintLine(1, temp1.Trim & vbTab & temp2.Trim & vbTab & temp3.Trim & vbTab & temp4.Trim & vbTab & temp5.Trim & vbTab & temp6.Trim & vbTab & temp7.Trim & vbTab & temp8.Trim & vbTab & temp9.Trim & vbTab & temp10.Trim & vbTab & temp11.Trim & vbTab & temp12.Trim & vbTab & temp13.Trim & vbTab & temp27.Trim & vbTab & temp28.Trim & vbTab & temp29.Trim)
                            Else
                                ' A detail line is written only when the document type is not "0"
                                ' and the hyphen-free RUC is neither "44444401" nor "77777701";
                                ' every other non-header row falls to the summing branches.
                                If temp14.Trim <> "0" And temp6 <> "44444401" And temp6 <> "77777701" Then
                                    ' Detail line: type, RUC, check digit, name, document type,
                                    ' number, date, taxed10, IVA10, taxed5, IVA5, exempt, row
                                    ' total, condition, instalments and NROTIMBRADO.
                                    PrintLine(1, temp1.Trim & vbTab & temp6.Trim & vbTab & temp7.Trim & vbTab & temp8.Trim & vbTab & temp14.Trim & vbTab & temp15.Trim & vbTab & temp16.Trim & vbTab & temp17.Trim & vbTab & temp18.Trim & vbTab & temp19.Trim & vbTab & temp20.Trim & vbTab & temp21.Trim & vbTab & temp22 & vbTab & temp28.Trim & vbTab & temp29.Trim & vbTab & temp30.Trim)
                                ElseIf temp6 = "77777701" Then
                                    'factura agentes
                                    doc_agentes = 1
                                    ' The "77777701" rows are summed per column; the sale number
                                    ' and NROTIMBRADO kept are those of the last such row, and
                                    ' both go on the summary line.
                                    TipoTransaccion = temp23
                                    acum9agentes = acum9agentes + (CDec(temp17))
                                    acum10agentes = acum10agentes + (CDec(temp18))
                                    acum8agentes = acum8agentes + (CDec(temp19))
                                    acum11agentes = acum11agentes + (CDec(temp20))
                                    acum2agentes = acum2agentes + (CDec(temp21))
                                    acum3agentes = acum3agentes + (CDec(temp22))
                                    nrotimbrado = temp30
                                    NumVentaT = temp15
                                Else
                                    ' The consolidated group sums acum4 = taxed10, acum6 = IVA10,
                                    ' acum5 = taxed5, acum7 = IVA5, acum8 = exempt and acum9 = row
                                    ' totals.
                                    pos1 = 1
                                    'facturacion contable
                                    TipoTransaccion = temp23
                                    acum4 = acum4 + (CDec(temp17))
                                    acum6 = acum6 + (CDec(temp18))
                                    acum5 = acum5 + (CDec(temp19))
                                    acum7 = acum7 + (CDec(temp20))
                                    acum8 = acum8 + (CDec(temp21))
                                    acum9 = acum9 + (CDec(temp22))
                                End If
                            End If

                        End If
                    Next
                End If
                ' The consolidated total swaps the summed row IVA10 for 10% of the summed taxed10
                ' base. Example: acum4 10000, acum6 1001, acum9 11001 gives 11001 - 1001 + 1000 =
                ' 11000. The line uses fixed identity fields and the end date from TextBox2.
                If pos1 = 1 Then
                    MontoContableT = acum6
                    acum9 = acum9 - acum6
                    iva10 = Me.Funcion.Ajuste(acum4 * 10 / 100, 0)
                    acum9 = acum9 + iva10
                    PrintLine(1, "2" & vbTab & "44444401" & vbTab & "7" & vbTab & "Importes Consolidados" & vbTab & "0" & vbTab & "0" & vbTab & TextBox2.Text.Trim & vbTab & acum4 & vbTab & iva10 & vbTab & acum5 & vbTab & acum7 & vbTab & acum8 & vbTab & acum9 & vbTab & "1" & vbTab & "0" & vbTab & "0")
                End If
                ' The "77777701" summary follows the same rule: the summed IVA10 is replaced by
                ' Ajuste(10% of summed taxed10) in both the IVA column and the total.
                If doc_agentes = 1 Then
                    MontoFacturadoT = acum10agentes
                    acum3agentes = acum3agentes - acum10agentes
                    acum4agentes = Me.Funcion.Ajuste(acum9agentes * 10 / 100, 0)
                    acum3agentes = (acum3agentes) + (acum4agentes)
                    PrintLine(1, "2" & vbTab & "77777701" & vbTab & "0" & vbTab & "Ventas a Agentes Diplomático" & vbTab & "1" & vbTab & NumVentaT & vbTab & TextBox2.Text.Trim & vbTab & acum9agentes & vbTab & acum4agentes & vbTab & acum8agentes & vbTab & acum11agentes & vbTab & acum2agentes & vbTab & acum3agentes & vbTab & "1" & vbTab & "0" & vbTab & nrotimbrado)
                End If

                ' The file is closed before any message is shown, so it is complete on disk once
                ' the user sees the result.
                FileClose(1)
                Me.Cursor = Cursors.Default
                Dim h As Long
                For h = 0 To 500000
                Next
                Label3.Visible = False
                ProgressBar1.Visible = False
                ' When every row was accepted, the message quotes the loaded record count in
                ' TxtMoneda1; otherwise it quotes Cont against the table's row count.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & TxtMoneda1.Text.Trim & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If
                ' After an export only Limpiar is enabled; a new export needs Limpiar and then
                ' another load.
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True

            Catch ex As Exception
                ' The second box shows the exception together with Cont, which tells how many rows
                ' were accepted before the failure; the file is then closed with the lines written
                ' so far.
                MsgBox("Error.." & vbCr _
                        & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)

                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False
                Label3.Visible = False

            End Try


        Catch ex As Exception

            ' Catches failures from opening the file and from the setup steps before the inner
            ' Try.
            MsgBox("Error.." & vbCr _
                    & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")

            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False

        End Try

    End Sub
    ''' <summary>
    ''' A text of "0" suppresses the popup; otherwise WinPopup1 is shown with the form's title,
    ''' hides itself, and takes intervalo as its auto-hide speed.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal intervalo As Integer)

        If mensaje_desplegar <> "0" Then

            WinPopup1.WinPopupTitulo = "Hechauka"

            WinPopup1.WinPopupMensaje = mensaje_desplegar

            WinPopup1.WinPopupAutoHide = True

            WinPopup1.WinPopupGosthSpeed = 25

            WinPopup1.WinPopupAutoHideSpeed = intervalo

            WinPopup1.WinPopupAutoShow = True

            WinPopup1.WinPopupGosth = True

        End If

    End Sub
    Public Function FechaExportacion()

        Dim dia As String
        ' Takes day, month and year with explicit format patterns and returns the year followed
        ' by the month (yyyyMM), whatever the regional date format is.
        dia = Now.ToString("dd")
        Dim mes As String
        mes = Now.ToString("MM")
        Dim anio As String
        anio = Now.ToString("yyyy")

        Return anio & mes

    End Function

    ''' <summary>
    ''' Puts the form in its initial state and sets captions; the progress bar stays hidden until an
    ''' export starts.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        limpiar()
        Texto()
        ProgressBar1.Visible = False

    End Sub
    ''' <summary>
    ''' Initial state: only Cargar is enabled, and the directory box and button stay disabled until
    ''' a load succeeds. TxtMoneda1 to 8 are made read-only, TxtMoneda9 is cleared, and RadioButton1
    ''' is selected, which means report type 1.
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
        TxtMoneda9.Text = ""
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
        TextBox3.Enabled = False
        cmdDirección.Enabled = False
        cmdLimpiar.Enabled = False
        RadioButton1.Checked = True
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Label6 shows the global EmpDescripcion, so it reflects the company selected when the form
    ''' loads.
    ''' </summary>
    Private Sub Texto()
        Me.Label1.Text = "Desde Fecha"
        Me.Label2.Text = "Hasta Fecha"
        Me.Label4.Text = "Dirección"
        Me.Label6.Text = "Empresa : " & EmpDescripcion
        Me.cmdDirección.Text = "..."
        Me.cmdCargar.Text = "&Cargar"
        Me.cmdExportar.Text = "&Exportar"
        Me.cmdLimpiar.Text = "&Limpiar"

        Me.Tool.SetToolTip(Me.cmdCargar, "Carga los registros")
        Me.Tool.SetToolTip(Me.cmdExportar, "Exporta los registros")
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia los criterios")
        Me.Tool.SetToolTip(Me.cmdSalir, "Abandona la Pantalla")
        Me.Tool.SetToolTip(Me.cmdDirección, "Busca la Dirección para Exportar")
    End Sub
    ''' <summary>
    ''' Allows digits, "*", "/", Enter, space and Backspace; any other key sets tecla to 0 and is
    ''' swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim ValidKeys As Object = "0123456789*/" & (Microsoft.VisualBasic.ChrW(13)) & " " & (Microsoft.VisualBasic.ChrW(8))
        Dim Tabulador As Object = ChrW(9)
        If InStr(ValidKeys, e.KeyChar) = 0 Then
            tecla = 0
        End If
        If tecla = 13 Then
            TextBox2.Focus()
        End If

        ' At text length 2 or 5, any accepted key other than Backspace or "/" gets a "/" appended
        ' before it; typing 0,1,0 gives "01/0". Enter and "*" also trigger this, although "*" then
        ' replaces the whole text.
        If (tecla <> 8) And (tecla <> 0) And (tecla <> 47) And (TextBox1.Text.Trim.Length = 2 Or TextBox1.Text.Trim.Length = 5) Then
            TextBox1.AppendText("/")
        End If
        ' "*" puts today's date in the current culture's short format and is not typed itself.
        If tecla = 42 Then
            Me.TextBox1.Text = Now.ToShortDateString
            e.Handled = True
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filtering and slash insertion as TextBox1_KeyPress; Enter moves focus to cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim ValidKeys As Object = "0123456789*/" & (Microsoft.VisualBasic.ChrW(13)) & " " & (Microsoft.VisualBasic.ChrW(8))
        If InStr(ValidKeys, e.KeyChar) = 0 Then
            tecla = 0
        End If

        If tecla = 13 Then
            cmdCargar.Focus()
        End If

        If (tecla <> 8) And (tecla <> 0) And (tecla <> 47) And (TextBox2.Text.Trim.Length = 2 Or TextBox2.Text.Trim.Length = 5) Then
            TextBox2.AppendText("/")
        End If

        If tecla = 42 Then
            Me.TextBox2.Text = Now.ToShortDateString
            e.Handled = True
        End If

        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up returns to the start date; Down jumps to the load button.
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
    ''' Both arrow keys move from the start date to the end date.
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
    ''' The dialog is rooted at My Computer; Cancel keeps the previous path, and a warning appears
    ''' only if the box is still empty afterwards.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog() = Windows.Forms.DialogResult.OK Then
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
    ''' Enter moves focus to the export button, keeping keyboard flow from directory to export.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            cmdExportar.Focus()
        End If
        If tecla = 0 Then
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
    ''' An empty box passes here, since the load checks for emptiness; a valid date is rewritten
    ''' through CDate into the current culture's date form, and an invalid one keeps focus with a
    ''' warning.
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
    ''' Same rule as TextBox1_Validated, applied to the end date.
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

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Validates both dates, loads dt through Exportacion with the company, report type, date texts
    ''' and the global IMPORTEMINIMO and Comprobantesventas, and then totals the amounts for display
    ''' and export.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        Dim ms As String
        Dim ds As String
        Dim aa As String
        Dim fechaexportacion As String
        Dim acum1 As Decimal
        Dim acum4 As Decimal
        Dim acum5 As Decimal
        Dim acum6 As Decimal
        Dim acum7 As Decimal
        Dim acum8 As Decimal
        Dim acum9 As Decimal
        Dim acum10 As Decimal
        Dim acum11 As Decimal
        Dim fIngreso, MontoTotal As String
        Dim TotalCabeceraTotalVentaGrabada10, TotalCabeceraTotalVentaGrabada5, TotalCabeceraTotalVentaExenta As String
        Dim TotalCabeceraTotalIvaGrabada10, TotalCabeceraTotalIvaGrabada5 As String

        If TextBox1.Text.Trim.Length = 0 Then
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
        ElseIf TextBox2.Text.Trim.Length = 0 Then
            TextBox2.Focus()
            Mensaje("Ingrese la Fecha Hasta", 5000)
        Else

            If Not IsDate(TextBox1.Text.Trim) Then
                Mensaje("Fecha Desde no Válida...", 5000)
                TextBox1.Focus()
                Exit Sub
            End If

            If Not IsDate(TextBox2.Text.Trim) Then
                Mensaje("Fecha Hasta no Válida...", 5000)
                TextBox2.Focus()
                Exit Sub
            End If

            If RadioButton1.Checked = True Then
                TipoReporte = 1
            Else
                TipoReporte = 2
            End If
            ' The grid is detached before the tables are cleared; dt is then replaced by the table
            ' the loader returns.
            DataGrid1.DataSource = Nothing
            dt.Rows.Clear()
            dtDatos.Rows.Clear()

            Me.Cursor = Cursors.WaitCursor

            dt = Exportacion.CargarLibroVentas221ZendenorCOPIA(EmpCodigo, CInt(TipoReporte), TextBox1.Text, TextBox2.Text, IMPORTEMINIMO, Comprobantesventas)
            Me.Cursor = Cursors.Default

            If dt.Rows.Count = 0 Then
                Mensaje("No hay Ventas para exportar en el rango de Fecha ingresada", 5000)
                TextBox1.Focus()
            Else

                DataGrid1.DataSource = dt

                Dim monto_ventas_grabada10, monto_ventas_grabada5, monto_iva10, monto_iva5, monto_exenta As String

                Dim ii As Long
                For ii = 0 To dt.Rows.Count - 1

                    ' TIPO 1 rows supply the record count and MONTOTOTAL, and the last such row
                    ' wins; both option branches read the same column.
                    If CLng(dt.Rows(ii).Item("TIPO")) = 1 Then
                        If OPCIONHECHAUKA = "1" Then
                            fIngreso = dt.Rows(ii).Item("CANTIDADREGISTROS")
                        ElseIf OPCIONHECHAUKA = "2" Then
                            fIngreso = dt.Rows(ii).Item("CANTIDADREGISTROS")
                        End If

                        MontoTotal = dt.Rows(ii).Item("MONTOTOTAL")
                    Else
                        ' Same zero-sum filter as Exportar, so the totals here cover the same rows
                        ' the export accepts.
                        If CDec(dt.Rows(ii).Item("TOTALVENTA10")) + CDec(dt.Rows(ii).Item("TOTALIVA10")) + CDec(dt.Rows(ii).Item("TOTALVENTA5")) + CDec(dt.Rows(ii).Item("TOTALIVA5")) + CDec(dt.Rows(ii).Item("IMPORTEEXENTA")) <> 0 Or dt.Rows(ii).Item("TIPO") = 1 Then
                            ' These adjustments write into dt, so Exportar sees the changed
                            ' values. When taxed10 is positive, the exempt amount is negative and
                            ' larger in size, both are zeroed (500 and -800 give 0 and 0). When
                            ' taxed10 is larger than the negative exempt amount, taxed10 = taxed10
                            ' + exempt - round(exempt / 11); e.g. 11000 and -1100 give 11000 -
                            ' 1100 + 100 = 10000. Equal magnitudes match neither branch.
                            If CDec(dt.Rows(ii).Item("TOTALVENTA10")) > 0 And CDec(dt.Rows(ii).Item("TOTALVENTA10")) < Math.Abs(CDec(dt.Rows(ii).Item("IMPORTEEXENTA"))) And CDec(dt.Rows(ii).Item("IMPORTEEXENTA")) < 0 Then
                                dt.Rows(ii).Item("TOTALVENTA10") = "0"
                                dt.Rows(ii).Item("IMPORTEEXENTA") = "0"
                            ElseIf CDec(dt.Rows(ii).Item("IMPORTEEXENTA")) < 0 And CDec(dt.Rows(ii).Item("TOTALVENTA10")) > Math.Abs(CDec(dt.Rows(ii).Item("IMPORTEEXENTA"))) Then
                                dt.Rows(ii).Item("TOTALVENTA10") = CDec(dt.Rows(ii).Item("TOTALVENTA10")) + CDec(dt.Rows(ii).Item("IMPORTEEXENTA")) - Math.Round(CDec(dt.Rows(ii).Item("IMPORTEEXENTA")) / 11, 0)
                                dt.Rows(ii).Item("IMPORTEEXENTA") = "0"

                            End If
                            ' CODMONEDA 2 amounts go through Ajuste, others are added as they are.
                            ' Rows with RUC "44444401", with or without a hyphen, go into the
                            ' monto_ group and all others into the TotalCabecera group; the String
                            ' accumulators start as Nothing, which CDec turns into 0.
                            If dt.Rows(ii).Item("CODMONEDA") = 2 Then
                                If dt.Rows(ii).Item("RUC") = "44444401-" Or dt.Rows(ii).Item("RUC") = "44444401" Then
                                    monto_ventas_grabada10 = CDec(monto_ventas_grabada10) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALVENTA10"), 0)
                                    monto_iva10 = CDec(monto_iva10) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALIVA10"), 0)
                                    monto_ventas_grabada5 = CDec(monto_ventas_grabada5) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALVENTA5"), 0)
                                    monto_iva5 = CDec(monto_iva5) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALIVA5"), 0)
                                    monto_exenta = CDec(monto_exenta) + Me.Funcion.Ajuste(dt.Rows(ii).Item("IMPORTEEXENTA"), 0)
                                Else
                                    TotalCabeceraTotalVentaGrabada10 = CDec(TotalCabeceraTotalVentaGrabada10) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALVENTA10"), 0)
                                    TotalCabeceraTotalVentaGrabada5 = CDec(TotalCabeceraTotalVentaGrabada5) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALVENTA5"), 0)
                                    TotalCabeceraTotalVentaExenta = CDec(TotalCabeceraTotalVentaExenta) + Me.Funcion.Ajuste(dt.Rows(ii).Item("IMPORTEEXENTA"), 0)
                                    TotalCabeceraTotalIvaGrabada10 = CDec(TotalCabeceraTotalIvaGrabada10) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALIVA10"), 0)
                                    TotalCabeceraTotalIvaGrabada5 = CDec(TotalCabeceraTotalIvaGrabada5) + Me.Funcion.Ajuste(dt.Rows(ii).Item("TOTALIVA5"), 0)
                                End If
                            Else
                                If dt.Rows(ii).Item("RUC") = "44444401-" Or dt.Rows(ii).Item("RUC") = "44444401" Then
                                    monto_ventas_grabada10 = CDec(monto_ventas_grabada10) + CDec(dt.Rows(ii).Item("TOTALVENTA10"))
                                    monto_iva10 = CDec(monto_iva10) + CDec(dt.Rows(ii).Item("TOTALIVA10"))
                                    monto_ventas_grabada5 = CDec(monto_ventas_grabada5) + CDec(dt.Rows(ii).Item("TOTALVENTA5"))
                                    monto_iva5 = CDec(monto_iva5) + CDec(dt.Rows(ii).Item("TOTALIVA5"))
                                    monto_exenta = CDec(monto_exenta) + CDec(dt.Rows(ii).Item("IMPORTEEXENTA"))
                                Else
                                    TotalCabeceraTotalVentaGrabada10 = CDec(TotalCabeceraTotalVentaGrabada10) + CDec(dt.Rows(ii).Item("TOTALVENTA10"))
                                    TotalCabeceraTotalVentaGrabada5 = CDec(TotalCabeceraTotalVentaGrabada5) + CDec(dt.Rows(ii).Item("TOTALVENTA5"))
                                    TotalCabeceraTotalVentaExenta = CDec(TotalCabeceraTotalVentaExenta) + CDec(dt.Rows(ii).Item("IMPORTEEXENTA"))
                                    TotalCabeceraTotalIvaGrabada10 = CDec(TotalCabeceraTotalIvaGrabada10) + CDec(dt.Rows(ii).Item("TOTALIVA10"))
                                    TotalCabeceraTotalIvaGrabada5 = CDec(TotalCabeceraTotalIvaGrabada5) + CDec(dt.Rows(ii).Item("TOTALIVA5"))
                                End If
                            End If
                        End If
                    End If
                Next

                Dim MontoContable, MontoFacturado, TotalIva As Decimal
                Dim MontoContableT, MontoFacturadoT, TotalIvaT As Decimal

                MontoContableT = CDec(TotalCabeceraTotalIvaGrabada10)
                Dim IvaT, exc, iva10, exc5 As Decimal
                ' As in the export, IVA10 for the "44444401" group is taken as Ajuste(10% of its
                ' taxed10), e.g. 10000 gives 1000, so the displayed and exported figures agree.
                iva10 = Me.Funcion.Ajuste(monto_ventas_grabada10 * 10 / 100, 0)
                monto_iva10 = iva10

                'TxtMoneda1 ' Cantidad total
                'TxtMoneda2 ' Monto Total
                TxtMoneda1.Text = fIngreso
                TxtMoneda2.Text = MontoTotal
                ' Each displayed column adds both groups; CLng rounds to whole units, with
                ' midpoints going to even.
                TxtMoneda3.Text = CLng(TotalCabeceraTotalVentaGrabada10) + CLng(monto_ventas_grabada10)
                TxtMoneda4.Text = CLng(TotalCabeceraTotalIvaGrabada10) + CLng(monto_iva10)
                TxtMoneda5.Text = CLng(TotalCabeceraTotalVentaGrabada5) + CLng(monto_ventas_grabada5)
                TxtMoneda6.Text = CLng(TotalCabeceraTotalIvaGrabada5) + CLng(monto_iva5)
                TxtMoneda7.Text = CLng(TotalCabeceraTotalVentaExenta) + CLng(monto_exenta)

                ' TxtMoneda8 is MONTOTOTAL minus the sum of all component amounts. Subtracting it
                ' from TxtMoneda2 leaves TxtMoneda2 equal to that component sum; e.g. MONTOTOTAL
                ' 120000 and components 119998 give a difference of 2, and TxtMoneda2 becomes
                ' 119998.
                TxtMoneda8.Text = CDec(MontoTotal) - (CDec(TotalCabeceraTotalVentaGrabada10) + CDec(TotalCabeceraTotalVentaGrabada5) + CDec(TotalCabeceraTotalVentaExenta) + CDec(TotalCabeceraTotalIvaGrabada5) + CDec(TotalCabeceraTotalIvaGrabada10)) - (CDec(monto_ventas_grabada10) + CDec(monto_ventas_grabada5) + CDec(monto_exenta) + CDec(monto_iva5) + CDec(monto_iva10))

                TxtMoneda2.Text = CDec(TxtMoneda2.Text) - CDec(TxtMoneda8.Text)
                TxtMoneda8.Text = 0
                ' Exportar writes this value, rounded, as the header amount.
                TxtMoneda9.Text = CDec(TxtMoneda2.Text)

                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                TxtMoneda6.TextoSQL(TxtMoneda6.Text)
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)

                ' A single row is reported by the table's count; several rows are reported by the
                ' loaded record count in TxtMoneda1.
                If dt.Rows.Count = 1 Then
                    Mensaje("Se ha cargado " & dt.Rows.Count & " registro para exportar", 5000)
                Else
                    Mensaje("Se han cargado " & TxtMoneda1.Text.Trim & " registros para exportar", 5000)
                End If
                ' Only after a load that returned rows does the form allow choosing a directory
                ' and exporting, and Cargar stays disabled until Limpiar.
                cmdExportar.Enabled = True
                cmdCargar.Enabled = False
                TextBox3.Enabled = True
                cmdDirección.Enabled = True
                TextBox3.Focus()

            End If

        End If


    End Sub

    ''' <summary>
    ''' Only checks that the directory text is not empty; a path that cannot be opened is reported
    ''' by Exportar's outer Catch.
    ''' </summary>
    Private Sub cmdExportar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
        Else
            Exportar()

        End If
    End Sub

    ''' <summary>
    ''' This and the following MouseMove/MouseLeave handlers highlight a button in LightSeaGreen
    ''' while the pointer is over it and restore black when it leaves.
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
    ''' Escape pressed while the form receives the key closes it, like cmdSalir.
    ''' </summary>
    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
