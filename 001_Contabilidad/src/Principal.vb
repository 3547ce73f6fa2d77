' Startup module for the accounting program. It fixes the date format, shows the login dialog, and
' reads user and company settings from ElriVo.XML beside the assembly. It then loads the company's
' configuration and fiscal parameters from database readers into public module fields that other
' code reads, and opens the main window. Configuraciones must run before the two database loaders,
' because both filter by the EmpCodigo it sets. The module also holds shared form helpers (popup
' messages, fonts and colours, Escape to close) and the conversion of an amount into Spanish
' words.
Imports System.Data.SqlClient
Imports System.Reflection
Module Principal
    Public CodigoBus, NumCodigoBus, DescripcionBus, NombreTablaBus As String
    ''' <summary>
    ''' Reader shared by CargarConfiguraciones and CargarParametrosContables; each one replaces it
    ''' and closes it in its own Finally, so the two must not run at the same time.
    ''' </summary>
    Dim dr As SqlDataReader
    Public UsuCodigo As Long
    Public UsuDescripcion, UsuPassword As String
    Public UsuNivel As Integer
    Public EmpCodigo As Long
    Public EmpDescripcion As String
    Public SucCodigo As Long
    Public SucDescripcion As String
    ''' <summary>
    ''' Checked by main after the main window closes; a value of 0 ends the process there.
    ''' </summary>
    Public Entrar As Long
    Public StringCadena As String = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789*" & vbBack & vbCr & " "
    Public NumSistemas As Integer = 1
    Public CodBuscar As String
    Public CodBuscarCuenta As String
    Public NumBuscarCuenta As Long
    Public MesDeTrabajo As Integer
    Public INICIOPERIODOFISCAL, FINPERIODOFISCAL As String
    Public funcion As New Funcion.Funcion
    Public Ver As VerInformes
    Public reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument

    ''' <summary>
    ''' NumerosEnPalabras looks for this character in a Format result, which uses the current
    ''' culture's decimal separator; when that separator is not a comma, no split is found and the
    ''' whole formatted text is taken as the integer part.
    ''' </summary>
    Private Const SEPARADOR_DECIMAL As String = ","
    Dim objConfiguracion As New SentConfiguracion.Configuracion
    Public CUEDIFCAMPAGO, NUMCUEDIFCAMPAGO, DESCUEDIFCAMPAGO As String
    Public CUEDIFCAMCOBRO, NUMCUEDIFCAMCOBRO, DESCUEDIFCAMCOBRO As String
    Public CANDECIMALESIMPORTE, CANDECIMALESCANTIDAD As String
    Public MONEDA1, MONEDA2 As String
    Public PRODUCTO1, PRODUCTO2, PRODUCTO3 As String
    Public CALCIVA, CALCDESC, PORCENDESC, COSTOPP, COSTOUC As String
    Public CONCOLOR1, CONCOLOR2, CONCOLOR3, CONCOLOR4, CONCOLOR5, CONCOLOR6, CONCOLOR7, CONCOLOR8, CONCOLOR9, CONCOLOR10 As String
    Public TAMANO1, TAMANO2, TAMANO3, TAMANO4, TAMANO5, TAMANO6, FORMATOFECHA, FECGRA As String
    Public CONCOMPRAS, CONVENTAS, CONCAJA, CONCOBROS, CONPAGOS, CONBANCOS, CONDEVO, CONTRANSFER, CONAJUSTE, CONTARJE, CONNDEBITO, CONNCREDITO, CONRETENPRO, CONRETENCLI As String
    Public Activo As Object
    Public Pasivo, Ingresos, Egresos, Resultados, Patrimonio, Futuro1, Futuro2 As Long
    Public ModuloCodigo, DesModulo As String
    Public COMPROBANTES, PROVEEDORES, COMPROBANTESVENTAS, IMPORTEMINIMO, OPCIONHECHAUKA As String

    Sub main()
        FechaCorta()
        ' Both forms are created before login; on a Retry the recursive call below creates fresh
        ' ones and reloads every setting, and each Retry adds one call level.
        Dim frmAcceso As New Contabilidad.Acceso
        Dim frmprincipal As New Contabilidad.MDIContabilidad2
        frmAcceso.ShowDialog()
        ' Must come before the two loaders, which read rows for the EmpCodigo taken from the XML
        ' file.
        Configuraciones()
        CargarConfiguraciones()
        CargarParametrosContables()
        frmprincipal.Text = "Empresa = " & EmpDescripcion & " - " & "Sucursal = " & SucDescripcion
        frmprincipal.ShowDialog()
        ' Cambiar de Empresa closed the main window: log in again, into a new main window.
        If frmprincipal.DialogResult = System.Windows.Forms.DialogResult.Retry Then
            frmprincipal.Dispose()
            main()
        End If
        ' The check runs again in each outer level after a recursive main returns; End stops the
        ' process at once rather than returning.
        If Entrar = 0 Then
            End
        End If
    End Sub
    ''' <summary>
    ''' The forms write dates in the culture's short date and cut them at the places of dd/MM/yyyy,
    ''' the short date of es-PY on Windows; Mono's es-PY writes d/M/yyyy, so the program takes dd/MM/yyyy.
    ''' </summary>
    Sub FechaCorta()
        ' Clone gives a writable copy; setting the pattern on it and assigning it back changes the
        ' short date only for this thread.
        Dim cultura As Globalization.CultureInfo = CType(Threading.Thread.CurrentThread.CurrentCulture.Clone(), Globalization.CultureInfo)
        cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Threading.Thread.CurrentThread.CurrentCulture = cultura
    End Sub
    ''' <summary>
    ''' Every row is read and each overwrites the fields, so the last row wins; with no rows the
    ''' fields keep their earlier values (Nothing on first run). A NULL column fails the String
    ''' conversion, and the error is swallowed: fields before it hold the new row, fields after it
    ''' keep old values.
    ''' </summary>
    Sub CargarConfiguraciones()
        Try
            dr = objConfiguracion.BuscarConfiguracion(EmpCodigo)
            Try
                Do While dr.Read
                    MONEDA1 = dr.Item("MONEDA1")
                    MONEDA2 = dr.Item("MONEDA2")
                    CANDECIMALESIMPORTE = dr.Item("CANDECIMALESIMPORTE")
                    CANDECIMALESCANTIDAD = dr.Item("CANDECIMALESCANTIDAD")
                    PRODUCTO1 = dr.Item("PRODUCTO1")
                    FORMATOFECHA = dr.Item("FORMATOFECHA")
                    PRODUCTO2 = dr.Item("PRODUCTO2")
                    PRODUCTO3 = dr.Item("PRODUCTO3")
                    CALCIVA = dr.Item("CALCIVA")
                    CALCDESC = dr.Item("CALCDESC")
                    COSTOPP = dr.Item("COSTOPP")
                    CONCOLOR1 = dr.Item("COLOR1")
                    CONCOLOR2 = dr.Item("COLOR2")
                    CONCOLOR3 = dr.Item("COLOR3")
                    CONCOLOR4 = dr.Item("COLOR4")
                    CONCOLOR5 = dr.Item("COLOR5")
                    CONCOLOR6 = dr.Item("COLOR6")
                    CONCOLOR7 = dr.Item("COLOR7")
                    CONCOLOR8 = dr.Item("COLOR8")
                    CONCOLOR9 = dr.Item("COLOR9")
                    CONCOLOR10 = dr.Item("COLOR10")
                    TAMANO1 = dr.Item("TAMANO1")
                    TAMANO2 = dr.Item("TAMANO2")
                    TAMANO3 = dr.Item("TAMANO3")
                    TAMANO4 = dr.Item("TAMANO4")
                    TAMANO5 = dr.Item("TAMANO5")
                    TAMANO6 = dr.Item("TAMANO6")
                    CONCOMPRAS = dr.Item("CONCOMPRAS")
                    CONVENTAS = dr.Item("CONVENTAS")
                    CONCAJA = dr.Item("CONCAJA")
                    CONCOBROS = dr.Item("CONCOBROS")
                    CONPAGOS = dr.Item("CONPAGOS")
                    CONBANCOS = dr.Item("CONBANCOS")
                    CONDEVO = dr.Item("CONDEVO")
                    CONTRANSFER = dr.Item("CONTRANSFER")
                    CONAJUSTE = dr.Item("CONAJUSTE")
                    CONTARJE = dr.Item("CONTARJE")
                    CONNDEBITO = dr.Item("CONNDEBITO")
                    CONNCREDITO = dr.Item("CONNCREDITO")
                    CONRETENPRO = dr.Item("CONRETENPRO")
                    CONRETENCLI = dr.Item("CONRETENCLI")
                    CUEDIFCAMPAGO = dr.Item("CUEDIFCAMPAGO")
                    CUEDIFCAMCOBRO = dr.Item("CUEDIFCAMCOBRO")
                    ' The column names differ from the field names here: the NUMDIF and DESDIF
                    ' columns fill the NUMCUEDIF and DESCUEDIF fields.
                    NUMCUEDIFCAMPAGO = dr.Item("NUMDIFCAMPAGO")
                    NUMCUEDIFCAMCOBRO = dr.Item("NUMDIFCAMCOBRO")
                    DESCUEDIFCAMPAGO = dr.Item("DESDIFCAMPAGO")
                    DESCUEDIFCAMCOBRO = dr.Item("DESDIFCAMCOBRO")
                Loop
            Catch ex As Exception

            Finally
                ' Runs even when reading fails part-way. If the lookup itself threw, the inner
                ' block is never reached, and the outer Catch absorbs the failure.
                dr.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as CargarConfiguraciones; the last row's MES, INICIO and FIN win, and an
    ''' unreadable value is silently left as before.
    ''' </summary>
    Sub CargarParametrosContables()
        Dim objParametros As New SentParametros.ConParametros
        Try
            dr = objParametros.BuscarParametro(EmpCodigo)
            Try
                Do While dr.Read
                    MesDeTrabajo = dr.Item("MES")
                    INICIOPERIODOFISCAL = dr.Item("INICIO")
                    FINPERIODOFISCAL = dr.Item("FIN")
                Loop
            Catch ex As Exception

            Finally
                dr.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Takes the add elements under configuration/Usuario and copies each value whose key is known;
    ''' unknown keys and non-add nodes such as XML comments are ignored, and a repeated key keeps
    ''' its last value. Nothing here catches errors, so a missing file, a missing element or a
    ''' non-numeric code stops startup.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyAssembly = Reflection.Assembly.GetExecutingAssembly
        Dim info = MyAssembly.Location
        Dim path As String
        path = info
        ' The file is looked up in the folder of the running assembly, not the current directory.
        path = System.IO.Path.GetDirectoryName(info)
        Dim file As New System.IO.FileInfo(path & "\ElriVo.XML")
        Dim MyXmlDocument As New Xml.XmlDocument
        MyXmlDocument.Load(file.FullName)
        Dim Node As Xml.XmlNode
        For Each Node In MyXmlDocument("configuration")("Usuario")
            If Node.Name = "add" Then
                If Node.Attributes.GetNamedItem("key").Value = "UsuCodigo" Then
                    ' Implicit conversion of the attribute text to Long; "12" gives 12, while text
                    ' that is not a number throws.
                    UsuCodigo = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "UsuDescripcion" Then
                    UsuDescripcion = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "UsuNivel" Then
                    UsuNivel = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "EmpCodigo" Then
                    EmpCodigo = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "EmpDescripcion" Then
                    EmpDescripcion = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "SucCodigo" Then
                    SucCodigo = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "SucDescripcion" Then
                    SucDescripcion = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "ComprobantesH" Then
                    COMPROBANTES = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "ProveedoresH" Then
                    PROVEEDORES = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "ImporteMinimo" Then
                    IMPORTEMINIMO = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "OpcionHechauka" Then
                    OPCIONHECHAUKA = Node.Attributes.GetNamedItem("value").Value
                End If
                If Node.Attributes.GetNamedItem("key").Value = "ComprobantesVentasH" Then
                    COMPROBANTESVENTAS = Node.Attributes.GetNamedItem("value").Value
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows a non-empty message in the given form's popup, as the forms' own Mensaje does; a
    ''' form with no popup (Nothing) gets it in a message box.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String, ByVal popup As WinPopup.WinPopup)
        ' Null, empty or blank-only text shows nothing at all.
        If mensaje_a_desplegar Is Nothing OrElse mensaje_a_desplegar.Trim.Length = 0 Then Exit Sub
        If popup Is Nothing Then
            MsgBox(mensaje_a_desplegar, MsgBoxStyle.Information, "ElriVo")
            Exit Sub
        End If
        ' Brought to the front so the popup is not hidden behind other controls on the form.
        popup.BringToFront()
        With popup
            .WinPopupAutoShow = True
            .WinPopupTitulo = "ElriVo"
            .WinPopupMensaje = mensaje_a_desplegar
            .WinPopupGosthSpeed = 25
            .WinPopupGosth = True
            .WinPopupAutoHide = True
        End With
    End Sub

    ''' <summary>
    ''' Fonts and colours of the configuration for the direct children of elControl, and Escape
    ''' to close the form from any of them, as the forms' own AsignarEventos does.
    ''' </summary>
    Public Sub AsignarEventos(ByVal elControl As Control)
        ' The configured size strings are converted implicitly to Single and raised by a quarter
        ' point, so a TAMANO1 of "8" gives 8.25.
        Dim letra1, letra2, letra3 As Single
        letra1 = TAMANO1 + 0.25
        letra2 = TAMANO2 + 0.25
        letra3 = TAMANO3 + 0.25
        Dim control As Control
        ' Only direct children are styled and hooked; controls inside a GroupBox or Panel are not
        ' visited. Each call adds another Escape handler.
        For Each control In elControl.Controls
            AddHandler control.KeyPress, AddressOf Salir
            ' Matching is by exact runtime type name, so a subclass with another name gets no
            ' styling; TxtConta is matched by name, like the built-in controls.
            If control.GetType().Name = "TextBox" Or control.GetType().Name = "RadioButton" Or control.GetType().Name = "TxtConta" Or control.GetType().Name = "ComboBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(funcion.ColorRed(CONCOLOR1), funcion.ColorGreen(CONCOLOR1), funcion.ColorBlue(CONCOLOR1))
            End If
            ' Labels and group boxes use size 2 and colour 2, check boxes use size 1 with colour
            ' 4, and buttons use size 3 with colour 3.
            If control.GetType().Name = "Label" Or control.GetType().Name = "GroupBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(funcion.ColorRed(CONCOLOR2), funcion.ColorGreen(CONCOLOR2), funcion.ColorBlue(CONCOLOR2))
            End If
            If control.GetType().Name = "CheckBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(funcion.ColorRed(CONCOLOR4), funcion.ColorGreen(CONCOLOR4), funcion.ColorBlue(CONCOLOR4))
            End If
            If control.GetType().Name = "Button" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(funcion.ColorRed(CONCOLOR3), funcion.ColorGreen(CONCOLOR3), funcion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape. A form that closes itself on Escape (KeyPreview) has gone by now, and the control has no form.
        If Asc(e.KeyChar) = 27 AndAlso CType(sender, Control).FindForm() IsNot Nothing Then CType(sender, Control).FindForm().Close()
    End Sub
    ''' <summary>
    ''' Val reads only a point as the decimal mark and stops at any other character, so "1234.5" is
    ''' 1234.5 but "1234,5" is 1234. With a comma culture, 1234.5 formats as "1234,50", giving
    ''' Entero "1234" and Decimal "50". With Moneda "Pesos" the result is "Mil Doscientos Treinta y
    ''' Cuatro Pesos con Cincuenta Centavos".
    ''' </summary>
    Function NumerosEnPalabras(ByVal Number As String, ByVal Moneda As String) As String
        Dim PalabrasEnDecimal As String, EnteroEnPalabras As String, DecimalEnPalabras As String
        Dim BreakPoint As Integer
        ' Convierte el numero con 2 decimales y guarda en
        ' una variable
        PalabrasEnDecimal = Format(Val(Number), "0.00")
        ' Busca el separador decimal
        BreakPoint = InStr(PalabrasEnDecimal, SEPARADOR_DECIMAL)

        If BreakPoint Then
            EnteroEnPalabras = Left(PalabrasEnDecimal, BreakPoint - 1) ' EnteroEnPalabras contiene la parte entera
            DecimalEnPalabras = Left(Mid(PalabrasEnDecimal, BreakPoint + 1, 2), 2) ' DecimalEnPalabras contiene solo los 2 decimales
        Else
            EnteroEnPalabras = PalabrasEnDecimal
            DecimalEnPalabras = ""
        End If

        ' An integer part of zero still names the currency, as "Cero Pesos ...".
        If EnteroEnPalabras = "0" Or EnteroEnPalabras = "" Then
            PalabrasEnDecimal = "Cero "
        Else
            ' Visualiza el entero
            If Len(EnteroEnPalabras) > 7 Then
                ' With more than seven digits, the millions and the last six digits are spelled
                ' separately; for "12345678" this gives "Doce Millones Trescientos Cuarenta y
                ' Cinco Mil Seiscientos Setenta y Ocho".
                PalabrasEnDecimal = IntNumToSpanish(Val(Left(EnteroEnPalabras, Len(EnteroEnPalabras) - 6))) + "Millones " + IntNumToSpanish(Val(Right(EnteroEnPalabras, 6)))
            Else
                PalabrasEnDecimal = IntNumToSpanish(Val(EnteroEnPalabras))
            End If
        End If

        ' Exact millions take "de" before the currency: 2000000 gives "Dos Millones de Pesos", and
        ' 1000000 gives "Un Millón de Pesos".
        If Right(PalabrasEnDecimal, 9) = "Millones " Or Right(PalabrasEnDecimal, 7) = "Millón " Then PalabrasEnDecimal = PalabrasEnDecimal + "de "
        ' Only a bare one takes the singular, so 1 gives "Un Peso" and, with "Dolares", "Un
        ' Dolar".
        If PalabrasEnDecimal = "Un " OrElse PalabrasEnDecimal = "Una " Then
            PalabrasEnDecimal = PalabrasEnDecimal & Singular(Moneda)
        Else
            PalabrasEnDecimal = PalabrasEnDecimal + Moneda
        End If
        PalabrasEnDecimal = PalabrasEnDecimal & " "
        If Val(DecimalEnPalabras) <> 0 Then
            DecimalEnPalabras = "con " + IntNumToSpanish(Val(DecimalEnPalabras)) + "Centavos"
        Else
            DecimalEnPalabras = "con Cero Centavos"
        End If
        Return (Trim(PalabrasEnDecimal + DecimalEnPalabras))
    End Function
    ''' <summary>
    ''' Spells a whole number, most significant digit first. Each digit is turned into its place
    ''' value (digit followed by zeros) and named by EvalPart, skipping zeros. The string passes are
    ''' then applied in order; each relies on the word shapes the one before it left.
    ''' </summary>
    Function IntNumToSpanish(ByVal numero As Long) As String
        Dim numstr As String, Sp_Num_Parte As String = "", Sp_Num As String
        Dim Len_Num As Integer
        Dim PartPtr As Integer
        Dim ptr As Integer

        numstr = CStr(numero)
        Len_Num = Len(numstr)
        ' Contruye el número en Español: parte de derecha a izquierda
        For PartPtr = Len_Num To 1 Step -1
            ' For 1234 this yields "Mil Doscientos Treinta Cuatro ", which the later passes turn
            ' into "Mil Doscientos Treinta y Cuatro ".
            Sp_Num_Parte = EvalPart(Val(Mid(numstr, Len_Num - PartPtr + 1, 1) + CloneChain(PartPtr - 1, "0")))
            If Sp_Num_Parte <> "Cero" Then
                Sp_Num = Sp_Num & Sp_Num_Parte & " "
            End If
        Next PartPtr

        ' A thousands digit of 1 after another thousands word leaves "Mil Mil": 11000 gives "Diez
        ' Mil Mil ", this makes it "Diez Un Mil ", and the 11 to 29 replacements then turn it into
        ' "Once Mil ".
        ReplaceAll(Sp_Num, " Mil Mil", " Un Mil")

        ' Removes every "Mil " but the last one.
        Do
            ptr = InStr(Sp_Num, "Mil ")
            If ptr Then
                If InStr(ptr + 1, Sp_Num, "Mil ") Then
                    ReplaceStringFrom(Sp_Num, "Mil ", "", ptr)
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        ' Translates "Cien" into "Ciento" if other digits follow.
        ptr = 0
        Do
            ptr = InStr(ptr + 1, Sp_Num, "Cien ")
            If ptr Then
                Sp_Num_Parte = Left(Mid(Sp_Num, ptr + 5), 1)
                ' "Cien" stays when followed by Mil or Millón, or when it ends the text: 100000 is
                ' "Cien Mil", while 101 becomes "Ciento Un".
                If Sp_Num_Parte = "M" Or Sp_Num_Parte = "" Then
                Else
                    ReplaceStringFrom(Sp_Num, "Cien", "Ciento", ptr)
                End If
            End If
        Loop While ptr

        ' Joins the words for 11 to 29
        ReplaceAll(Sp_Num, "Diez Un", "Once")
        ReplaceAll(Sp_Num, "Diez Dos", "Doce")
        ReplaceAll(Sp_Num, "Diez Tres", "Trece")
        ReplaceAll(Sp_Num, "Diez Cuatro", "Catorce")
        ReplaceAll(Sp_Num, "Diez Cinco", "Quince")
        ReplaceAll(Sp_Num, "Diez Seis", "Dieciseis")
        ReplaceAll(Sp_Num, "Diez Siete", "Diecisiete")
        ReplaceAll(Sp_Num, "Diez Ocho", "Dieciocho")
        ReplaceAll(Sp_Num, "Diez Nueve", "Diecinueve")
        ReplaceAll(Sp_Num, "Veinte Un", "Veintiun")
        ReplaceAll(Sp_Num, "Veinte Dos", "Veintidos")
        ReplaceAll(Sp_Num, "Veinte Tres", "Veintitres")
        ReplaceAll(Sp_Num, "Veinte Cuatro", "Veinticuatro")
        ReplaceAll(Sp_Num, "Veinte Cinco", "Veinticinco")
        ReplaceAll(Sp_Num, "Veinte Seis", "Veintiseís")
        ReplaceAll(Sp_Num, "Veinte Siete", "Veintisiete")
        ReplaceAll(Sp_Num, "Veinte Ocho", "Veintiocho")
        ReplaceAll(Sp_Num, "Veinte Nueve", "Veintinueve")

        ' A text starting with Mil or Millón came from a leading 1, which gets its "Un" here.
        If Left(Sp_Num, 1) = "M" Then Sp_Num = "Un " & Sp_Num
        ' A leading "Un Mil " loses its "Un ", so 1500 reads "Mil Quinientos" while 1500000 keeps
        ' "Un Millón".
        If Left(Sp_Num, 7) = "Un Mil " Then Sp_Num = Mid(Sp_Num, 4)

        ' Puts "y" between a tens word ending in "a" (Treinta to Noventa) and a following word,
        ' except before Mil or Millón. For example, "Cuarenta Cinco" becomes "Cuarenta y Cinco"
        ' but "Cuarenta Mil" is left alone. The "*" holds the word's final "a" until the next
        ' replacement turns it back.
        For PartPtr = Asc("A") To Asc("X")
            If PartPtr <> Asc("M") Then _
            ReplaceAll(Sp_Num, "a " & Chr(PartPtr), "* y " & Chr(PartPtr))
        Next PartPtr
        ReplaceAll(Sp_Num, "*", "a")
        Return (Sp_Num)

    End Function
    ''' <summary>
    ''' Exact units, tens, hundreds, 1000 and 1000000 are named directly. Any other value is divided
    ''' by 1000 until it matches, and the number of divisions picks the suffix: 40000 goes to 40 and
    ''' gives "Cuarenta Mil", 2000000 goes to 2 and gives "Dos Millones". Zero gives "Cero", which
    ''' the caller skips.
    ''' </summary>
    Private Function EvalPart(ByVal x As Long) As String
        Dim tStr As String
        Dim Unit As Integer

        Do
            Select Case x
                Case 0 : tStr = "Cero"
                Case 1 : tStr = "Un"
                Case 2 : tStr = "Dos"
                Case 3 : tStr = "Tres"
                Case 4 : tStr = "Cuatro"
                Case 5 : tStr = "Cinco"
                Case 6 : tStr = "Seis"
                Case 7 : tStr = "Siete"
                Case 8 : tStr = "Ocho"
                Case 9 : tStr = "Nueve"
                Case 10 : tStr = "Diez"
                Case 20 : tStr = "Veinte"
                Case 30 : tStr = "Treinta"
                Case 40 : tStr = "Cuarenta"
                Case 50 : tStr = "Cincuenta"
                Case 60 : tStr = "Sesenta"
                Case 70 : tStr = "Setenta"
                Case 80 : tStr = "Ochenta"
                Case 90 : tStr = "Noventa"
                Case 100 : tStr = "Cien"
                Case 200 : tStr = "Doscientos"
                Case 300 : tStr = "Trescientos"
                Case 400 : tStr = "Cuatrocientos"
                Case 500 : tStr = "Quinientos"
                Case 600 : tStr = "Seiscientos"
                Case 700 : tStr = "Setecientos"
                Case 800 : tStr = "Ochocientos"
                Case 900 : tStr = "Novecientos"
                Case 1000 : tStr = "Mil"
                Case 1000000 : tStr = "Millón"
            End Select

            If tStr = "" Then
                Unit = Unit + 1
                x = x / 1000
                If x = 0 Then Unit = 0
            Else
                Exit Do
            End If
        Loop While Unit <> 0

        EvalPart = tStr
        Select Case Unit
            Case 0 : tStr = ""
            Case 1 : tStr = " Mil"
            Case 2 : tStr = " Millones"
            Case 3 : tStr = " Billones"
        End Select

        EvalPart = EvalPart & tStr
    End Function

    ''' <summary>
    ''' Replaces the span of OldWrd's length starting at ptr without checking that it holds OldWrd;
    ''' callers pass a position found by InStr for that same word. With "Cien Un " and ptr 1 this
    ''' gives "Ciento Un ".
    ''' </summary>
    Private Sub ReplaceStringFrom(ByRef s As String, ByVal OldWrd As String, ByVal NewWrd As String, ByVal ptr As Integer)
        s = Left(s, ptr - 1) & NewWrd & Mid(s, Len(OldWrd) + ptr)
    End Sub
    ''' <summary>
    ''' Strips a trailing "es" or a final "s": "Pesos" becomes "Peso" and "Dolares" becomes "Dolar".
    ''' Text shorter than two characters, or not ending in a lowercase "s", is returned unchanged.
    ''' </summary>
    Private Function Singular(ByVal s As String) As String
        If Len(s) < 2 Then
            Return (s)
        End If
        If Not Right(s, 1) = "s" Then
            Return (s)
        End If
        If Right(s, 2) = "es" Then
            Singular = Left(s, Len(s) - 2)
        Else
            Singular = Left(s, Len(s) - 1)
        End If
    End Function
    ''' <summary>
    ''' Returns the first character of Chr repeated n times; for n of 0 the result is Nothing, which
    ''' string concatenation treats as empty, so a units digit gets no zeros.
    ''' </summary>
    Private Function CloneChain(ByVal n As Integer, ByVal Chr As String)
        Dim j As Integer, ch As String, s As String
        If Len(Chr) = 0 Then
            Exit Function
        End If
        ch = Mid(Chr, 1, 1)
        For j = 1 To n
            s = s & ch
        Next j
        Return (s)
    End Function

    ''' <summary>
    ''' Scans again from the start after every replacement, until OldWrd no longer appears; NewWrd
    ''' must therefore not contain OldWrd, or the loop never ends.
    ''' </summary>
    Private Sub ReplaceAll(ByRef s As String, ByVal OldWrd As String, ByVal NewWrd As String)
        Dim ptr As Integer
        Do
            ptr = InStr(s, OldWrd)
            If ptr Then
                s = Left(s, ptr - 1) & NewWrd & Mid(s, Len(OldWrd) + ptr)
            End If
        Loop While ptr
    End Sub
End Module
