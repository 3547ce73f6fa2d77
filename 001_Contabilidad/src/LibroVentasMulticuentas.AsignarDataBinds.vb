' Loads one multi-account sales book entry onto the form and builds its account and VAT detail
' tables. AsignarDataBinds takes the entry code from the passed DataSet and fetches the full
' record into DsMover. It binds the record's columns to the form's boxes and labels, using a
' reduced set with zeroed amounts when an entry is annulled and has no total. It then unbinds the
' amount, account and date boxes so their values go through the controls' own setters, and finally
' loads the detail, the totals and the mIVA table. descri_tabla turns typed numbers back into
' internal codes kept in each box's Tag, and Buscar lets the user pick an account from a dialog.
' State is shared through form fields such as DsMover, mIVA, detCuenta, the Cod* fields and
' EmpCodigo, which is passed to most lookups.
Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

#Region "MANEJO DE VENTANAS"

    ''------------------------------------
    ''FUNCION: Permitir navegar el formulario creado y validarlo
    ''FECHA DE CREACIÓN: 01/04/2009
    ''------------------------------------

    Public Function AsignarDataBinds(ByVal ds As DataSet)
        ' Any failure below lands in the Catch, including a missing column in a binding, a bad
        ' date or a non-numeric code.
        Try
            Limpiar()
            'Ejecutar el procedimiento 
            '1.Limpiar los DataBind
            TextBox1.DataBindings.Clear()
            ' Every control that gets a binding below is cleared first, because DataBindings.Add
            ' throws when a property is already bound, so a second call for another entry would
            ' otherwise fail.
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TextBox4.DataBindings.Clear()
            TextBox5.DataBindings.Clear()
            TextBox6.DataBindings.Clear()
            TextBox7.DataBindings.Clear()
            TextBox8.DataBindings.Clear()

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda3.DataBindings.Clear()
            TxtMoneda4.DataBindings.Clear()
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda7.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()
            TxtMoneda9.DataBindings.Clear()

            TextBox17.DataBindings.Clear()
            TextBox11.DataBindings.Clear()
            TextBox18.DataBindings.Clear()
            TextBox19.DataBindings.Clear()

            TxtConta1.DataBindings.Clear()
            TxtConta2.DataBindings.Clear()

            TextBox22.DataBindings.Clear()
            TextBox23.DataBindings.Clear()
            TextBox24.DataBindings.Clear()

            Label18.DataBindings.Clear()
            Label19.DataBindings.Clear()
            Label20.DataBindings.Clear()
            Label40.DataBindings.Clear()
            Label61.DataBindings.Clear()

            txtGenerar.DataBindings.Clear()
            'Resetear la cuenta Contable
            TxtConta1.Reset = True
            TxtConta2.Reset = True
            '2. asignar los datos que se asociaran con los datatabal
            TextBox1.DataBindings.Add("Text", ds, "Table.CODCONVENTAS")


            DsMover.Dispose()
            DsMover.Clear()

            ' TextBox1 stays bound to CODCONVENTAS of the current row of ds; an empty value
            ' becomes "0", which later makes the check near the end skip the detail loading.
            If TextBox1.Text = "" Then
                TextBox1.Text = 0
            End If
            'Una ves cargados los valores procederemos a cargarlos en el datagrid
            'asiendo un nuevo procedimiento si existen serealizara la consulta
            DsMover = LibroVentasMC.DsRecorrerDescripcionMCV(TextBox1.Text, EmpCodigo)
            ' Its values are only shown. Mono leaves a cleared binding's Validating handler on the
            ' control, which would write the control's text back and, failing on a number, keep the
            ' focus there; read-only columns are not written back.
            For Each columna As DataColumn In DsMover.Tables(0).Columns : columna.ReadOnly = True : Next

            'cargar la ultima fila, para mostrarlas

            TextBox22.DataBindings.Add("Text", DsMover, "Table.ANULADO")
            ' ANULADO and TOTALCOMPROBANTE are bound before the branch because their displayed
            ' values decide which set of bindings is used.
            TxtMoneda6.DataBindings.Add("Text", DsMover, "Table.TOTALCOMPROBANTE")


            ' Val("") is 0, so a missing ANULADO counts as not annulled. Examples: ANULADO 0 gives
            ' the full binding set; ANULADO 1 with total 150 also gives the full set; ANULADO 1
            ' with total 0 takes the Else branch. VB's Or evaluates both sides.
            If Val(TextBox22.Text.Trim) = 0 Or (Val(TextBox22.Text.Trim) = 1 And Val(TxtMoneda6.Text.Trim) > 0) Then
                TextBox2.DataBindings.Add("Text", DsMover, "Table.NUMTIPOCOMPRO")
                ' Text shows the user-facing number and Tag holds the internal code; the Tags of
                ' TextBox2, TextBox4 and TextBox7 are later copied into CodComprobante,
                ' CodProveedor and CodMoneda.
                TextBox2.DataBindings.Add("Tag", DsMover, "Table.CODCOMPROBANTE")
                TextBox3.DataBindings.Add("Text", DsMover, "Table.NUMCOMPROBANTE")
                TextBox4.DataBindings.Add("Text", DsMover, "Table.NUMCLIENTE")
                TextBox4.DataBindings.Add("Tag", DsMover, "Table.CODCLIENTE")
                TextBox5.DataBindings.Add("Text", DsMover, "Table.RUC")
                TextBox6.DataBindings.Add("Text", DsMover, "Table.FECCOMPROBANTE")
                TextBox7.DataBindings.Add("Text", DsMover, "Table.NUMMONEDA")
                TextBox7.DataBindings.Add("Tag", DsMover, "Table.CODMONEDA")
                TextBox8.DataBindings.Add("Text", DsMover, "Table.NUMVENTA")
                TxtMoneda1.DataBindings.Add("Text", DsMover, "Table.COTIZACION1")
                TxtMoneda2.DataBindings.Add("Text", DsMover, "Table.COTIZACION2")
                TxtMoneda3.DataBindings.Add("Text", DsMover, "Table.IMPORTEEXENTA")
                TxtMoneda4.DataBindings.Add("Text", DsMover, "Table.IMPORTEGRABADA")
                TxtMoneda5.DataBindings.Add("Text", DsMover, "Table.IMPORTEIVA")
                TxtMoneda7.DataBindings.Add("Text", DsMover, "Table.IMPORTERETENCION")
                TxtMoneda8.DataBindings.Add("Text", DsMover, "Table.IMPORTEBASEIMPO")
                TxtMoneda9.DataBindings.Add("Text", DsMover, "Table.DESCUENTO")
                TextBox17.DataBindings.Add("Text", DsMover, "Table.NUMCENTRO")
                TextBox17.DataBindings.Add("Tag", DsMover, "Table.CODCENTRO")
                TxtConta1.DataBindings.Add("Text", DsMover, "Table.CUENTAD")
                TxtConta2.DataBindings.Add("Text", DsMover, "Table.CUENTAH")
                TxtConta1.DataBindings.Add("Tag", DsMover, "Table.CODCTAD")
                TxtConta2.DataBindings.Add("Tag", DsMover, "Table.CODCTAH")
                TextBox18.DataBindings.Add("Text", DsMover, "Table.DESDETICKET")
                TextBox19.DataBindings.Add("Text", DsMover, "Table.HASTATICKET")
                'Descripciones
                Label18.DataBindings.Add("Text", DsMover, "Table.DESCOMPROBANTE")
                Label19.DataBindings.Add("Text", DsMover, "Table.NOMBRE")
                Label20.DataBindings.Add("Text", DsMover, "Table.DESMONEDA")
                'sucursal
                TextBox11.DataBindings.Add("TAG", DsMover, "Table.CODSUCURSAL")
                txtGenerar.DataBindings.Add("Text", DsMover, "Table.ACCION")
            Else
                'en caso de ser un anulado cambaimos los datos
                'asiendo un nuevo procedimiento si existen serealizara la consulta

                TextBox2.DataBindings.Add("Text", DsMover, "Table.NUMTIPOCOMPRO")
                ' Annulled entry without a positive total: only the identifying fields are bound,
                ' and the amounts and accounts are zeroed by hand below instead of being taken
                ' from DsMover.
                TextBox2.DataBindings.Add("Tag", DsMover, "Table.CODCOMPROBANTE")
                TextBox3.DataBindings.Add("Text", DsMover, "Table.NUMCOMPROBANTE")
                TextBox4.DataBindings.Add("Text", DsMover, "Table.NUMCLIENTE")
                TextBox4.DataBindings.Add("Tag", DsMover, "Table.CODCLIENTE")
                TextBox5.DataBindings.Add("Text", DsMover, "Table.RUC")
                TextBox6.DataBindings.Add("Text", DsMover, "Table.FECCOMPROBANTE")
                TextBox7.DataBindings.Add("Text", DsMover, "Table.NUMMONEDA")
                TextBox7.DataBindings.Add("Tag", DsMover, "Table.CODMONEDA")
                TextBox8.DataBindings.Add("Text", DsMover, "Table.NUMVENTA")
                TxtMoneda1.DataBindings.Add("Text", DsMover, "Table.COTIZACION1")
                TxtMoneda2.DataBindings.Add("Text", DsMover, "Table.COTIZACION2")

                TextBox17.DataBindings.Add("Text", DsMover, "Table.NUMCENTRO")
                TextBox17.DataBindings.Add("Tag", DsMover, "Table.CODCENTRO")
                ' Label61 is bound to DESCENTRO only in this branch.
                Label61.DataBindings.Add("Text", DsMover, "Table.DESCENTRO")
                TextBox18.DataBindings.Add("Text", DsMover, "Table.DESDETICKET")
                TextBox19.DataBindings.Add("Text", DsMover, "Table.HASTATICKET")
                'Descripciones
                Label18.DataBindings.Add("Text", DsMover, "Table.DESCOMPROBANTE")
                Label19.DataBindings.Add("Text", DsMover, "Table.NOMBRE")
                'sucursal
                TextBox11.DataBindings.Add("TAG", DsMover, "Table.CODSUCURSAL")
                txtGenerar.DataBindings.Add("Text", DsMover, "Table.ACCION")

                ' A Tag of 0 means the Cuenta assignment after the branch gives both account boxes
                ' 0.
                TxtConta1.Tag = 0
                TxtConta2.Tag = 0
                TxtConta1.Reset = True
                TxtConta2.Reset = True

                TextBox23.Text = ""
                TextBox24.Text = ""

                ' The amount boxes are set to zero through TextoSQL; TxtMoneda6 is still bound to
                ' TOTALCOMPROBANTE here, and the later TextoSQL step reads its text again.
                TxtMoneda3.TextoSQL(0)
                TxtMoneda4.TextoSQL(0)
                TxtMoneda5.TextoSQL(0)

                TxtMoneda6.TextoSQL(0)
                TxtMoneda7.TextoSQL(0)
                TxtMoneda8.TextoSQL(0)
                TxtMoneda9.TextoSQL(0)


            End If

            'sucursal
            TextBox11.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)
            ' Both lookups key on the CODSUCURSAL code bound into TextBox11.Tag: the line above
            ' fills the branch number into TextBox11, this one its description into Label40.
            Label40.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)

            ' Clearing a binding leaves the property holding the last value it received, so
            ' TxtConta1.Tag and TxtConta2.Tag still contain CODCTAD and CODCTAH (or 0) for the
            ' next lines.
            TextBox22.DataBindings.Clear()
            txtGenerar.DataBindings.Clear()
            TxtConta1.DataBindings.Clear()
            TxtConta2.DataBindings.Clear()
            TxtConta1.Cuenta = TxtConta1.Tag
            TxtConta2.Cuenta = TxtConta2.Tag

            ' The codes come from the Tags that the bindings filled; CodProveedor receives the
            ' client code from TextBox4.
            CodMoneda = TextBox7.Tag
            CodProveedor = TextBox4.Tag
            CodComprobante = TextBox2.Tag
            'cargaremos cuentas si es que existen
            Dim cuenta As String

            ' The account number shown by the former binding is handed to SetText so the control
            ' takes it as its own value.
            cuenta = TxtConta1.Text
            TxtConta1.SetText(cuenta)

            cuenta = TxtConta2.Text
            TxtConta2.SetText(cuenta)

            '3.Quitamos los bind de controles que mandaremos a los textBox
            TxtConta1.DataBindings.Clear()
            TxtConta2.DataBindings.Clear()

            ' Once unbound, each amount box keeps the text the binding last gave it, and step 4
            ' feeds that text back through TextoSQL.
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda3.DataBindings.Clear()
            TxtMoneda4.DataBindings.Clear()
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda7.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()
            TxtMoneda9.DataBindings.Clear()

            Label40.DataBindings.Clear()
            ' TextBox7 keeps the CODMONEDA code in its Tag after unbinding; DecimalMoneda uses it
            ' below.
            TextBox8.DataBindings.Clear()
            TextBox7.DataBindings.Clear()
            '------------------
            TextBox23.DataBindings.Clear()
            TextBox24.DataBindings.Clear()


            '4. se asigna el valor resultante del DS a Cada  una de las cajas de
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            ' Each amount is re-entered through the control's TextoSQL with its own current text,
            ' so later edits no longer go through the DsMover binding.
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            TxtMoneda9.TextoSQL(TxtMoneda9.Text)

            '5.Codigo para los textBox para el normalizamiento
            TextBox6.DataBindings.Clear()

            ' CDate turns the bound text into a Date, and assigning it back formats it with the
            ' current culture; text that is not a date, such as an empty FECCOMPROBANTE, throws
            ' into the Catch.
            TextBox6.Text = CDate(TextBox6.Text)

            '6.Codigo para habilitar los decimales de la moneda 
            DecimalMoneda(TextBox7.Tag)
            '7.Cargaremos los checks segun la configuracion del sistema 
            Poner_Check()

            ' VB compares the string with 0 numerically; the "0" set earlier for a missing code
            ' means no entry, so detail loading is skipped.
            If TextBox1.Text = 0 Then
            Else
                'la aplicacion tiene que cargar los datos siempre y cuando el codigo 
                'Esta pasando desde la consulta...

                'Cargar Detalle  y estraer el total
                'pasamos el codigo 
                CargarDetalleMC(TextBox1.Text)
                ' Order matters: the detail is loaded first, then its total is computed, then mIVA
                ' is built with the sales flag set.
                CalcularTotalaux()
                CrearTablaMIVA(TextBox1.Text, False, True)

            End If

        Catch ex As Exception
            ' The same message is shown whatever the cause, followed by the full exception text.
            Mensaje("No hay ventas cargadas para este periodo fiscal")
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Resolves the typed numbers of client, voucher type, currency, both accounts and cost centre
    ''' into internal codes through Validar_Tabla, storing them in the Tags or in CuentaD and
    ''' CuentaH, and shows the client, voucher and currency descriptions in their labels.
    ''' </summary>
    Public Sub descri_tabla()
        'para descripciones van ligadas a find
        Dim code_relacionalGeneral As Long
        'Para buscar cliente
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
        TextBox4.Tag = code_relacionalGeneral
        'Busqueda y discripcion Cliente
        Dim respuesta As String = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
        Label19.Text = respuesta
        'Para Buscar Comprobante 
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, EmpCodigo)
        TextBox2.Tag = code_relacionalGeneral
        'Busqueda y discripcion Comprobante
        respuesta = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, EmpCodigo)
        Label18.Text = respuesta
        'Para rBuscar Moneda
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
        TextBox7.Tag = code_relacionalGeneral
        'Busqueda y discripcion Moneda
        respuesta = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
        Label20.Text = respuesta

        'Para rBuscar Cuenta debe
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Tag, EmpCodigo)
        ' The debit account lookup uses TxtConta1.Tag, not its Text, as the NUMPLANCUENTA value;
        ' the haber account below does the same with TxtConta2.Tag.
        CuentaD = code_relacionalGeneral
        'Busqueda y discripcion Cuenta Debe
        respuesta = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Tag, EmpCodigo)

        'Para rBuscar Cuenta haber
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Tag, EmpCodigo)
        CuentaH = code_relacionalGeneral
        'Busqueda y discripcion Cuenta haber
        respuesta = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta2.Tag, EmpCodigo)

        'Para Buscar Centro de costo
        code_relacionalGeneral = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, EmpCodigo)
        TextBox17.Tag = code_relacionalGeneral
        'Busqueda y discripcion Centro de costo
        respuesta = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox17.Text, EmpCodigo)

    End Sub

    ''' <summary>
    ''' Opens the account search dialog filled with the company's chart of accounts and, on OK,
    ''' stores the chosen account's code in temp_cuentaContable and its number in codigo_Contable;
    ''' on cancel both fields keep their previous values.
    ''' </summary>
    Public Sub Buscar()
        'Hacer que serealice cuando se oprime la tecla ENTER

        Dim ventana As New BuscarCuenta
        Dim conect As New Funcion.Funcion
        ventana.Text = "Buscar cuenta contable"
        ventana.Cargar_Datos(conect.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
        ventana.ShowDialog()
        If ventana.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim resul As Parametros = ventana.ResultadoBusqueda
            ' Val returns 0 when the code text is not numeric.
            temp_cuentaContable = Val(resul.CodBuscarCuenta)
            codigo_Contable = (resul.NumBuscarCuenta)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its result has been read.
        ventana.Dispose()

    End Sub

    'Crearemos una nuevatabla con las cargas de iva para manejarlas
    Private Sub CrearTablaMIVA(ByVal Codigo_a_Buscar As Long, Optional ByVal Es_Compras_Contabilidad As Boolean = False, Optional ByVal Es_Ventas_Contabilidad As Boolean = False)
        ' Rebuilds mIVA from the VAT rows of the entry Codigo_a_Buscar. Callers must set one of
        ' the two flags, both of which run the same query; AsignarDataBinds passes
        ' Es_Ventas_Contabilidad, and with neither flag ds holds no "Table".
        Dim ds As New DataSet
        mIVA = New DataTable
        mIVA = sentFuncion.MakeTableMIVA(mIVA)


        If Es_Compras_Contabilidad = True Then
            ds = LibroVentasMC.DsRecorrerDescripcionMIVA("", Codigo_a_Buscar)
        End If
        If Es_Ventas_Contabilidad = True Then
            ds = LibroVentasMC.DsRecorrerDescripcionMIVA("", Codigo_a_Buscar)
        End If
        Dim contador As Decimal
        contador = 0
        Dim Importe, Impuesto, Codigo, Codigo_Iva, Descripcion_Iva As String

        ' valorfinal is the last source index: 3 source rows give 2, so the loop runs for indexes
        ' 0, 1 and 2; no rows give -1 and the loop never runs.
        Dim valorfinal As New Decimal(ds.Tables("Table").Rows.Count - 1)
        contador = Decimal.Zero


        While contador <= valorfinal
            ' contador is reset to the current row count before each append, so the new mIVA row
            ' and the source row share the same index.
            contador = New Decimal(mIVA.Rows.Count)

            Dim Fila As DataRow = mIVA.NewRow
            mIVA.Rows.Add(Fila)
            ' The Decimal index is converted to Integer implicitly when used as a row position.
            mIVA.Rows(contador)("Importe") = ds.Tables("Table").Rows(contador)("Importe")
            mIVA.Rows(contador)("Impuesto") = ds.Tables("Table").Rows(contador)("Impuesto")
            mIVA.Rows(contador)("Codigo") = ds.Tables("Table").Rows(contador)("codiva")
            mIVA.Rows(contador)("NumIVA") = ds.Tables("Table").Rows(contador)("NumIVA")
            mIVA.Rows(contador)("Descripcion") = ds.Tables("Table").Rows(contador)("DesIVA")

            Importe = ds.Tables("Table").Rows(contador)("Importe")
            Impuesto = ds.Tables("Table").Rows(contador)("Impuesto")
            Codigo = ds.Tables("Table").Rows(contador)("codiva")
            Codigo_Iva = ds.Tables("Table").Rows(contador)("NumIVA")
            Descripcion_Iva = ds.Tables("Table").Rows(contador)("DesIVA")
            contador = contador + 1
        End While


    End Sub

    'Crear Una tabla cuenta
    Private Sub CrearTablaMC(ByVal Codigo_a_Buscar As Long, Optional ByVal Es_Compras_Contabilidad As Boolean = False, Optional ByVal Es_Ventas_Contabilidad As Boolean = False)

        ' Fills detCuenta with one row per account line of the entry, adding each account's number
        ' and description through two lookups per row, and marks each line Debe or Haber. It then
        ' rebuilds mIVA the same way CrearTablaMIVA does; any exception is shown in a MsgBox.
        Dim ds As New DataSet
        detCuenta = New DataTable
        limpiarDetalle()
        MakeTable()
        MakeDataStyle()
        If ds.Tables.Contains("detCuenta") = False Then
            ds.Tables.Add(detCuenta)
        End If
        Try
            ' para compra
            ds = LibroVentasMC.DsRecorrerDescripcionMC(Codigo_a_Buscar, EmpCodigo)

            Dim contador As Decimal
            contador = 0
            Dim codigo As String
            Dim valorfinal As New Decimal(ds.Tables("Table").Rows.Count - 1)
            contador = Decimal.Zero

            While contador <= valorfinal
                ' As in CrearTablaMIVA, contador is reset to detCuenta's row count so each
                ' appended row lines up with the source row of the same index.
                contador = detCuenta.Rows.Count

                Dim Fila As DataRow = detCuenta.NewRow
                detCuenta.Rows.Add(Fila)
                detCuenta.Rows(contador)("Codigo") = ds.Tables("Table").Rows(contador)("CODCUENTA")
                codigo = ds.Tables("Table").Rows(contador)("CODCUENTA")
                ' Both lookups key on CODCUENTA matched against codplancuenta; CODEMPRESA scoping
                ' comes from EmpCodigo.
                detCuenta.Rows(contador)("Cuenta") = sentFuncion.Descripcion_Tabla("numplancuenta", "plancuentas", "codplancuenta", codigo, EmpCodigo)
                detCuenta.Rows(contador)("Descripcion") = sentFuncion.Descripcion_Tabla("desplancuenta", "plancuentas", "codplancuenta", codigo, EmpCodigo)
                detCuenta.Rows(contador)("Exenta") = ds.Tables("Table").Rows(contador)("EXENTA")
                detCuenta.Rows(contador)("Gravada") = ds.Tables("Table").Rows(contador)("GRAVADA")
                detCuenta.Rows(contador)("codTipo") = ds.Tables("Table").Rows(contador)("CODTIPOMOV")

                ' A CODTIPOMOV of 0 gives "Debe"; any other value, for example 1, gives "Haber".
                ' DataTable column names are matched without regard to case here.
                If detCuenta.Rows(contador)("CodTipo") = "0" Then
                    detCuenta.Rows(contador)("Tipo") = "Debe"
                Else
                    detCuenta.Rows(contador)("Tipo") = "Haber"
                End If

                detCuenta.Rows(contador)("Comentario") = ds.Tables("Table").Rows(contador)("Comentario")

                contador = contador + 1
            End While

            If ds.Tables.Contains("mIVA") = False Then
                ds.Tables.Add(mIVA)
            End If



            Dim codigo_Relacion, Importe, Impuesto, Codigo_Impuesto, Codigo_Iva, Descripcion_Iva As String
            codigo_Relacion = ""


            ' mIVA is replaced by a fresh table after the old one was added to ds, so ds keeps the
            ' previous instance.
            mIVA = New DataTable
            mIVA = sentFuncion.MakeTableMIVA(mIVA)

            If Es_Compras_Contabilidad = True Then
                ds = LibroVentasMC.DsRecorrerDescripcionMIVA("", Codigo_a_Buscar)
            End If

            If Es_Ventas_Contabilidad = True Then
                ds = LibroVentasMC.DsRecorrerDescripcionMIVA("", Codigo_a_Buscar)
            End If
            Dim valorfinal2 As New Decimal(ds.Tables("Table").Rows.Count - 1)
            contador = Decimal.Zero

            While contador <= valorfinal2
                contador = New Decimal(mIVA.Rows.Count)

                Dim Fila As DataRow = mIVA.NewRow
                mIVA.Rows.Add(Fila)
                mIVA.Rows(contador)("Importe") = ds.Tables("Table").Rows(contador)("Importe")
                mIVA.Rows(contador)("Impuesto") = ds.Tables("Table").Rows(contador)("Impuesto")
                mIVA.Rows(contador)("Codigo") = ds.Tables("Table").Rows(contador)("codiva")
                mIVA.Rows(contador)("NumIVA") = ds.Tables("Table").Rows(contador)("NumIVA")
                mIVA.Rows(contador)("Descripcion") = ds.Tables("Table").Rows(contador)("DesIVA")

                Importe = ds.Tables("Table").Rows(contador)("Importe")
                Impuesto = ds.Tables("Table").Rows(contador)("Impuesto")
                Codigo_Impuesto = ds.Tables("Table").Rows(contador)("codiva")
                Codigo_Iva = ds.Tables("Table").Rows(contador)("NumIVA")
                Descripcion_Iva = ds.Tables("Table").Rows(contador)("DesIVA")
                contador = contador + 1
            End While


        Catch ex As Exception
            ' Errors are shown with their full text and the method returns, leaving detCuenta and
            ' mIVA with whatever rows were filled before the failure.
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

End Class
