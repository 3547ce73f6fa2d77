' Supports the entry of one sales record on the multi-account sales book form: it loads and
' applies the exchange quotes, checks cost centre, account and voucher codes against the database,
' and derives the totals from the amounts typed in. MonedaCotizacion binds the four quote radio
' buttons to a quote query, and their CheckedChanged handlers copy the chosen quote into
' TxtMoneda1 or TxtMoneda2. Enter and arrow keys move focus along a fixed chain of fields, and
' typing '*' in an amount field opens the tax calculator. Configuraciones reads window state,
' colours and two flags from an XML file next to the executable, and the Closing handler writes
' them back.
Imports System.ComponentModel
Imports Contabilidad.Principal
Imports TxtMoneda
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports SentLibroVentasMultiCuentas
Imports SentLibroVentas
Imports Funcion

Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    Private Sub MonedaCotizacion()
        Try
            Dim DsMoneda As New DataSet

            ' Fetches the quotes for the current company, the Tag of TextBox7 and the date typed
            ' in TextBox6, which is the date the warning below names.
            DsMoneda = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox7.Tag, TextBox6.Text)


            ' Clears old bindings first, because calling this a second time would otherwise add a
            ' second binding for the same Tag property and throw.
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()

            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()

            ' "Table.Cotizacion1Compra" is read from the table named Table in the DataSet, at its
            ' current row, so each radio button's Tag holds one quote column.
            rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.Cotizacion2Venta"))

            ' The Checked handlers copy a quote only while cmdGrabar is enabled, so the value is
            ' also copied here directly to fill both boxes in every case.
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            rbCotizacion2Compra.Checked = True
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            rbCotizacion2Compra.Checked = True
        
        Catch
            ' Any failure in the lookup or binding empties both boxes, so the Finally block below
            ' then shows the warning.
            TxtMoneda1.Text = ""
            TxtMoneda2.Text = ""
        Finally
            ' Finally always runs, so the warning appears whenever either box ends empty, whether
            ' an exception was caught or not.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox6.Text & " , por favor ingrese una")
            End If

        End Try

    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking. The copy is gated on cmdGrabar being
    ''' enabled; otherwise TxtMoneda1 keeps its value.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged

        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        End If
    End Sub


    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
       
        If cmdGrabar.Enabled = True Then
            TxtMoneda1.Text = rbCotizacion1Venta.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        End If
    End Sub


    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged

        If cmdGrabar.Enabled = True Then
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        End If

    End Sub


    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        If cmdGrabar.Enabled Then

            TxtMoneda2.Text = rbCotizacion2Venta.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        End If
    End Sub


    ''' <summary>
    ''' An empty field is accepted without a lookup. Otherwise the code is put in upper case and
    ''' looked up by NUMCENTRO, and its CODCENTRO is kept in Tag, with 0 meaning not found.
    ''' </summary>
    Private Sub TextBox17_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.Leave
        If TextBox17.Text.Length = 0 Then Exit Sub
        Dim CodCentro As Long
        TextBox17.Text = TextBox17.Text.ToUpper
        CodCentro = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, EmpCodigo)
        TextBox17.Tag = CodCentro
        ' A code that is not found keeps the Tag at 0 and sends focus back so the user must
        ' correct it.
        If CodCentro = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox17.Focus()
        Else
            Dim Descripcion As String = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, EmpCodigo)
        End If
    End Sub

    ''' <summary>
    ''' Sets both check boxes from the numeric text fields. Val turns non-numeric text into 0, so
    ''' such text unchecks them.
    ''' </summary>
    Sub Poner_Check()
        Dim num As Double = Val(txtGenerar.Text)

        ' Only 0 and 1 change FlatCheckBox1; any other value, such as 2 or 1.5, leaves it as it
        ' was.
        If num = 0 Then
            FlatCheckBox1.Checked = False
        ElseIf num = 1 Then
            FlatCheckBox1.Checked = True
        ElseIf num = 2 Then
           
        End If

        ' Any nonzero value checks CheckBox1, although TextBox22_TextChanged only treats exactly 1
        ' as checked.
        If Val(TextBox22.Text) = 0 Then
            CheckBox1.Checked = False
        Else
            CheckBox1.Checked = True
        End If

    End Sub

    Private Sub TxtConta2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated

        ' Skipped when cmdGrabar is disabled or the account is "0", which is the value this
        ' handler also resets to after a failed lookup.
        If cmdGrabar.Enabled = False Then Exit Sub
        If TxtConta2.Cuenta = "0" Then Exit Sub
        ' The account number is resolved to its CODPLANCUENTA id and kept in Tag; 0 means the
        ' account does not exist.
        TxtConta2.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Cuenta, EmpCodigo)
        If TxtConta2.Tag = 0 Then
            Mensaje("La cuenta contable no existe, Verifique!!!")

            TxtConta2.Cuenta = "0"
            TxtConta2.Text = ""

            TxtConta2.Mask = TxtConta2.Mask
            TxtConta2.Focus()
            Exit Sub
        Else
            ' sender is TxtConta2 here, so its Tag is the id just found; a zero ASENTABLE value
            ' marks an account that cannot take entries.
            Dim temp = Val(sentFuncion.Validar_Tabla("ASENTABLE", "PLANCUENTAS", "CODPLANCUENTA", sender.Tag, EmpCodigo))
            If temp = 0 Then
                Mensaje("La cuenta no es imputable, ingrese otra")
                sender.focus()
                Exit Sub
            End If
        End If
        ' temp_cuentaContable is only updated when the account exists and can take entries.
        temp_cuentaContable = TxtConta2.Cuenta
    End Sub

    ''' <summary>
    ''' Reads the exempt and taxed amounts into Importe_Exenta and Importe_Gravada, only while
    ''' cmdGrabar is enabled.
    ''' </summary>
    Public Function remplazo() As Object
        If cmdGrabar.Enabled = True Then
            ' A base of "0", a lone "," or a lone "-" counts as zero. Other text has any point
            ' turned into a comma before the implicit conversion, which follows the current
            ' culture.
            If TxtMoneda14.TxtMonedaBase = "0" Or TxtMoneda14.TxtMonedaBase = "," Or TxtMoneda14.TxtMonedaBase = "-" Then
                Importe_Exenta = 0
            Else
                Importe_Exenta = TxtMoneda14.TxtMonedaBase.Replace(".", ",")
            End If

            If TxtMoneda13.TxtMonedaBase = "0" Or TxtMoneda13.TxtMonedaBase = "," Or TxtMoneda13.TxtMonedaBase = "-" Then
                Importe_Gravada = 0
            Else
                Importe_Gravada = TxtMoneda13.TxtMonedaBase.Replace(".", ",")
            End If

        End If

    End Function

    ''' <summary>
    ''' Derives the exempt amount and the grand total from the taxed amount, the voucher total and
    ''' the tax, only while cmdGrabar is enabled.
    ''' </summary>
    Public Function totales()

        If cmdGrabar.Enabled = True Then
            Dim total_comprobante As Decimal
            Dim total_exentas As Decimal
            Dim total_iva As Decimal
            Dim gravada As Decimal
            Dim total As Decimal

            ' Each amount is read with the same rule as remplazo: "0", "," or "-" count as zero,
            ' and a point becomes a comma before conversion.
            If TxtMoneda3.TxtMonedaBase = "0" Or TxtMoneda3.TxtMonedaBase = "," Or TxtMoneda3.TxtMonedaBase = "-" Then
                gravada = 0
            Else
                gravada = TxtMoneda3.TxtMonedaBase.Replace(".", ",")
            End If
            If TxtMoneda4.TxtMonedaBase = "0" Or TxtMoneda4.TxtMonedaBase = "," Or TxtMoneda4.TxtMonedaBase = "-" Then
                total_comprobante = 0
            Else
                total_comprobante = TxtMoneda4.TxtMonedaBase.Replace(".", ",")
            End If
            If TxtMoneda5.TxtMonedaBase = "0" Or TxtMoneda5.TxtMonedaBase = "," Or TxtMoneda5.TxtMonedaBase = "-" Then
                total_iva = 0
            Else
                total_iva = TxtMoneda5.TxtMonedaBase.Replace(".", ",")
            End If

            If TxtMoneda8.TxtMonedaBase = "0" Or TxtMoneda8.TxtMonedaBase = "," Or TxtMoneda8.TxtMonedaBase = "-" Then
                total_exentas = 0
            Else
                total_exentas = TxtMoneda8.TxtMonedaBase.Replace(".", ",")
            End If

            ' The exempt amount is recomputed from the voucher total and the tax, so the value
            ' just read from TxtMoneda8 is replaced. Example: total 121 and tax 21 give exempt
            ' 100, written back to TxtMoneda8.
            total_exentas = total_comprobante - total_iva
            TxtMoneda8.TextoSQL(total_exentas)

            ' Both branches give the same total, gravada + exempt + tax; with gravada 0 and the
            ' figures above it is 0 + 100 + 21 = 121. Only for currency text "G" or "GS" is the
            ' tax also written back to TxtMoneda5.
            If TextBox7.Text.Trim <> "G" And TextBox7.Text.Trim <> "GS" Then
                total = gravada + total_exentas + total_iva
                TxtMoneda6.TextoSQL(total)
            Else
                total = gravada + total_exentas + total_iva
                TxtMoneda5.TextoSQL(total_iva)
                TxtMoneda6.TextoSQL(total)
            End If
        End If
    End Function

    Private Sub rbCotizacion2Compra_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rbCotizacion2Compra.KeyPress
        ' Enter (13) moves focus to the matching sale quote. The tecla = 0 check only catches a
        ' null character here, because this handler never zeroes tecla.
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            rbCotizacion2Venta.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    Private Sub rbCotizacion1Compra_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rbCotizacion1Compra.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            rbCotizacion1Venta.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus from TextBox18 to TextBox19, and from there to TextBox11.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox19.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox19_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox11.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the directory of the running assembly. Loading throws if the file is
    ''' missing, and an entry without a key or value attribute makes GetNamedItem return Nothing and
    ''' throws on .Value.
    ''' </summary>
    Public Sub Configuraciones()

        Dim assem As Assembly = Assembly.GetExecutingAssembly()
        Dim ls_ruta = assem.Location
        Dim Ruta As String = ls_ruta
        Ruta = System.IO.Path.GetDirectoryName(ls_ruta)

        Dim fl As New FileInfo(Ruta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(fl.FullName)

        Dim raiz As XmlNode
        Dim nodo As XmlNode
        raiz = doc("configuration")

        ' Looks only at the "add" children of the Usuario element under configuration; other
        ' elements there are skipped.
        For Each nodo In raiz("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCEstado" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCColor1" Then
                    ' ColorDesdeNombre gives an empty color with alpha 0 for an unknown name instead
                    ' of throwing.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCCargar" Then
                    ' CInt throws for a value that is not numeric.
                    CargarUltimo = CInt(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCMesDeTrabajo" Then
                    ' The string is compared with the number 1, so the text is converted to a
                    ' number first: "1" or "1.0" checks CheckBox5, and non-numeric text throws.
                    If nodo.Attributes.GetNamedItem("value").Value.ToString = 1 Then
                        CheckBox5.Checked = True
                    Else
                        CheckBox5.Checked = False
                    End If
                End If

            End If
        Next

    End Sub

  
    ''' <summary>
    ''' Writes the same entries back into ElriVo.xml and saves the whole document, so other keys and
    ''' sections are kept as they were loaded. Only entries already in the file are updated; a
    ''' missing key is not added.
    ''' </summary>
    Private Sub LibroVentasMulticuentas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim assem As Assembly = Assembly.GetExecutingAssembly()
        Dim ls_ruta = assem.Location
        Dim Ruta As String = ls_ruta
        Ruta = System.IO.Path.GetDirectoryName(ls_ruta)

        Dim fl As New FileInfo(Ruta & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(fl.FullName)

        Dim raiz As XmlNode
        Dim nodo As XmlNode
        raiz = doc("configuration")

        For Each nodo In raiz("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCEstado" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCColor1" Then
                    ' The colours are saved from the color1 and color2 fields, not read back from
                    ' TopLeftColor and BottomRightColor.
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCCargar" Then
                    ' The load flag is saved from CheckBox4, while Configuraciones loads it into
                    ' CargarUltimo.
                    If CheckBox4.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCMesDeTrabajo" Then
                    If CheckBox5.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If

                If nodo.Attributes.GetNamedItem("key").Value = "LibroVentaMCColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        doc.Save(fl.FullName)

    End Sub

    ''' <summary>
    ''' Forces a full repaint on every size change, so anything drawn from the form's size is
    ''' redrawn at once.
    ''' </summary>
    Private Sub LibroVentasMulticuentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()
    End Sub

    Private Sub Label18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.TextChanged
        ' A label is hidden while its text, trimmed, is empty or "0", and is shown for any other
        ' text.
        If Label18.Text.Trim = "0" Or Label18.Text.Trim = "" Then
            Label18.Visible = False
        Else
            Label18.Visible = True
        End If
    End Sub

    Private Sub Label19_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label19.TextChanged
        If Label19.Text.Trim = "0" Or Label19.Text.Trim = "" Then
            Label19.Visible = False
        Else
            Label19.Visible = True
        End If
    End Sub

    Private Sub Label20_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.TextChanged
        If Label20.Text.Trim = "0" Or Label20.Text.Trim = "" Then
            Label20.Visible = False
        Else
            Label20.Visible = True
        End If
    End Sub

    Private Sub CheckBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            cmdGrabar.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' CheckBox1 and TextBox22 keep each other in step. The loop ends because setting Checked to
    ''' the value it already has raises no further CheckedChanged.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            TextBox22.Text = 1
        Else
            TextBox22.Text = 0
        End If
    End Sub

    Private Sub TextBox22_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox22.TextChanged

        ' Only a value of exactly 1 checks the box. If the box is checked and the text becomes
        ' "2", the box unchecks and its handler rewrites the text to "0".
        If Val(TextBox22.Text.Trim) = 1 Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Checks for a duplicate voucher number only for non-ticket entries, when the field is not
    ''' empty and cmdGrabar is enabled with the caption "&amp;Grabar".
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If cbTicket.Checked Then Exit Sub
        If TextBox3.Text.Length = 0 Then Exit Sub

        If cmdGrabar.Enabled = False Then Exit Sub
        If cmdGrabar.Text <> "&Grabar" Then Exit Sub
        ' Looks up the number typed in TextBox3 together with the Tag of TextBox2 and the company;
        ' any count above zero means the voucher is already recorded.
        If LibroVentasMC.Existe_Comprobante(TextBox2.Tag, TextBox3.Text, EmpCodigo) > 0 Then
            Mensaje("Comprobante de Venta ya Existe")
            TextBox3.Focus()
        End If

    End Sub

   
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim c
        ' Allowed keys are the minus sign, point, comma, digits, Backspace (8) and Enter (13).
        ' InStr returns 0 for any other key, which sets tecla to 0 so the key is discarded below.
        c = "-.,0123456789" & Chr(8) & Chr(13)
        If InStr(c, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda2.Focus()
            End If
        End If

        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)

        ' Enter continues the chain TxtMoneda1 → TxtMoneda2 → TxtMoneda9 → TxtMoneda3 → TxtMoneda4
        ' → TxtMoneda5 → TxtMoneda6.
        If tecla = 13 Then
            TxtMoneda9.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)

        If tecla = 13 Then
            TxtMoneda3.Focus()
        End If
        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys step through a second chain: TxtMoneda9 ↔ TxtMoneda3 ↔ TxtMoneda4, and
    ''' TxtMoneda8 ↔ TxtMoneda5 ↔ TxtMoneda6 ↔ TxtMoneda7 → TxtConta1.
    ''' </summary>
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda9.Focus()
        End If
    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda6.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda8.Focus()
        End If
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown

        If e.KeyCode = Keys.Down Then
            TxtMoneda7.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda5.Focus()
        End If

    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtConta1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda6.Focus()
        End If

    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim c
        c = "-.,0123456789" & Chr(8) & Chr(13)
        If InStr(c, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda4.Focus()
            End If
        End If

        If tecla = 0 Then ' Anula la Tecla al Usuario
            e.Handled = True
        End If
    End Sub


    Private Sub TxtMoneda4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim c
        ' Same filter as TxtMoneda1, with '*' (42) also allowed; it opens the tax calculator.
        c = "-.,0123456789*" & Chr(8) & Chr(13)
        If InStr(c, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda5.Focus()
            End If
            If tecla = 42 Then
                Dim objMIVA As New frmmagicIVA
                ' The calculator receives the table it returned last time, from mIVA, so earlier
                ' entries reappear when it is opened again.
                objMIVA.mIva = mIVA
                objMIVA.Tag = CanDecimales
                'Importe total controla la cantidad de decimales del sistema
                objMIVA.ShowDialog()
                If objMIVA.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim resultado As Parametros
                    ' On OK the returned tax goes to TxtMoneda5 and the total to TxtMoneda4, and
                    ' the returned table is kept in mIVA for the next time.
                    resultado = objMIVA.ImporteTotal
                    TxtMoneda5.TextoText(resultado.TotalImpuesto)
                    TxtMoneda4.TextoText(resultado.TotalImporte)
                    mIVA = resultado.MagicIVATable
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here after its result has been read.
                objMIVA.Dispose()
            End If
        End If

        If tecla = 0 Then ' Anula la Tecla al Usuario

            e.Handled = True
        End If


    End Sub


    Private Sub TxtMoneda5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        Dim c
        c = "-.,0123456789*" & Chr(8) & Chr(13)
        If InStr(c, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TxtMoneda6.Focus()
            End If
            ' '*' here opens the same calculator and fills the same two fields as in TxtMoneda4,
            ' so either field can start it.
            If tecla = 42 Then
                Dim objMIVA As New frmmagicIVA
                objMIVA.mIva = mIVA
                objMIVA.ShowDialog()
                If objMIVA.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim resultado As Parametros
                    resultado = objMIVA.ImporteTotal
                    TxtMoneda5.TextoText(resultado.TotalImpuesto)
                    TxtMoneda4.TextoText(resultado.TotalImporte)
                    mIVA = resultado.MagicIVATable
                End If
                objMIVA.Dispose()
            End If
        End If

        If tecla = 0 Then ' Anula la Tecla al Usuario

            e.Handled = True
        End If

    End Sub

End Class
