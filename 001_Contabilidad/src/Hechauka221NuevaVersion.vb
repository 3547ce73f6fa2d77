''' <summary>
''' Loads a date range of sales rows into the shared DataTable dt, shows their totals, and writes
''' them as a tab-separated text file named after the current year and month. cmdCargar checks both
''' dates and stops if the Exportacion object reports clients without RUC. It then picks a loader by
''' OPCIONHECHAUKA, adjusts negative exempt amounts in dt and fills the TxtMoneda boxes. cmdExportar
''' is enabled only after a successful load and calls ExportarCOPIA, which writes a header line for
''' the TIPO 1 row, one line per other row, and one consolidated line. The temp fields, Cont, dt and
''' TxtMoneda9 carry state from one step to the next.
''' </summary>
Public Class Hechauka221NuevaVersion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level scratch strings that hold one row's formatted fields. They keep their values
    ''' between loop passes, so the consolidated line written after the loop reuses temp26 and
    ''' temp27 from the last row that passed the amount filter.
    ''' </summary>
    Dim temp1, temp2, temp3, temp4, temp5, temp6, temp7, temp8, temp9 As String
    Dim temp10, temp11, temp12, temp13, temp14, temp15, temp16, temp17, temp18 As String
    Dim temp19, temp20, temp21, temp22, temp23, temp24, temp25, temp26, temp27 As String
    Dim temp28 As String
    ''' <summary>
    ''' dt holds the loaded sales rows: cmdCargar fills it and edits it in place, and the export
    ''' methods read it and bind it to DataGrid1. dtverificar receives the clients without RUC found
    ''' for the date range.
    ''' </summary>
    Dim dt, dtverificar As New DataTable
    ''' <summary>
    ''' Set to 1 when RadioButton1 is checked and to 2 otherwise, then passed to whichever loader
    ''' cmdCargar calls.
    ''' </summary>
    Dim TipoReporte As Long
    ''' <summary>
    ''' Data-layer object that supplies both the RUC check and the sales loaders used by cmdCargar.
    ''' </summary>
    Dim Exportacion As New GaldaNor.Hechauka
    ''' <summary>
    ''' Full path of the export file. It is rebuilt on every export from TextBox3, FechaExportacion
    ''' and the Descripcion_Tabla result.
    ''' </summary>
    Dim Direccion As String
    ''' <summary>
    ''' Helper used for Descripcion_Tabla in the file name and for Ajuste rounding of amounts to 0
    ''' digits.
    ''' </summary>
    Dim Funcion As New Funcion.Funcion
    ''' <summary>
    ''' Number of rows written or folded in by the last export. It drives the percentage label and
    ''' the final message, and it is shown next to the exception text when writing fails.
    ''' </summary>
    Dim Cont As Long

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Closes the form when the typed character code is 27 (Escape). The method carries no
        ' Handles clause, so it acts only where it is attached as a KeyPress handler.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the same kind of file as ExportarCOPIA, using 13-field layouts for the header, detail
    ''' and consolidated lines and applying no Diferencia correction. Rows with CODMONEDA 2 are
    ''' rounded by Funcion.Ajuste and all other rows by Math.Round. Math.Round rounds midpoints to
    ''' even, so 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Private Sub Exportar()

        Dim Impreso As Integer
        Dim Sumatoria As Integer
        Dim CantidadRegistros As Decimal
        Dim Filas As Long
        Dim TotalVentaExenta As Decimal
        Dim TotalVentaIva10 As Decimal
        Dim TotalVentaIva5 As Decimal
        Dim TotalVentDL10 As Decimal
        Dim TotalIvaDL10 As Decimal
        Dim TotalIvaGs10 As Decimal
        Dim TotalVentGs10 As Decimal
        Dim SumaExenta, SumaIva10, SumaIva5 As Decimal
        Dim cont2 As Integer
        Dim Tempo As String


        '-----------------ESTO PARA LANNONEX----------------
        If Strings.Right(TextBox3.Text.Trim, 1) = "\" Then
            ' The folder text may or may not end in a backslash. Both branches produce
            ' folder\Ventas_yyyyMM_<Descripcion_Tabla result>.txt, so "C:\Exp" and "C:\Exp\" give
            ' the same path.
            Direccion = TextBox3.Text.Trim & "Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\" & "Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        End If

        ' The outer Try covers FileOpen, so a folder that cannot be written ends in the
        ' invalid-address message. The inner Try covers the writing itself.
        Try
            ' Output mode creates the file or truncates an existing one of the same name. File
            ' number 1 is fixed, and every exit path calls FileClose(1) so the number is free
            ' again for the next export.
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)

            Label3.Text = "0" 'Inicializando el Lbl de porcentaje
            Label3.Visible = True
            ' The bar counts every row in dt, including rows the amount filter later skips, with
            ' one PerformStep per row.
            ProgressBar1.Maximum = dt.Rows.Count   'Cantidad de Registros
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow

            'Valores de Control para el 1er Registro
            Impreso = 0
            Cont = 0
            Sumatoria = 0
            ' Binds the grid to the rows being exported. The wait cursor set next stays until the
            ' file is closed or an error box is shown.
            DataGrid1.DataSource = dt
            Me.Cursor = Cursors.WaitCursor
            cont2 = 0

            Try
                'Para controlar el primer registro. Si es cero no se llena
                If dt.Rows.Count > 0 Then
                    ' Impreso becomes 1 if any row has TIPODOCUMENTO "0", and under OPCIONHECHAUKA
                    ' "1" that adds one to the header's record count. Such rows get no line of
                    ' their own; they go into the single consolidated line.
                    For cont2 = 0 To dt.Rows.Count - 1
                        If dt.Rows(cont2).Item("TIPODOCUMENTO") = "0" Then
                            Impreso = 1
                            Exit For
                        End If
                    Next
                End If


                '----------Se graba para Lannonex y para Zendenor-----------
                If dt.Rows.Count > 0 Then


                    For Filas = 0 To dt.Rows.Count - 1

                        ProgressBar1.PerformStep()
                        ' The percentage uses Cont before this row is counted, and Cont grows only
                        ' for exported rows. With 4 rows that are all exported, the label shows 0,
                        ' 25, 50 and 75 and never reaches 100. The division runs only inside the
                        ' loop, where Maximum is at least 1.
                        Label3.Text = Math.Round((Cont * 100) / ProgressBar1.Maximum, 0) & "%"
                        Label3.Refresh()
                        ' Skips a row when TOTALVENTA10, TOTALIVA10, TOTALVENTA5, TOTALIVA5 and
                        ' IMPORTEEXENTA add up to zero, unless it is the TIPO 1 header row. For
                        ' example, 500 in one field and -500 in another also sum to zero and skip
                        ' the row. Skipped rows are not counted in Cont.
                        If Not ((CDec(dt.Rows(Filas).Item("TOTALVENTA10")) + CDec(dt.Rows(Filas).Item("TOTALIVA10")) + CDec(dt.Rows(Filas).Item("TOTALVENTA5")) + CDec(dt.Rows(Filas).Item("TOTALIVA5")) + CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) = 0) Or dt.Rows(Filas).Item("TIPO") = 1 Then
                            ' Each field is read as text; a DBNull value makes CStr throw, which
                            ' ends the export in the inner catch block.
                            temp1 = CStr(dt.Rows(Filas).Item("TIPO"))
                            temp2 = CStr(dt.Rows(Filas).Item("PERIODO"))
                            temp3 = CStr(dt.Rows(Filas).Item("TIPOREPORTE"))
                            temp4 = CStr(dt.Rows(Filas).Item("TIPOINFORMACION"))
                            temp5 = CStr(dt.Rows(Filas).Item("CODIGOFORMULARIO"))
                            temp6 = CStr(dt.Rows(Filas).Item("RUC"))
                            ' The RUC loses its hyphens before the quote replacement, so "800-1"
                            ' becomes "8001".
                            temp6 = temp6.Replace("-", "")
                            ' In the RUC and every text field below, a single quote becomes
                            ' Chr(180) and a double quote becomes two Chr(180), so no quote
                            ' characters reach the file.
                            temp6 = temp6.Replace("'", Chr(180))
                            temp6 = temp6.Replace("""", Chr(180) & Chr(180))
                            temp7 = CStr(dt.Rows(Filas).Item("DIGITOVERIFICADOR"))
                            temp7 = temp7.Replace("'", Chr(180))
                            temp7 = temp7.Replace("""", Chr(180) & Chr(180))
                            temp8 = CStr(dt.Rows(Filas).Item("NOMBRE"))
                            temp8 = temp8.Replace("'", Chr(180))
                            temp8 = temp8.Replace("""", Chr(180) & Chr(180))
                            temp9 = CStr(dt.Rows(Filas).Item("RUCREPRESENTANTELEGAL"))
                            temp9 = temp9.Replace("'", Chr(180))
                            temp9 = temp9.Replace("""", Chr(180) & Chr(180))
                            temp10 = CStr(dt.Rows(Filas).Item("DIGITOVERIFICADORLEGAL"))
                            temp10 = temp10.Replace("'", Chr(180))
                            temp10 = temp10.Replace("""", Chr(180) & Chr(180))
                            temp11 = CStr(dt.Rows(Filas).Item("NOMBREREPRESENTANTELEGAL"))
                            temp11 = temp11.Replace("'", Chr(180))
                            temp11 = temp11.Replace("""", Chr(180) & Chr(180))
                            ' Under option "1" the header count is raised by one when Impreso is
                            ' set, and under option "2" it is written as loaded. For any other
                            ' OPCIONHECHAUKA value, temp12 keeps whatever the previous row or
                            ' export left in it.
                            If OPCIONHECHAUKA = "1" Then
                                If Impreso = 1 Then
                                    ' The 1 is added before CStr, so a count of 12 is written as
                                    ' "13".
                                    temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS") + 1)
                                Else
                                    temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                                End If
                            ElseIf OPCIONHECHAUKA = "2" Then
                                temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                            End If
                            temp13 = CStr(dt.Rows(Filas).Item("MONTOTOTAL"))
                            temp23 = CStr(dt.Rows(Filas).Item("TIPOTRANSACCION"))
                            temp14 = CStr(dt.Rows(Filas).Item("TIPODOCUMENTO"))
                            temp15 = CStr(dt.Rows(Filas).Item("NUMVENTA"))
                            temp16 = CStr(dt.Rows(Filas).Item("FECHAVENTA"))
                            ' CODMONEDA 2 amounts go through Funcion.Ajuste with 0 digits, and all
                            ' others through Math.Round to whole units. Each row's running totals
                            ' are collected alongside its line fields.
                            If dt.Rows(Filas).Item("CODMONEDA") = 2 Then
                                'PARA CONFIRMAR QUE NOS SALGA BIEN LAS SUMATORIA del importe bruto
                                TotalVentGs10 = TotalVentGs10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)
                                TotalVentDL10 = TotalVentDL10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)
                                TotalIvaGs10 = TotalIvaGs10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)
                                TotalIvaDL10 = TotalIvaDL10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)
                                TotalVentaExenta = TotalVentaExenta + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)
                                'PARA LOS CAMPOS DE EXPORTACION
                                temp17 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)                        '| 11
                                temp18 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)                          '| 12
                                temp19 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)                         '| 13
                                temp20 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)                           '| 14
                                temp21 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)                       '| 15
                            Else
                                temp17 = Math.Round(dt.Rows(Filas).Item("TOTALVENTA10"), 0)                        '| 11
                                temp18 = Math.Round(dt.Rows(Filas).Item("TOTALIVA10"), 0)                          '| 12
                                temp19 = Math.Round(dt.Rows(Filas).Item("TOTALVENTA5"), 0)                         '| 13
                                temp20 = Math.Round(dt.Rows(Filas).Item("TOTALIVA5"), 0)                           '| 14
                                temp21 = Math.Round(dt.Rows(Filas).Item("IMPORTEEXENTA"), 0)                       '| 15
                                'PARA CONFIRMAR QUE NOS SALGA BIEN LAS SUMATORIA del importe bruto
                                TotalVentGs10 = TotalVentGs10 + Math.Round(dt.Rows(Filas).Item("TOTALVENTA10"), 0)
                                TotalVentDL10 = TotalVentDL10 + Math.Round(dt.Rows(Filas).Item("TOTALVENTA5"), 0)
                                TotalIvaGs10 = TotalIvaGs10 + Math.Round(dt.Rows(Filas).Item("TOTALIVA10"), 0)
                                TotalIvaDL10 = TotalIvaDL10 + Math.Round(dt.Rows(Filas).Item("TOTALIVA5"), 0)
                                TotalVentaExenta = TotalVentaExenta + Math.Round(dt.Rows(Filas).Item("IMPORTEEXENTA"), 0)
                            End If

                            ' A negative exempt amount is written as 0 and left out of the row
                            ' total. The running totals above were added before this step and keep
                            ' the negative value; for example, -300 becomes "0" here only.
                            If CDec(temp21) < 0 Then
                                temp21 = "0"
                            End If
                            temp24 = CStr(dt.Rows(Filas).Item("CONDICIONVENTA"))
                            ' Row total of the five amounts after the clamp: exempt + gravado 10 +
                            ' gravado 5 + IVA 5 + IVA 10. For example, gravado 10 of 1000, IVA 10
                            ' of 100 and exempt 50 give 1150.
                            temp22 = CStr(CDec(temp21) + CDec(temp17) + CDec(temp19) + CDec(temp20) + CDec(temp18))
                            ' The header amount is taken from TxtMoneda9, which cmdCargar set to
                            ' the sum of all adjusted parts, and is rounded to a whole number. The
                            ' MONTOTOTAL value read earlier does not reach the file.
                            temp13 = TxtMoneda9.Text
                            temp13 = Math.Round(CDec(temp13), 0)
                            ' Counted before deciding how the row is written, so rows folded into
                            ' the consolidated line also count as exported.
                            Cont = Cont + 1
                            ' The TIPO 1 row becomes the header line: type, period, report type,
                            ' information type, form code, RUC, check digit, name, the legal
                            ' representative's RUC, digit and name, then the record count and the
                            ' amount, all tab-separated.
                            If Val(dt.Rows(Filas).Item("TIPO")) = 1 Then
                                PrintLine(1, temp1.Trim & Chr(9) & temp2.Trim & Chr(9) & temp3.Trim & Chr(9) & temp4.Trim & Chr(9) & temp5.Trim & Chr(9) & temp6.Trim & Chr(9) & temp7.Trim & Chr(9) & temp8.Trim & Chr(9) & temp9.Trim & Chr(9) & temp10.Trim & Chr(9) & temp11.Trim & Chr(9) & temp12.Trim & Chr(9) & temp13.Trim)
                            Else
                                ' Rows with TIPODOCUMENTO "0" or the RUC "44444401" get no line of
                                ' their own. Their amounts are added to the consolidated sums, and
                                ' Sumatoria records that the consolidated line is needed.
                                If Not temp14.Trim = "0" And Not temp6 = "44444401" Then
                                    PrintLine(1, temp1.Trim & Chr(9) & temp6.Trim & Chr(9) & temp7.Trim & Chr(9) & temp8.Trim & Chr(9) & _
                                          temp14.Trim & Chr(9) & temp15.Trim & Chr(9) & temp16.Trim & Chr(9) & _
                                          temp17.Trim & Chr(9) & temp18.Trim & Chr(9) & _
                                          temp19.Trim & Chr(9) & temp20.Trim & Chr(9) & _
                                          temp21.Trim & Chr(9) & temp22)
                                Else
                                    'SUMATORIA PARA LOS CONSOLIDADOS DE VENTAS
                                    Sumatoria = 1
                                    Tempo = temp23
                                    'CONSOLIDADOS DE VENTAS
                                    SumaExenta = SumaExenta + CDec(temp17)
                                    TotalVentaIva10 = TotalVentaIva10 + CDec(temp18)
                                    SumaIva10 = SumaIva10 + CDec(temp19)
                                    TotalVentaIva5 = TotalVentaIva5 + CDec(temp20)
                                    SumaIva5 = SumaIva5 + CDec(temp21)
                                    CantidadRegistros = CantidadRegistros + CDec(temp22)
                                End If
                            End If
                        End If
                    Next

                End If

                '------------Para Zendenor--------
                If Sumatoria = 1 Then
                    ' Written once after the loop, and only if at least one row was folded in. Its
                    ' fields are type 2, RUC "44444401", digit 7, a fixed name, document type and
                    ' number "0", the date from TextBox2, then the six sums and a trailing tab.
                    PrintLine(1, "2" & Chr(9) & _
                                 "44444401" & Chr(9) & _
                                 "7" & Chr(9) & _
                                 "Importes Consolidados" & Chr(9) & _
                                 "0" & Chr(9) & _
                                 "0" & Chr(9) & _
                                 TextBox2.Text.Trim & Chr(9) & _
                                 SumaExenta & Chr(9) & _
                                 TotalVentaIva10 & Chr(9) & _
                                 SumaIva10 & Chr(9) & _
                                 TotalVentaIva5 & Chr(9) & _
                                 SumaIva5 & Chr(9) & _
                                 CantidadRegistros & Chr(9))
                End If

                ' Closing before the messages makes sure every line is on disk when the user reads
                ' the result.
                FileClose(1)
                Me.Cursor = Cursors.Default
                Dim Espera As Long
                ' Empty counting loop of 500001 passes that runs before the progress controls are
                ' hidden.
                For Espera = 0 To 500000
                Next


                Label3.Visible = False
                ProgressBar1.Visible = False

                ' With more than one row, equal counts report the header's record count from
                ' TxtMoneda1. A smaller Cont reports how many rows were written, for example 8 of
                ' 10 when two rows had zero amounts. A load of one row always gets the one-record
                ' message.
                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & TxtMoneda1.Text.Trim & " Registros cargados ", 50000)
                    ElseIf Cont < dt.Rows.Count Then
                        Mensaje("Se ha exportado solamente  " & Cont & " de los " & dt.Rows.Count & " registros cargados ", 50000)
                    End If
                Else
                    Mensaje("Se ha exportado el registro cargado", 50000)
                End If


                ' Exportar is disabled after success, so another export needs Limpiar, then
                ' Cargar, then Exportar again.
                cmdExportar.Enabled = False
                cmdLimpiar.Enabled = True

            Catch ex As Exception
                ' Any failure while writing shows the generic message, then the exception text
                ' together with Cont, which tells how many rows were counted before the failure.
                ' The lines written so far stay in the file after FileClose.
                MsgBox("Error.." & Chr(13) & "Ha ocurrido un error durante la exportación...", MsgBoxStyle.Critical, "Exportar")
                MsgBox(ex.ToString & " " & Cont.ToString)
                FileClose(1)
                TextBox3.Focus()
                Me.Cursor = Cursors.Default
                ProgressBar1.Visible = False   'Inicializado el progressbar
                Label3.Visible = False   'Inicializado el lbl de %
            End Try

        Catch exDir As Exception
            ' Reached when FileOpen rejects the path; focus returns to TextBox3 so another folder
            ' can be chosen.
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False   'Inicializado el lbl de %
        End Try
    End Sub

    ''' <summary>
    ''' This is the export that cmdExportar runs. It follows Exportar's path but adds a final "2" to
    ''' the header, CONDICION, CANTCUOTAS and NROTIMBRADO to each detail line, and CONDICION and
    ''' CANTCUOTAS to the consolidated line. It also computes Diferencia from the first row with a
    ''' nonzero TOTALVENTGS10 or TOTALVENTDL10. Diferencia is subtracted from the header amount, the
    ''' consolidated IVA 10 sum and the consolidated total.
    ''' </summary>
    Private Sub ExportarCOPIA()
        Dim Impreso As Integer
        Dim Sumatoria As Integer
        Dim CantidadRegistros As Decimal
        Dim Filas As Long
        Dim TotalVentaExenta As Decimal
        Dim TotalVentaIva10 As Decimal
        Dim TotalVentaIva5 As Decimal
        Dim TotalIva10 As Decimal
        Dim TotalIva5 As Decimal
        Dim SumaExenta, SumaIva10, SumaIva5, SumaExentaIva10, SumaExentaIva5 As Decimal
        Dim TotalIva5_ As Decimal
        Dim Diferencia As Decimal
        Dim cont2 As Integer
        Dim Tempo As String

        Dim TotalVentDL10 As Decimal
        Dim TotalVentGs10 As Decimal

        '-----------------ESTO PARA LANNONEX----------------
        If Strings.Right(TextBox3.Text.Trim, 1) = "\" Then
            Direccion = TextBox3.Text.Trim & "Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        Else
            Direccion = TextBox3.Text.Trim & "\" & "Ventas_" & FechaExportacion() & "_" & Me.Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA = " & EmpCodigo & "----", "LANNONEX", EmpCodigo) & ".txt"
        End If

        Try
            FileOpen(1, Direccion, OpenMode.Output, OpenAccess.Write)

            ' Reset on every run because the capture below only fires while TotalVentGs10 is 0.
            TotalVentGs10 = 0
            TotalVentDL10 = 0

            Label3.Text = "0" 'Inicializando el Lbl de porcentaje
            Label3.Visible = True
            ProgressBar1.Maximum = dt.Rows.Count   'Cantidad de Registros
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1
            ProgressBar1.BackColor = Color.Yellow

            'Valores de Control para el 1er Registro
            Impreso = 0
            Cont = 0
            Sumatoria = 0
            DataGrid1.DataSource = dt
            Me.Cursor = Cursors.WaitCursor
            cont2 = 0

            Try
                'Para controlar el primer registro. Si es cero no se llena
                If dt.Rows.Count > 0 Then
                    For cont2 = 0 To dt.Rows.Count - 1
                        If dt.Rows(cont2).Item("TIPODOCUMENTO") = "0" Then
                            Impreso = 1
                            Exit For
                        End If
                    Next
                End If


                '----------Se graba para Lannonex y para Zendenor-----------
                If dt.Rows.Count > 0 Then


                    For Filas = 0 To dt.Rows.Count - 1

                        ProgressBar1.PerformStep()
                        Label3.Text = Math.Round((Cont * 100) / ProgressBar1.Maximum, 0) & "%"
                        Label3.Refresh()
                        ' Progress and filtering match Exportar: the label shows Cont before the
                        ' increment, and rows whose five amounts sum to zero are skipped unless
                        ' TIPO is 1.
                        If Not ((CDec(dt.Rows(Filas).Item("TOTALVENTA10")) + CDec(dt.Rows(Filas).Item("TOTALIVA10")) + CDec(dt.Rows(Filas).Item("TOTALVENTA5")) + CDec(dt.Rows(Filas).Item("TOTALIVA5")) + CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) = 0) Or dt.Rows(Filas).Item("TIPO") = 1 Then
                            temp1 = CStr(dt.Rows(Filas).Item("TIPO"))
                            temp2 = CStr(dt.Rows(Filas).Item("PERIODO"))
                            temp3 = CStr(dt.Rows(Filas).Item("TIPOREPORTE"))
                            temp4 = CStr(dt.Rows(Filas).Item("TIPOINFORMACION"))
                            temp5 = CStr(dt.Rows(Filas).Item("CODIGOFORMULARIO"))
                            ' RUC and text fields get the same hyphen removal and quote
                            ' replacement as in Exportar.
                            temp6 = CStr(dt.Rows(Filas).Item("RUC"))
                            temp6 = temp6.Replace("-", "")
                            temp6 = temp6.Replace("'", Chr(180))
                            temp6 = temp6.Replace("""", Chr(180) & Chr(180))
                            temp7 = CStr(dt.Rows(Filas).Item("DIGITOVERIFICADOR"))
                            temp7 = temp7.Replace("'", Chr(180))
                            temp7 = temp7.Replace("""", Chr(180) & Chr(180))
                            temp8 = CStr(dt.Rows(Filas).Item("NOMBRE"))
                            temp8 = temp8.Replace("'", Chr(180))
                            temp8 = temp8.Replace("""", Chr(180) & Chr(180))
                            temp9 = CStr(dt.Rows(Filas).Item("RUCREPRESENTANTELEGAL"))
                            temp9 = temp9.Replace("'", Chr(180))
                            temp9 = temp9.Replace("""", Chr(180) & Chr(180))
                            temp10 = CStr(dt.Rows(Filas).Item("DIGITOVERIFICADORLEGAL"))
                            temp10 = temp10.Replace("'", Chr(180))
                            temp10 = temp10.Replace("""", Chr(180) & Chr(180))
                            temp11 = CStr(dt.Rows(Filas).Item("NOMBREREPRESENTANTELEGAL"))
                            temp11 = temp11.Replace("'", Chr(180))
                            temp11 = temp11.Replace("""", Chr(180) & Chr(180))
                            ' Header count rule is the same as in Exportar, including the extra
                            ' one when Impreso is set under option "1".
                            If OPCIONHECHAUKA = "1" Then
                                If Impreso = 1 Then
                                    temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS") + 1)
                                Else
                                    temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                                End If
                            ElseIf OPCIONHECHAUKA = "2" Then
                                temp12 = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                            End If
                            temp13 = CStr(dt.Rows(Filas).Item("MONTOTOTAL"))
                            temp23 = CStr(dt.Rows(Filas).Item("TIPOTRANSACCION"))
                            temp14 = CStr(dt.Rows(Filas).Item("TIPODOCUMENTO"))
                            temp15 = CStr(dt.Rows(Filas).Item("NUMVENTA"))
                            temp16 = CStr(dt.Rows(Filas).Item("FECHAVENTA"))
                            ' Fixed value that ends the header line.
                            temp25 = "2"
                            ' These three columns are appended to each detail line. CONDICION and
                            ' CANTCUOTAS of the last processed row also end the consolidated line.
                            temp26 = CStr(dt.Rows(Filas).Item("CONDICION"))
                            temp27 = CStr(dt.Rows(Filas).Item("CANTCUOTAS"))
                            temp28 = CStr(dt.Rows(Filas).Item("NROTIMBRADO"))

                            'Para la Guarania
                            If TotalVentGs10 = 0 Then
                                If dt.Rows(Filas).Item("TOTALVENTGS10") <> 0 Or dt.Rows(Filas).Item("TOTALVENTDL10") <> 0 Then
                                    TotalVentGs10 = dt.Rows(Filas).Item("TOTALVENTGS10") + dt.Rows(Filas).Item("TOTALVENTDL10")
                                    TotalVentDL10 = dt.Rows(Filas).Item("TOTALIVAGS10") + dt.Rows(Filas).Item("TOTALIVADL10")
                                End If
                            End If

                            ' Unlike Exportar, sales and exempt amounts always go through
                            ' Funcion.Ajuste here. Only the two IVA fields of rows with another
                            ' CODMONEDA use Math.Round, which rounds midpoints to even, so 12.5
                            ' gives 12.
                            If dt.Rows(Filas).Item("CODMONEDA") = 2 Then
                                'PARA CONFIRMAR QUE NOS SALGA BIEN LAS SUMATORIA del importe bruto
                                TotalVentaIva10 = TotalVentaIva10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)
                                TotalVentaIva5 = TotalVentaIva5 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)
                                TotalIva10 = TotalIva10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)
                                TotalIva5 = TotalIva5 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)
                                TotalVentaExenta = TotalVentaExenta + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)

                                'PARA LOS CAMPOS DE EXPORTACION
                                temp17 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)                        '| 11
                                temp18 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)                          '| 12
                                temp19 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)                         '| 13
                                temp20 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)                           '| 14
                                temp21 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)                       '| 15

                            Else
                                temp17 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)                        '| 11
                                temp18 = Math.Round(dt.Rows(Filas).Item("TOTALIVA10"), 0)                                    '| 12
                                temp19 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)                         '| 13
                                temp20 = Math.Round(dt.Rows(Filas).Item("TOTALIVA5"), 0)                                     '| 14
                                temp21 = Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)                       '| 15
                                'PARA CONFIRMAR QUE NOS SALGA BIEN LAS SUMATORIA del importe bruto
                                TotalVentaIva10 = TotalVentaIva10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)
                                TotalVentaIva5 = TotalVentaIva5 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)
                                TotalIva10 = TotalIva10 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)
                                TotalIva5 = TotalIva5 + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)
                                TotalVentaExenta = TotalVentaExenta + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)
                            End If

                            ' A negative exempt amount is written as 0 after the running totals
                            ' above have already taken the negative value.
                            If CDec(temp21) < 0 Then
                                temp21 = "0"
                            End If
                            temp24 = CStr(dt.Rows(Filas).Item("CONDICIONVENTA"))
                            ' Row total as in Exportar: exempt, gravado 10, gravado 5, IVA 5 and
                            ' IVA 10 after the clamp.
                            temp22 = CStr(CDec(temp21) + CDec(temp17) + CDec(temp19) + CDec(temp20) + CDec(temp18))
                            temp13 = TxtMoneda9.Text
                            temp13 = Math.Round(CDec(temp13), 0)
                            ' Counted before the write decision, so rows folded into the
                            ' consolidated line count as exported.
                            Cont = Cont + 1
                            If Val(dt.Rows(Filas).Item("TIPO")) = 1 Then

                                ' Diferencia = (TotalVentGs10 + TotalVentDL10) - (TotalVentGs10 +
                                ' TotalIva5_), which reduces to TotalVentDL10 - TotalIva5_, where
                                ' TotalIva5_ is the Ajuste of 10% of TotalVentGs10. With 1000000
                                ' and 100050, and taking Ajuste's result as 100000, Diferencia is
                                ' 50 and the header amount drops by 50. It uses the values
                                ' captured up to this row, so it stays 0 when none were captured.
                                If Not TotalVentGs10 = 0 Then
                                    TotalIva5_ = Funcion.Ajuste((TotalVentGs10 * 10) / 100, 0)
                                    Diferencia = (TotalVentGs10 + TotalVentDL10) - (TotalVentGs10 + TotalIva5_)
                                    temp13 = CDec(temp13) - Diferencia
                                    temp13 = Math.Round(CDec(temp13), 0)
                                End If

                                ' Header line of 14 fields: the 13 header fields of Exportar
                                ' followed by temp25.
                                PrintLine(1, _
                                temp1.Trim & Chr(9) & _
                                temp2.Trim & Chr(9) & _
                                temp3.Trim & Chr(9) & _
                                temp4.Trim & Chr(9) & _
                                temp5.Trim & Chr(9) & _
                                temp6.Trim & Chr(9) & _
                                temp7.Trim & Chr(9) & _
                                temp8.Trim & Chr(9) & _
                                temp9.Trim & Chr(9) & _
                                temp10.Trim & Chr(9) & _
                                temp11.Trim & Chr(9) & _
                                temp12.Trim & Chr(9) & _
                                temp13.Trim & Chr(9) & _
                                temp25.Trim)
                            Else
                                ' Same fold-in rule as Exportar: TIPODOCUMENTO "0" or RUC
                                ' "44444401" goes to the consolidated sums instead of its own
                                ' line.
                                If Not temp14.Trim = "0" And Not temp6 = "44444401" Then
                                    ' Detail line of 16 fields: the 13 detail fields of Exportar
                                    ' plus CONDICION, CANTCUOTAS and NROTIMBRADO.
                                    PrintLine(1, _
                                    temp1.Trim & Chr(9) & _
                                    temp6.Trim & Chr(9) & _
                                    temp7.Trim & Chr(9) & _
                                    temp8.Trim & Chr(9) & _
                                    temp14.Trim & Chr(9) & _
                                    temp15.Trim & Chr(9) & _
                                    temp16.Trim & Chr(9) & _
                                    temp17.Trim & Chr(9) & _
                                    temp18.Trim & Chr(9) & _
                                    temp19.Trim & Chr(9) & _
                                    temp20.Trim & Chr(9) & _
                                    temp21.Trim & Chr(9) & _
                                    temp22 & Chr(9) & _
                                    temp26.Trim & Chr(9) & _
                                    temp27.Trim & Chr(9) & _
                                    temp28.Trim)

                                Else

                                    'CLIENTES VARIOS Y RETENCIONES(0)
                                    Sumatoria = 1
                                    Tempo = temp23

                                    ' Each sum takes one of temp17 to temp22 in order, so the
                                    ' consolidated columns line up with the detail columns.
                                    SumaExenta = SumaExenta + CDec(temp17)
                                    SumaIva10 = SumaIva10 + CDec(temp18)
                                    SumaIva5 = SumaIva5 + CDec(temp19)
                                    SumaExentaIva10 = SumaExentaIva10 + CDec(temp20)
                                    SumaExentaIva5 = SumaExentaIva5 + CDec(temp21)
                                    'consolidados de ventas
                                    CantidadRegistros = CantidadRegistros + CDec(temp22)
                                End If
                            End If
                        End If
                    Next
                End If

                '------------Para Zendenor--------
                If Sumatoria = 1 Then

                    ' Diferencia is taken once off the folded IVA 10 sum and once off the folded
                    ' total, matching the cut made to the header amount. With Diferencia 50, a
                    ' folded IVA 10 of 900 and a total of 9900 become 850 and 9850. If no header
                    ' row computed it, Diferencia is 0 and nothing changes.
                    SumaIva10 = SumaIva10 - Diferencia
                    CantidadRegistros = CantidadRegistros - Diferencia
                    ' Consolidated line of 15 fields plus a trailing tab. Its last two fields come
                    ' from temp26 and temp27 as left by the last row that passed the filter.
                    PrintLine(1, _
                                "2" & Chr(9) & _
                                "44444401" & Chr(9) & _
                                "7" & Chr(9) & _
                                "Importes Consolidados" & Chr(9) & _
                                "0" & Chr(9) & _
                                "0" & Chr(9) & _
                                TextBox2.Text.Trim & Chr(9) & _
                                SumaExenta & Chr(9) & _
                                SumaIva10 & Chr(9) & _
                                SumaIva5 & Chr(9) & _
                                SumaExentaIva10 & Chr(9) & _
                                SumaExentaIva5 & Chr(9) & _
                                CantidadRegistros & Chr(9) & _
                                temp26.Trim & Chr(9) & _
                                temp27.Trim & Chr(9))

                End If

                ' Closing, the progress reset, the result message and the button changes follow
                ' the same rules as in Exportar.
                FileClose(1)
                Me.Cursor = Cursors.Default
                Dim Espera As Long
                For Espera = 0 To 500000
                Next


                Label3.Visible = False
                ProgressBar1.Visible = False

                If dt.Rows.Count > 1 Then
                    If Cont = dt.Rows.Count Then
                        Mensaje("Se han exportado los " & TxtMoneda1.Text.Trim & " Registros cargados ", 50000)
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
                ProgressBar1.Visible = False   'Inicializado el progressbar
                Label3.Visible = False   'Inicializado el lbl de %
            End Try

        Catch exDir As Exception
            MsgBox("Error.." & Chr(13) & "Dirección de exportación no válida...", MsgBoxStyle.Critical, "Exportar")
            FileClose(1)
            TextBox3.Focus()
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
            Label3.Visible = False   'Inicializado el lbl de %
        End Try
    End Sub

    ''' <summary>
    ''' Shows the text in the WinPopup1 control under the title "Hechauka" and hides it on its own.
    ''' The text "0" shows nothing. intervalo goes to the auto-hide speed; callers pass 5000 for
    ''' prompts and 50000 after an export.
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

    ''' <summary>
    ''' Takes the month and the year with explicit format patterns, so the result is yyyyMM
    ''' whatever the regional short date format is. No return type is declared, so the result is an
    ''' Object.
    ''' </summary>
    Public Function FechaExportacion()
        Dim Dia, Mes, Año As String
        Dia = Now.ToString("dd")
        Mes = Now.ToString("MM")
        Año = Now.ToString("yyyy")
        ' Only the year and month are joined, so exports in the same month for the same company
        ' get the same file name, and the later export overwrites the earlier file.
        Return Año + Mes
    End Function

    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' limpiar runs before the captions are set and leaves only cmdCargar enabled, so the first
        ' action on the form is always a load.
        limpiar()
        Texto()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the form to its state before a load: the dates, the folder and the totals are
    ''' cleared. Exportar, the folder box, the folder button and Limpiar are disabled, Cargar is
    ''' enabled and RadioButton1 is selected. dt and DataGrid1 keep the previous load until the next
    ''' cmdCargar.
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
    ''' Sets the captions and tool tips; Label6 shows the company from EmpDescripcion.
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
    ''' Only digits, "*", "/", Enter, space and Backspace are accepted; any other key is swallowed.
    ''' A slash is appended before the typed key when the trimmed text has 2 or 5 characters,
    ''' unless that key is a slash or was rejected, building dd/mm/yyyy within MaxLength 10.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Caracteres As Object = "0123456789*/" & Chr(13) & " " & Chr(8)
        Dim Tabulador As Object = Chr(9)

        ' InStr returns 0 when the key is outside the accepted set, and KeyAscii 0 then marks the
        ' key as rejected for the steps below.
        If InStr(Caracteres, e.KeyChar) = 0 Then
            KeyAscii = 0
        End If

        ' Enter moves the focus to the end date box.
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If

        'EVALUANDO DOS DIAGONALES
        If (KeyAscii <> 8) And (KeyAscii <> 0) And (KeyAscii <> 47) And (TextBox1.Text.Trim.Length = 2 Or TextBox1.Text.Trim.Length = 5) Then
            TextBox1.AppendText("/")
        End If

        'EVALUANDO QUE INGRESE DIA ACTUAL
        If KeyAscii = Asc("*") Then
            TextBox1.Text = Now.ToShortDateString
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter, slash insertion and asterisk shortcut as TextBox1, except that Enter moves the
    ''' focus to cmdCargar.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim Caracteres As Object = "0123456789*/" & Chr(13) & " " & Chr(8)

        If InStr(Caracteres, e.KeyChar) = 0 Then
            KeyAscii = 0
        End If

        If KeyAscii = 13 Then
            cmdCargar.Focus()
        End If

        'EVALUANDO DOS DIAGONALES
        If (KeyAscii <> 8) And (KeyAscii <> 0) And (KeyAscii <> 47) And (TextBox2.Text.Trim.Length = 2 Or TextBox2.Text.Trim.Length = 5) Then
            TextBox2.AppendText("/")
        End If

        'EVALUANDO QUE INGRESE DIA ACTUAL
        If KeyAscii = Asc("*") Then
            TextBox2.Text = Now.ToShortDateString
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Up arrow (38) goes back to TextBox1, and Down arrow (40) goes on to cmdCargar.
        Select Case e.KeyCode
            Case 38
                TextBox1.Focus()
            Case 40
                cmdCargar.Focus()
        End Select
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Both Up (38) and Down (40) move to TextBox2, the only other date box.
        Select Case e.KeyCode
            Case 38
                TextBox2.Focus()
            Case 40
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub cmdDirección_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirección.Click
        BuscarDireccion()
    End Sub

    ''' <summary>
    ''' Shows the folder dialog rooted at My Computer. Only OK replaces TextBox3, so Cancel keeps
    ''' any folder already chosen. The warning appears only when the box is still empty afterwards.
    ''' </summary>
    Private Sub BuscarDireccion()
        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True
        If dlExportar.ShowDialog() = DialogResult.OK Then
            TextBox3.Text = dlExportar.SelectedPath
        End If
        If String.IsNullOrEmpty(TextBox3.Text) Then
            Mensaje("No ha Seleccionado directorio para exportar", 5000)
            Exit Sub
        Else
            Exit Sub
        End If
    End Sub

    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter jumps to cmdExportar. Other keys are typed normally, since only a Chr(0) character
        ' sets KeyAscii to 0.
        If KeyAscii = 13 Then
            cmdExportar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'Para permitir buscar directorio.. por medio de F9
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.F9 Then
            BuscarDireccion()
        End If
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Runs after the focus leaves TextBox1. A valid entry is rewritten through CDate, so it
        ' takes the regional short date format; an invalid entry gets the focus back and a
        ' warning.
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

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Same check and reformatting as TextBox1_Validated, applied to the end date.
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
        cmdSalir.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Checks in order that the start date is present, the end date is present, the start date is
    ''' valid and the end date is valid. The first failure warns, focuses that box and stops. After
    ''' that it checks for clients without RUC, loads dt, adjusts rows in place, and fills the
    ''' totals that ExportarCOPIA reads through TxtMoneda9.
    ''' </summary>
    Private Sub cmdCargar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.Click
        Dim TipoCompOriginal As String
        ' The running totals are Strings added through CDec. CDec of an unassigned String gives 0,
        ' so the first addition starts from zero.
        Dim TotalVentaExenta As String
        Dim TotalIva10 As String
        Dim TotalIva5 As String

        Dim Filas As Long
        Dim frmConfirma As frmConfirmaIntegracion

        'Sumas para los campos de Moneda basicos
        Dim TotalVenta5, TotalVenta10, TotalIva As String

        If TextBox1.Text.Trim.Length = 0 Then   'Fecha Desde
            TextBox1.Focus()
            Mensaje("Ingrese la Fecha Desde", 5000)
        Else

            If TextBox2.Text.Trim.Length = 0 Then    'Fecha Hasta
                TextBox2.Focus()
                Mensaje("Ingrese la Fecha Hasta", 5000)
            Else

                '------------Validación de la Fecha Desde---------------------
                If Not IsDate(TextBox1.Text.Trim) Then
                    Mensaje("Fecha Desde no Válida...", 5000)
                    TextBox1.Focus()
                Else

                    '-----------Validación de la Fecha Hasta---------------------
                    If Not IsDate(TextBox2.Text.Trim) Then
                        Mensaje("Fecha Hasta no Válida...", 5000)
                        TextBox2.Focus()
                    Else

                        If RadioButton1.Checked = True Then
                            TipoReporte = 1
                        Else
                            TipoReporte = 2
                        End If
                        ' The grid is detached and the old rows cleared before the check, so a
                        ' stopped load leaves no rows to export.
                        DataGrid1.DataSource = Nothing
                        dt.Rows.Clear()
                        frmConfirma = New frmConfirmaIntegracion()
                        ' Each returned row names a client without RUC. The list is shown in
                        ' frmConfirmaIntegracion, and the load stops whichever button closes the
                        ' dialog, so the RUC must be entered before Cargar is pressed again.
                        dtverificar = Exportacion.VerificaClientesRUC(EmpCodigo, TextBox1.Text, TextBox2.Text)
                        If dtverificar.Rows.Count > 0 Then
                            frmConfirma.Text = "Clientes"
                            frmConfirma.lblAtencion.Text = "Estos Clientes no poseen un RUC, debe ingresar el RUC de estos clientes..."
                            frmConfirma.dgSaldo.CaptionText = "Clientes"
                            frmConfirma.MakeStyleSaldo()
                            frmConfirma.dgSaldo.DataSource = dtverificar
                            frmConfirma.ShowDialog()
                            dt.Rows.Clear()
                            If frmConfirma.DialogResult = Windows.Forms.DialogResult.Cancel Then
                                frmConfirma.Dispose()
                            Else
                                frmConfirma.Dispose()
                            End If
                        Else
                            ' The wait cursor covers only the loader call.
                            Me.Cursor = Cursors.WaitCursor
                            'Para Zendenor

                            If OPCIONHECHAUKA = "1" Then
                                ' OPCIONHECHAUKA chooses the loader: "1" passes COMPROBANTESVENTAS
                                ' as well as IMPORTEMINIMO, while "2" passes only IMPORTEMINIMO.
                                ' With any other value dt keeps its cleared rows, and the no-sales
                                ' message follows.
                                dt = Exportacion.CargarLibroVentas221ZendenorCOPIA(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text, IMPORTEMINIMO, COMPROBANTESVENTAS)
                            ElseIf OPCIONHECHAUKA = "2" Then
                                dt = Exportacion.CargarLibroVentas221Robles(EmpCodigo, TipoReporte, TextBox1.Text, TextBox2.Text, IMPORTEMINIMO)
                            End If

                            Me.Cursor = Cursors.Default

                            ' An empty result keeps Exportar disabled and returns the focus to the
                            ' start date.
                            If dt.Rows.Count = 0 Then
                                Mensaje("No hay Ventas para exportar en el rango de Fecha ingresada", 5000)
                                TextBox1.Focus()
                                Exit Sub
                            Else

                                DataGrid1.DataSource = dt
                                For Filas = 0 To dt.Rows.Count - 1

                                    ' The TIPO 1 header row supplies the record count for
                                    ' TxtMoneda1 and the stored total MONTOTOTAL, and it takes no
                                    ' part in the sums.
                                    If CLng(dt.Rows(Filas).Item("TIPO")) = 1 Then
                                        If OPCIONHECHAUKA = "1" Then
                                            TipoCompOriginal = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                                        ElseIf OPCIONHECHAUKA = "2" Then
                                            TipoCompOriginal = CStr(dt.Rows(Filas).Item("CANTIDADREGISTROS"))
                                        End If
                                        TotalIva = CStr(dt.Rows(Filas).Item("MONTOTOTAL"))

                                    Else
                                        ' Same zero-amount filter as the export, so rows it skips
                                        ' add nothing to the totals.
                                        If Not ((CDec(dt.Rows(Filas).Item("TOTALVENTA10")) + CDec(dt.Rows(Filas).Item("TOTALIVA10")) + CDec(dt.Rows(Filas).Item("TOTALVENTA5")) + CDec(dt.Rows(Filas).Item("TOTALIVA5")) + CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) = 0) Or dt.Rows(Filas).Item("TIPO") = 1 Then

                                            ' Folds a negative exempt amount into gravado 10 and
                                            ' writes the result back into dt, where the export
                                            ' reads it. If gravado 10 is positive but smaller than
                                            ' the negative exempt, both become 0: 100 and -300
                                            ' give 0 and 0. If gravado 10 is larger, 1100 and -220
                                            ' give 1100 - 220 - Round(-20) = 900 and exempt 0. If
                                            ' both are equal in size, neither branch changes the
                                            ' row.
                                            If CDec(dt.Rows(Filas).Item("TOTALVENTA10")) > 0 And CDec(dt.Rows(Filas).Item("TOTALVENTA10")) < System.Math.Abs(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) And CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")) < 0 Then
                                                dt.Rows(Filas).Item("TOTALVENTA10") = "0"
                                                dt.Rows(Filas).Item("IMPORTEEXENTA") = "0"
                                            Else
                                                If CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")) < 0 And CDec(dt.Rows(Filas).Item("TOTALVENTA10")) > System.Math.Abs(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) Then
                                                    dt.Rows(Filas).Item("TOTALVENTA10") = CDec(dt.Rows(Filas).Item("TOTALVENTA10")) + CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")) - Math.Round((CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))) / 11, 0)
                                                    dt.Rows(Filas).Item("IMPORTEEXENTA") = "0"
                                                End If
                                            End If

                                            'CALCULOS PARA LA MONEDA BASICA
                                            If dt.Rows(Filas).Item("CODMONEDA") = 2 Then

                                                TotalVenta10 = CDec(TotalVenta10) + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA10")), 0)
                                                TotalVenta5 = CDec(TotalVenta5) + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALVENTA5")), 0)
                                                TotalVentaExenta = CDec(TotalVentaExenta) + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("IMPORTEEXENTA")), 0)
                                                TotalIva10 = CDec(TotalIva10) + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA10")), 0)
                                                TotalIva5 = CDec(TotalIva5) + Funcion.Ajuste(CDec(dt.Rows(Filas).Item("TOTALIVA5")), 0)
                                            Else
                                                TotalVenta10 = CDec(TotalVenta10) + CDec(dt.Rows(Filas).Item("TOTALVENTA10"))
                                                TotalVenta5 = CDec(TotalVenta5) + CDec(dt.Rows(Filas).Item("TOTALVENTA5"))
                                                TotalVentaExenta = CDec(TotalVentaExenta) + CDec(dt.Rows(Filas).Item("IMPORTEEXENTA"))
                                                TotalIva10 = CDec(TotalIva10) + CDec(dt.Rows(Filas).Item("TOTALIVA10"))
                                                TotalIva5 = CDec(TotalIva5) + CDec(dt.Rows(Filas).Item("TOTALIVA5"))
                                            End If

                                        End If
                                    End If
                                Next

                                ' TxtMoneda1 and TxtMoneda2 take the header row's count and stored
                                ' total, and TxtMoneda3 to TxtMoneda7 take the five sums.
                                TxtMoneda1.Text = TipoCompOriginal
                                TxtMoneda2.Text = TotalIva
                                TxtMoneda3.Text = TotalVenta10
                                TxtMoneda4.Text = TotalIva10
                                TxtMoneda5.Text = TotalVenta5
                                TxtMoneda6.Text = TotalIva5
                                TxtMoneda7.Text = TotalVentaExenta
                                ' TxtMoneda8 is the gap between the stored total and the sum of
                                ' the parts, and it is then taken off TxtMoneda2, so TxtMoneda2
                                ' ends equal to the sum of the parts. With a stored 1200 and parts
                                ' of 1150, TxtMoneda8 is 50, TxtMoneda2 becomes 1150, TxtMoneda8
                                ' is reset to 0 and TxtMoneda9 is 1150.
                                TxtMoneda8.Text = CDec(TotalIva) - (CDec(TotalVenta10) + CDec(TotalVenta5) + CDec(TotalVentaExenta) + CDec(TotalIva5) + CDec(TotalIva10))

                                'Esto era para que no se interfiera la sumatoria de los totales con el importe del total...
                                TxtMoneda2.Text = CDec(TxtMoneda2.Text) - CDec(TxtMoneda8.Text)
                                TxtMoneda8.Text = 0
                                ' ExportarCOPIA rounds this value and writes it as the header
                                ' amount, so any change to these sums changes the file's header.
                                TxtMoneda9.Text = CDec(TotalVenta10) + CDec(TotalVenta5) + CDec(TotalVentaExenta) + CDec(TotalIva5) + CDec(TotalIva10)
                                'Estos textos son los que se usan para exportar. Necesitamos que sean bien exacto
                                TxtMoneda1.TextoSQL(TxtMoneda1.Text)
                                TxtMoneda2.TextoSQL(TxtMoneda2.Text)
                                TxtMoneda3.TextoSQL(TxtMoneda3.Text)
                                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                                TxtMoneda5.TextoSQL(TxtMoneda5.Text)
                                TxtMoneda6.TextoSQL(TxtMoneda6.Text)
                                TxtMoneda7.TextoSQL(TxtMoneda7.Text)
                                TxtMoneda8.TextoSQL(TxtMoneda8.Text)

                                ' The single-row message counts dt rows; in every other case the
                                ' header's record count from TxtMoneda1 is shown.
                                If dt.Rows.Count = 1 Then
                                    Mensaje("Se ha cargado " & CStr(dt.Rows.Count) & " registro para exportar", 5000)
                                Else
                                    Mensaje("Se han cargado " & TxtMoneda1.Text.Trim & " registros para exportar", 5000)
                                End If
                                ' Enables the folder box, the folder button and Exportar and
                                ' disables Cargar, so only Limpiar can start a new load.
                                cmdExportar.Enabled = True
                                cmdCargar.Enabled = False
                                TextBox3.Enabled = True                 'Textbox de la Dirección de Exportación
                                cmdDirección.Enabled = True
                                TextBox3.Focus()

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub cmdExportar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        ' An empty folder box stops here. A non-empty one goes to ExportarCOPIA, where FileOpen
        ' decides whether the path is usable.
        If TextBox3.Text.Trim.Length = 0 Then
            Mensaje("No ha especificado una Dirección para la exportación", 5000)
            TextBox3.Focus()
        Else
            ExportarCOPIA()
        End If
    End Sub

    Private Sub cmdCargar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCargar.MouseLeave
        ' Resets the hover color that cmdCargar_MouseMove sets.
        cmdCargar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdCargar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCargar.MouseMove
        cmdCargar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExportar.MouseMove
        cmdExportar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub cmdExportar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportar.MouseLeave
        cmdExportar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.MouseLeave
        cmdLimpiar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdLimpiar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLimpiar.MouseMove
        cmdLimpiar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub _KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form. The form receives keys typed into its child controls only when
        ' its KeyPreview property is set.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
