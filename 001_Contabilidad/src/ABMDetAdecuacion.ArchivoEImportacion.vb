' Saves and loads report-layout models made of two DataTables, detAdecuacion for header rows and
' detalle for detail rows, and can also build such a model from the chart of accounts that
' inf.Cuentas returns. CreateMyFile turns both tables into '@'-separated text in RichTextBox1,
' with a '#@DETALLE#@' line between the two sections. SaveMyFile then writes every character of
' that text as a number XORed with a fixed key. cargar reverses this: it decodes the chosen file,
' writes the plain text to temp.gr in the application path, and reads it back line by line to
' rebuild both tables. ImportarFormatear walks the accounts by level and adds header rows whose
' symbols open and close totals, each linked to a detail row through a shared code.
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    Sub cargar()

        ' Both tables are cleared before the dialog opens, so they end up empty even when no file
        ' is loaded.
        detAdecuacion.Clear()
        detalle.Clear()
        Dim Letra As Char
        Dim contrasena As String
        Dim ptr As String
        Dim Caracter As Short
        Dim Clave As Short
        Dim Acumulador As String = ""

        'OTROS
        Dim cntTxt As Long = 0
        Dim i, J As Integer
        Dim K As Long
        Dim CodLinea, Columnas As Long
        Dim LineaNo As Integer
        Dim Desc, lin, nlin, simbolo, saldo As String
        Dim separador As Boolean = False

        ''''''''''''''''''''''''''''''''''''''''''
        'path
        ''''''''''''''''''''''''''''''''''''''''''
        Dim gsSystem As New Funcion.Sistema
        Dim Mipath As String = gsSystem.AppPath(False)
        ''''''''''''''''''''''''''''''''''''''''''

        OpenFileDialog1.Filter = "Archivos de PrivaLor (*.gr)|*.gr"

        OpenFileDialog1.ShowDialog()

        If OpenFileDialog1.FileName <> "" Then

            ' Any exception while decoding, writing the temporary file or parsing is caught by the
            ' bare Catch below and reported with the same opening-error message, for example CLng
            ' on a non-numeric code. Rows added before the failure stay in the tables.
            Try
                FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input, OpenAccess.Default)

                'cargar la clave para los informes grabados
                contrasena = "93"
                If contrasena = "" Then
                    Exit Sub
                Else
                    ptr = contrasena
                End If
                'pasarlo a un short
                Clave = CShort(ptr)

                ' Each number written by SaveMyFile is read back as a Short and XORed with the key
                ' to restore one character code. The decoded text builds up in Acumulador.
                While Not EOF(1)
                    Input(1, Caracter)
                    Letra = Chr(Caracter Xor Clave)
                    Acumulador = Acumulador & Letra
                End While

                FileClose(1)

                'Grabar el archivo cargado en el temporal
                Dim fs As Object

                fs = CreateObject("Scripting.FileSystemObject")
                If fs.FileExists(Mipath & "\temp.gr") = True Then File.Delete(Mipath & "\temp.gr")

                SaveFileDialog1.FileName = Mipath & "\temp.gr"

                ' The decoded text passes through RichTextBox1 and is written to temp.gr so that
                ' LineInput can read it back one line at a time.
                RichTextBox1.Text = Acumulador

                If SaveFileDialog1.FileName <> "" Then
                    FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output, OpenAccess.Default)
                    PrintLine(1, RichTextBox1.Text)
                    FileClose(1)
                End If

                RichTextBox1.Text = ""
                FileOpen(2, Mipath & "\temp.gr", OpenMode.Input, OpenAccess.Default)
                Do Until EOF(2)
                    lin = LineInput(2)
                    ' Lines before the marker are header rows. Because separador is never set back
                    ' to False, every line after the marker is handled as a detail row.
                    If lin = "#@DETALLE#@" Then separador = True

                    If separador = False Then
                        'codigo descripcion simbolo
                        J = 1
                        ' For a header line such as '5@Ventas@T', this loop takes CodLinea = 5
                        ' from the text before the first '@' and sets J to 2. J starts at 1, so
                        ' Substring(K, J) probes one character while searching.
                        For K = 0 To Len(lin) - 1
                            If lin.Substring(K, J) = "@" Then
                                CodLinea = CLng(lin.Substring(0, K))
                                J = K + 1
                                Exit For
                            End If
                        Next

                        ' This loop never exits early, so the last '@' decides the split: Desc
                        ' gets everything between the first and last '@' ('Ventas') and simbolo
                        ' everything after the last one ('T'). A line with no '@' keeps the
                        ' CodLinea, Desc and simbolo left by an earlier line.
                        For K = J To Len(lin) - 1
                            If lin.Substring(K, 1) = "@" Then
                                Desc = lin.Substring(J, K - J)
                                simbolo = lin.Substring(K + 1)
                            End If
                        Next
                        'cargar cabecera

                        Dim nLinea As Integer = detAdecuacion.Rows.Count + 1
                        Dim Rowx As DataRow = detAdecuacion.NewRow
                        Rowx.Item("Lin") = nLinea
                        detAdecuacion.Rows.Add(Rowx)

                        detAdecuacion.Rows(nLinea - 1).Item("Codigo") = CodLinea
                        detAdecuacion.Rows(nLinea - 1).Item("Descripcion") = Desc
                        detAdecuacion.Rows(nLinea - 1).Item("Simbolo") = simbolo

                    ElseIf lin <> "#@DETALLE#@" Then
                        If lin <> "" Then

                            'columnas codigo cuenta descripcion saldo simbolo
                            J = 1

                            ' Counting separators tells the two detail layouts apart. Five or more
                            ' '@' means the six-field line CreateMyFile writes,
                            ' Columna@Codigo@Cuenta@Descripcion@Saldo@Simbolo; four or fewer means
                            ' a line without the leading Columna field, which is parsed from
                            ' position 0.
                            Dim fin As Integer = 0
                            For i = 0 To lin.Length - 1
                                If lin.Substring(i, 1) = "@" Then fin = fin + 1
                            Next
                            If fin > 4 Then
                                For K = 0 To Len(lin) - 1
                                    If lin.Substring(K, J) = "@" Then
                                        Columnas = CLng(lin.Substring(0, K))
                                        J = K + 1
                                        ' In either layout i and J both end at the start of
                                        ' Codigo, so Substring(i, K - J) below takes the right
                                        ' length.
                                        i = J
                                        Exit For
                                    End If
                                Next
                            Else
                                i = 0
                                J = 0
                            End If

                            For K = i To Len(lin) - 1
                                If lin.Substring(K, 1) = "@" Then
                                    CodLinea = CLng(lin.Substring(i, K - J))
                                    J = K + 1
                                    Exit For
                                End If
                            Next

                            For K = J To Len(lin) - 1
                                If lin.Substring(K, 1) = "@" Then
                                    Desc = lin.Substring(J, K - J)
                                    J = K + 1
                                    Exit For
                                End If
                            Next

                            ' nlin first serves as the one-character probe. Only once the Saldo
                            ' field is found does it receive the final Simbolo field.
                            For K = J To Len(lin) - 1
                                nlin = lin.Substring(K, 1)

                                If nlin = "@" Then
                                    simbolo = lin.Substring(J, K - J)
                                    J = K + 1
                                    Exit For
                                End If
                            Next

                            For K = J To Len(lin) - 1
                                If lin.Substring(K, 1) = "@" Then
                                    saldo = lin.Substring(J, K - J)
                                    nlin = lin.Substring(K + 1)
                                    Exit For
                                End If
                            Next

                            ' Columnas is not reset per line. A line without the Columna field
                            ' reuses the last value parsed in this load, or 1 if none has been
                            ' parsed yet.
                            If Columnas = 0 Then Columnas = 1

                            'llenar el datagrid de detalles
                            Dim Row As DataRow = detalle.NewRow
                            detalle.Rows.Add(Row)
                            LineaNo = detalle.Rows.Count - 1
                            detalle.Rows(LineaNo).Item("Lin") = LineaNo + 1
                            detalle.Rows(LineaNo).Item("Codigo") = CodLinea
                            detalle.Rows(LineaNo).Item("Columna") = Columnas
                            ' Desc, simbolo and nlin fill Cuenta, Descripcion and Simbolo
                            ' respectively. Trim on a field that has not yet been assigned in this
                            ' load raises an exception, which ends the load through the Catch.
                            detalle.Rows(LineaNo).Item("Cuenta") = Desc.Trim
                            detalle.Rows(LineaNo).Item("Descripcion") = simbolo.Trim
                            detalle.Rows(LineaNo).Item("Saldo") = saldo.Trim
                            detalle.Rows(LineaNo).Item("Simbolo") = nlin.Trim
                        End If
                    End If
                    ' cntTxt counts every line read, including header lines, the marker and blank
                    ' lines.
                    cntTxt = cntTxt + 1
                Loop

                Mensaje("Se procesaron " & cntTxt & " Lineas")
            Catch
                Mensaje("Se ha producido un error abriendo el archivo.")
            Finally
                Try
                    ' Both file numbers are closed and the decoded temp.gr is removed whether or
                    ' not parsing succeeded. Errors in this cleanup are ignored.
                    FileClose(1, 2)
                    File.Delete(Mipath & "\temp.gr")
                Catch ex As Exception

                End Try
            End Try
        End If
    End Sub

    Sub SaveMyFile()

        ' CreateMyFile runs before the dialog, so RichTextBox1 holds the serialized tables even if
        ' the save is then cancelled.
        Call CreateMyFile()

        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.Title = "ElriVo guardar modelos de informes"
        SaveFileDialog1.Filter = "Archivos de PrivaLor (*.gr)|*.gr"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then

            Dim contraseña As String
            Dim Letra As Char
            Dim i, T As Integer
            Dim Clave As Short
            Dim ptr As String

            'cargar la clave para los informes grabados
            contraseña = "93"
            If contraseña = "" Then
                Exit Sub
            Else
                ptr = contraseña
            End If
            'pasarlo a un short
            Clave = CShort(ptr)
            T = Me.RichTextBox1.Text.Length

            'codificacion
            FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output, OpenAccess.Default)
            For i = 0 To T - 1
                Letra = Me.RichTextBox1.Text.Substring(i, 1)
                ' Each character is written with Print as the number Asc(Letra) Xor Clave. cargar
                ' restores it by XORing the number with the same key and applying Chr.
                Print(1, Asc(Letra) Xor Clave)
            Next
            FileClose(1)
        End If

    End Sub

    Sub CreateMyFile()

        Dim texto As String
        Dim i As Long
        Dim Columnas As Long

        ''''''''''''''''''''''''''''''''''''''''''''''''
        'CABECERA
        For i = 0 To detAdecuacion.Rows.Count - 1
            texto = texto & detAdecuacion.Rows(i).Item("Codigo") & "@" & detAdecuacion.Rows(i).Item("Descripcion") & "@" & detAdecuacion.Rows(i).Item("Simbolo") & vbCrLf
        Next
        texto = texto & "#@DETALLE#@" & vbCrLf

        ''''''''''''''''''''''''''''''''''''''''''''''''
        'DETALLE
        For i = 0 To detalle.Rows.Count - 1
            Try
                Columnas = Val(detalle.Rows(i).Item("Columna"))
            Catch
            End Try
            ' Writing Columna first gives every detail line five separators, which sends it
            ' through the six-field branch in cargar.
            texto = texto & detalle.Rows(i).Item("Columna") & "@" & detalle.Rows(i).Item("Codigo") & "@" & detalle.Rows(i).Item("Cuenta") & "@" & detalle.Rows(i).Item("Descripcion") & "@" & detalle.Rows(i).Item("Saldo") & "@" & detalle.Rows(i).Item("Simbolo") & vbCrLf
        Next

        RichTextBox1.Text = texto
    End Sub

    Private Sub CmdGrabar2_Click(sender As System.Object, e As System.EventArgs) Handles CmdGrabar2.Click
        SaveMyFile()
    End Sub

    Private Sub CmdAbrir3_Click(sender As System.Object, e As System.EventArgs) Handles CmdAbrir3.Click
        cargar()
    End Sub

    Private Sub cmdPlan2_Click(sender As System.Object, e As System.EventArgs) Handles cmdPlan2.Click
        Importar()
    End Sub

    ''' <summary>
    ''' Upper-cases the first character and each character that follows a space, and lower-cases the
    ''' rest, so 'CAJA y BANCOS' becomes 'Caja Y Bancos'. At fila = 0, Substring(-1, 1) throws and
    ''' the empty Catch swallows it; the fila = 0 test covers that character instead. An empty input
    ''' returns Nothing, because ptr is never assigned.
    ''' </summary>
    Private Function MayusculaInicial(ByVal temp As String) As String

        Dim fila As Long
        Dim T, ptr As String
        Dim Upercase As Boolean
        Upercase = True

        '        primera letra de cada palabra mayuscula y el resto minusculas
        For fila = 0 To Len(temp) - 1
            T = temp.Substring(fila, 1)

            Try
                If temp.Substring(fila - 1, 1) = " " And (temp.Substring(fila, 1) <> "A" Or temp.Substring(fila, 1) <> "a") And (temp.Substring(fila, 1) <> "por" Or temp.Substring(fila, 1) <> "POR") Then Upercase = True
            Catch ex As Exception

            End Try

            If Upercase = True Or fila = 0 Then
                ptr = ptr & T.ToUpper
                Upercase = False
            Else
                ptr = ptr & T.ToLower
            End If
        Next

        MayusculaInicial = ptr
    End Function

    ''' <summary>
    ''' The first pass over inf.Cuentas only counts rows, for the empty check and the progress step.
    ''' The query then runs again, because a SqlDataReader reads forward only once.
    ''' </summary>
    Private Sub ImportarFormatear()

        Dim inf As New TalnoTec.Informes

        Dim nReg As SqlDataReader = inf.Cuentas(Principal.EmpCodigo, 1, 2)
        Dim cn As Long
        While nReg.Read
            cn = cn + 1
        End While
        nReg.Close()

        If Val(cn) = 0 Then
            Mensaje("Uds no tiene un plan de cuentas! Imposible continuar")
        Else
            nReg = inf.Cuentas(Principal.EmpCodigo, 1, 2)

            ' The step is 100 / cn rounded to an integer, at least 1: 30 accounts give 3.33, so step 3 and the
            ' bar ends at 90.
            Dim incValue As Decimal = 100 / cn
            Me.ProgressBar2.Value = 0
            Me.ProgressBar2.Refresh()
            Me.ProgressBar2.Step = Math.Max(1, Convert.ToInt32(incValue))

            ' vectorCuenta is a stack of 'TOTAL <NAME>' labels with posicion as its count. A label
            ' is pushed when a '[' accumulator opens and popped to title the 'T' row written after
            ' its ']'. es and es2 are True only while a level-1 or level-2 accumulator is open, so
            ' every pop follows a push.
            Dim vectorCuenta(999999) As String
            Dim posicion As Integer = 0
            Dim jCta As Long
            Dim es, es2, cabezales As Boolean

            detAdecuacion.Clear()
            detalle.Clear()
            Dim sumador As Boolean = False

            ' Each header row gets the next jCta as its code, and each Detalles call reuses the
            ' code of the header just added, which links the detail row to it. Since the table
            ' starts empty, each header's Codigo equals its Lin.
            Do While nReg.Read

                Dim nro, nom As String

                nro = nReg.Item("numplancuenta")
                nom = nReg.Item("Desplancuenta")

                ' Level-4 rows are accounts written with 'F', and they set sumador. Level 3 opens
                ' a '(' total, while levels 2 and 1 open '[' accumulators. Before opening, each
                ' level closes what is open beneath it, innermost first: the ')' total, then the
                ' level-2 accumulator, and for level 1 also the level-1 accumulator.
                Select Case CInt(nReg.Item("NivelCuenta"))

                    Case 4
                        jCta = jCta + 1
                        nom = MayusculaInicial(nom)
                        Call Cabecera(jCta, nom, "F") 'flecha
                        Call Detalles(jCta, nro, 1, nom)
                        sumador = True 'imprimir sumas
                    Case 3
                        ' At most one ')' close is written here, because closing on sumador also
                        ' clears cabezales and so the second test is skipped.
                        If sumador Then
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Total", ")")
                            jCta = jCta + 1
                            Call Cabecera(jCta, "", "T")
                            sumador = False
                            cabezales = False
                        End If
                        If cabezales Then 'cerrar detalle anterior
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Total", ")")
                            jCta = jCta + 1
                            Call Cabecera(jCta, "", "T")
                            cabezales = False
                        End If
                        cabezales = True
                        jCta = jCta + 1
                        Call Cabecera(jCta, nom, "T")
                        Call Detalles(jCta, nro, 1, nom)
                        jCta = jCta + 1
                        nom = ">> Abrir Total"
                        Call Cabecera(jCta, nom, "(")

                    Case 2

                        If sumador Or cabezales Then 'cerrar detalle anterior
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Total", ")")
                            jCta = jCta + 1
                            Call Cabecera(jCta, "", "T")
                            sumador = False
                            cabezales = False
                        End If
                        'cerrar el acumulador anterior

                        If es2 Then
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Acumular Total", "]")
                            jCta = jCta + 1
                            posicion = posicion - 1
                            Call Cabecera(jCta, vectorCuenta(posicion), "T") 'el anterior al acumulador

                            es2 = False
                        End If

                        'imprimir el subtotal 1
                        jCta = jCta + 1
                        Call Cabecera(jCta, nom, "T")
                        Call Detalles(jCta, nro, 1, nom)

                        'abrir el nuevo acumulador
                        es2 = True
                        jCta = jCta + 1
                        Call Cabecera(jCta, ">> Abrir Acumular Total", "[")
                        vectorCuenta(posicion) = "TOTAL " & nom.ToUpper
                        posicion = posicion + 1

                    Case 1

                        If sumador Or cabezales Then 'cerrar detalle anterior
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Total", ")")
                            jCta = jCta + 1
                            Call Cabecera(jCta, "", "T")
                            sumador = False
                            cabezales = False
                        End If

                        'cerrar el acumulador anterior
                        If es2 Then
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Acumular Total", "]")
                            jCta = jCta + 1
                            posicion = posicion - 1
                            Call Cabecera(jCta, vectorCuenta(posicion), "T") 'el anterior al acumulador

                            es2 = False
                        End If
                        If es = True Then 'cerrar el acumulador anterior
                            jCta = jCta + 1
                            Call Cabecera(jCta, "<< Cerrar Acumular Total", "]")
                            jCta = jCta + 1
                            posicion = posicion - 1
                            Call Cabecera(jCta, vectorCuenta(posicion), "T") 'el anterior al acumulador

                            es = False
                        End If
                        'abrir el nuevo acumulador 
                        jCta = jCta + 1
                        ' Level 1 opens its accumulator before writing the title row, whereas
                        ' level 2 writes its title first and opens the accumulator after it.
                        Call Cabecera(jCta, ">> Abrir Acumular Total", "[")
                        vectorCuenta(posicion) = "TOTAL " & nom.ToUpper
                        posicion = posicion + 1
                        es = True

                        'poner el titulo
                        jCta = jCta + 1
                        Call Cabecera(jCta, nom, "T")
                        Call Detalles(jCta, nro, 1, nom)
                End Select

                Me.ProgressBar2.PerformStep()
            Loop
            nReg.Close()

            ' Closes whatever is still open after the last account. For levels 1 Activo, 2
            ' Corriente, 3 Caja and 4 Caja chica, the loop writes rows 1 '[', 2 'Activo' T, 3
            ' 'Corriente' T, 4 '[', 5 'Caja' T, 6 '(' and 7 'Caja Chica' F. These closes then add
            ' 8 ')', 9 blank T, 10 ']', 11 'TOTAL CORRIENTE' T, 12 ']' and 13 'TOTAL ACTIVO' T.
            If sumador Or cabezales Then 'cerrar detalle anterior
                jCta = jCta + 1
                Call Cabecera(jCta, "<< Cerrar Total", ")")
                jCta = jCta + 1
                Call Cabecera(jCta, "", "T")
                sumador = False
                cabezales = False
            End If

            'cerrar el acumulador anterior
            If es2 Then
                jCta = jCta + 1
                Call Cabecera(jCta, "<< Cerrar Acumular Total", "]")
                jCta = jCta + 1
                posicion = posicion - 1
                Call Cabecera(jCta, vectorCuenta(posicion), "T") 'el anterior al acumulador

                es2 = False
            End If

            If es = True Then 'cerrar el acumulador anterior
                jCta = jCta + 1
                Call Cabecera(jCta, "<< Cerrar Acumular Total", "]")
                jCta = jCta + 1
                posicion = posicion - 1
                Call Cabecera(jCta, vectorCuenta(posicion), "T") 'el anterior al acumulador

                es = False
            End If

            ' Shows the number of accounts counted in the first pass.
            Mensaje(cn)
        End If
    End Sub

    ''' <summary>
    ''' Lin is the 1-based position. The row is added first and then filled through index nLinea - 1,
    ''' which relies on rows only ever being appended.
    ''' </summary>
    Private Sub Cabecera(ByVal codigo As Long, ByVal descripcion As String, ByVal simbolo As String)

        'llenar el datagrid de cabecera
        Dim nLinea As Long = detAdecuacion.Rows.Count + 1
        Dim Rowx As DataRow = detAdecuacion.NewRow
        Rowx.Item("Lin") = nLinea
        detAdecuacion.Rows.Add(Rowx)

        detAdecuacion.Rows(nLinea - 1).Item("Codigo") = codigo
        detAdecuacion.Rows(nLinea - 1).Item("Descripcion") = descripcion
        detAdecuacion.Rows(nLinea - 1).Item("Simbolo") = simbolo

    End Sub

    ''' <summary>
    ''' Adds the detail row linked to header code codigo. Cuenta holds the account number, Saldo is
    ''' fixed at 'Actual', Simbolo is fixed at '+', and Lin is the row's 1-based position.
    ''' </summary>
    Private Sub Detalles(ByVal codigo As Long, ByVal cuenta As String, ByVal Columnas As Integer, ByVal descripcion As String)

        'llenar el datagrid de detalles
        Dim Row As DataRow = detalle.NewRow
        detalle.Rows.Add(Row)

        Dim LineaNo As Integer = detalle.Rows.Count - 1

        detalle.Rows(LineaNo).Item("Lin") = LineaNo + 1
        detalle.Rows(LineaNo).Item("Codigo") = codigo
        detalle.Rows(LineaNo).Item("Columna") = Columnas
        detalle.Rows(LineaNo).Item("Cuenta") = cuenta
        detalle.Rows(LineaNo).Item("Descripcion") = descripcion
        detalle.Rows(LineaNo).Item("Saldo") = "Actual"
        detalle.Rows(LineaNo).Item("Simbolo") = "+"

    End Sub

    Sub Importar()
        Dim Message As New frmMensaje
        Message.lblMensaje.Text = "Desea Importar las Cuentas del Activo, Pasivo y Patrimonio Neto para el Balance General desde su Plan de Cuentas Actual?"
        Message.ShowDialog()
        ' ImportarFormatear clears both tables before rebuilding them, so it runs only on a Yes
        ' answer; the dialog is disposed either way.
        If Message.DialogResult = DialogResult.Yes Then
            Call ImportarFormatear()
        End If
        Message.Dispose()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' One PerformStep runs per account with a rounded step. The bar is reset only when it
        ' shows exactly 100.
        If Me.ProgressBar2.Value = 100 Then Me.ProgressBar2.Value = 0
    End Sub

    Sub IrRow(ByVal grilla As DataGrid, ByVal filaActual As Long, ByVal Cual As Integer)
        grilla.CurrentRowIndex = filaActual - 1
        grilla.CurrentRowIndex = filaActual
        grilla.Select(filaActual)

        Select Case Cual
            ' Case 1 reads column 0 into Linea and column 1 into LineaCod from dgAdecuacion,
            ' whatever grid was passed, then clears detAdecuacion2 and reloads it through
            ' CargarLinea and CargarDetalle2. Any error is swallowed, leaving these fields as far
            ' as they were set.
            Case 1
                Try
                    Linea = dgAdecuacion.Item(filaActual, 0)
                    EstadoDetalle2 = 0
                    LineaCod = dgAdecuacion.Item(filaActual, 1)
                    dgAdecuacion.Select(filaActual)
                    detAdecuacion2.Clear()
                    Call CargarLinea()
                    Call CargarDetalle2()
                Catch ex As Exception

                End Try

            Case 2
                ' Case 2 uses the FilaElegida2 field, not the parameter, so it must be set before the
                ' call.
                LineaCod2 = FilaElegida2
                ' LineaCod2 receives the row index itself, while LineaDet2 takes the value in
                ' column 0 of that row.
                LineaDet2 = dgAdecuacion2.Item(FilaElegida2, 0)
                dgAdecuacion2.Select(FilaElegida2)
                Call CargarLinea2()

        End Select

    End Sub

End Class
