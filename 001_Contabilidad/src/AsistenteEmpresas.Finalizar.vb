' Creates a complete new company from the wizard's fields in a single click handler on the
' AsistenteEmpresas form. It checks the inputs first. It then writes the company and its first
' user, a country-to-zone place chain, a branch, two currencies with their rates, configuration, a
' cost center and parameters. After those come fixed default rows for reports, annexes,
' Comprobante, TipoGasto, Iva, client types, a seller, a collector and the chart of accounts
' order. Most writes take the codes returned by earlier ones, so the order of calls matters: the
' company and user codes go into every later row, and each place level takes its parent's code.
' The progress bar is moved between steps and carries no data.
Imports Funcion
Imports sentAdecuacion
Imports TextConta
Imports WinPopup
Imports cmdGrabar.cmdGrabar
Imports LaMarvin.Windows.Forms
Imports vb = Microsoft.VisualBasic
Imports vbWindowsUI.BasicClass
Imports TxtMoneda.TxtMoneda
Imports TalnoTec
Imports MetroFramework
Imports SentActivoFijo
Imports BD.ClaseMOC
Imports BD.Persistencia

Partial Public Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole setup in one pass on the UI thread, and each PerformStep only moves the bar.
    ''' Any check that fails exits before anything is written. Once the last check passes, the
    ''' button is disabled and nothing in this method enables it again, so a second click cannot
    ''' start a second company.
    ''' </summary>
    Private Sub cmdFinalizar_Click(sender As Object, e As EventArgs) Handles cmdFinalizar.Click
        Dim progreso As Decimal
        ' The cost center code and description are checked before anything else because
        ' CentroCostos needs them near the end. Focus then goes to the branch code box.
        If ccTextBox1.Text.Trim = "" Or ccTextBox2.Text.Trim = "" Then
            Call Mensaje("No puede dejar los campos en blanco, tiene que completar con datos")
            sucTextBox1.Focus()
            Exit Sub
        End If
        ' 100 / 82 is about 1.22, but Step is an integer property, so the implicit conversion
        ' rounds it to 1 and every PerformStep adds one unit.
        progreso = 100 / 82
        ProgressBar1.Value = 0
        ProgressBar1.Refresh()
        ProgressBar1.Step = progreso
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ' These checks run after twelve steps. On a blank field, or a rate that is not a number,
        ' the bar stays partly filled and the button stays enabled.
        If empTextBox1.Text.Trim = "" Then
            Call Mensaje("Debe completar la descripción de la empresa")
            Exit Sub
        End If
        If sucTextBox1.Text.Trim = "" Then
            Call Mensaje("Debe completar el código de la sucursal")
            Exit Sub
        End If
        If sucTextBox2.Text.Trim = "" Then
            Call Mensaje("Debe completar la descripción de la sucursal")
            Exit Sub
        End If
        ' TryParse uses the current culture, and the parsed value is discarded; only the yes/no
        ' result is used. Because Or does not short-circuit, all four boxes are parsed even after
        ' one of them fails.
        If Not Decimal.TryParse(mon1TextBox4.Text, Nothing) Or Not Decimal.TryParse(mon1TextBox5.Text, Nothing) Or Not Decimal.TryParse(mon2TextBox4.Text, Nothing) Or Not Decimal.TryParse(mon2TextBox5.Text, Nothing) Then
            Call Mensaje("Las cotizaciones de las monedas deben ser números")
            Exit Sub
        End If
        ProgressBar1.PerformStep()
        cmdFinalizar.Enabled = False
        ProgressBar1.PerformStep()
        Dim consultasent As New SentEmpresa.Empresa
        ProgressBar1.PerformStep()
        Dim sucursalobj As New SentSucursal.Sucursal
        ProgressBar1.PerformStep()
        Dim paissent As New SentPais.Pais
        ProgressBar1.PerformStep()
        Dim departamentosent As New SentDepartamento.Departamento
        ProgressBar1.PerformStep()
        Dim ciudadsent As New SentCiudad.Ciudad
        ProgressBar1.PerformStep()
        Dim zonadsent As New SentZona.Zona
        ProgressBar1.PerformStep()
        Dim monedasent As New SentMoneda.Moneda
        ProgressBar1.PerformStep()
        Dim cotizacionsent As New sentCotizacion.Cotizacion
        ProgressBar1.PerformStep()
        Dim centrocostosent As New SentCentroCostos.CentroCostos
        ProgressBar1.PerformStep()
        Dim usuariosent As New sentUsuario.Usuario
        ProgressBar1.PerformStep()
        Dim parametrosTablasFkEmpresa As New SentParametros.ConParametros
        ProgressBar1.PerformStep()
        Dim configuracionsent As New SentConfiguracion.Configuracion
        ProgressBar1.PerformStep()
        Dim funcionsent As New Funcion.Funcion
        ProgressBar1.PerformStep()
        Dim adecuacionsent As New sentAdecuacion.Adecuacion
        ProgressBar1.PerformStep()
        Dim ordenplandecuentas As New sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
        ProgressBar1.PerformStep()
        Dim comprobantesent As New SentComprobante.Comprobante
        ProgressBar1.PerformStep()
        ' The company row is written first, with 1 and the text NULL in the two slots ahead of the
        ' description, because the user does not exist yet. Its returned code becomes the key for
        ' every row written after it.
        Dim codigoEmpresa As Integer = consultasent.Insertar(1, "NULL", empTextBox1.Text.Trim, empTextBox2.Text.Trim, empTextBox3.Text.Trim, empTextBox4.Text.Trim, empTextBox5.Text.Trim, empTextBox6.Text.Trim, empTextBox7.Text.Trim, empTextBox8.Text.Trim, empTextBox9.Text.Trim, empTextBox10.Text.Trim, 0)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ' The first user is the one currently signed in, copied from Principal, and is tied to the
        ' new company by its code.
        Dim codigoUsuario As Long = usuariosent.Insertar(codigoEmpresa, Principal.UsuDescripcion, Principal.UsuPassword.Trim(), Principal.UsuNivel, "NULL")
        ProgressBar1.PerformStep()
        ' Company and user refer to each other. Once both exist, the company is rewritten with the
        ' real user code and the same field values as the insert.
        consultasent.Modificar(codigoEmpresa, codigoUsuario, empTextBox1.Text.Trim, empTextBox2.Text.Trim, empTextBox3.Text.Trim, empTextBox4.Text.Trim, empTextBox5.Text.Trim, empTextBox6.Text.Trim, empTextBox7.Text.Trim, empTextBox8.Text.Trim, empTextBox9.Text.Trim, empTextBox10.Text.Trim, 0)
        ProgressBar1.PerformStep()
        ' The user row is then rewritten so that its last field holds its own code.
        usuariosent.Modificar(codigoUsuario, codigoEmpresa, Principal.UsuDescripcion, Principal.UsuPassword, Principal.UsuNivel, codigoUsuario)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ' Places form a chain: the department takes the country code, the city the department code
        ' and the zone the city code. Each insert must therefore run after its parent's.
        Dim codigoPais As Integer = paissent.Insertar(1, codigoUsuario, codigoEmpresa, geoTextBox1.Text.Trim, geoTextBox2.Text.Trim, "1")
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        Dim codigoDepartamento As Integer = departamentosent.Insertar(1, codigoUsuario, codigoEmpresa, geoTextBox3.Text.Trim, geoTextBox4.Text.Trim, codigoPais)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        Dim codigoCiudad As Integer = ciudadsent.Insertar(1, codigoUsuario, codigoEmpresa, geoTextBox5.Text.Trim, geoTextBox6.Text.Trim, codigoDepartamento)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        Dim codigoZona As Long = zonadsent.Insertar(1, codigoUsuario, codigoEmpresa, geoTextBox7.Text.Trim, geoTextBox8.Text.Trim, codigoCiudad)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ' The result of Insertar is used as a condition. When it is true, the branch code is read
        ' back with Validar_Tabla, which looks up CODSUCURSAL in SUCURSAL where NUMSUCURSAL equals
        ' the typed branch code for this company. When it is false, codigoSucursal is 0, and the
        ' cost center and parameters below receive that 0.
        Dim codigoSucursal As Long = If(sucursalobj.Insertar(sucTextBox1.Text.Trim, sucTextBox2.Text.Trim, codigoZona, sucTextBox3.Text.Trim, sucTextBox4.Text.Trim, codigoUsuario, codigoEmpresa), funcionsent.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", sucTextBox1.Text.Trim, codigoEmpresa), 0)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        ' Both currencies get the same argument layout except the sixth value, which is 1 here and
        ' 0 for the second. Configuration later receives the two codes in this order.
        Dim codigoMoneda As Long = monedasent.Insertar(1, codigoUsuario, codigoEmpresa, mon1TextBox1.Text.Trim, mon1TextBox2.Text.Trim, 1, 2, mon1TextBox3.Text.Trim)
        ProgressBar1.PerformStep()
        ProgressBar1.PerformStep()
        Dim codigoMoneda2 As Long = monedasent.Insertar(1, codigoUsuario, codigoEmpresa, mon2TextBox1.Text.Trim, mon2TextBox2.Text.Trim, 0, 2, mon2TextBox3.Text.Trim)
        ProgressBar1.PerformStep()
        ' The rates were checked as numbers before anything was saved. A rate of zero is never
        ' stored; it becomes 1. They are typed as the culture writes them (7.000,5) and passed as
        ' SQL reads them (7000.5).
        If Convert.ToDecimal(mon1TextBox5.Text) = 0 Then
            ' Assigning 1 to Text stores the string 1, so the Convert calls below read it back as
            ' 1.
            mon1TextBox5.Text = 1
        End If
        If Convert.ToDecimal(mon1TextBox4.Text) = 0 Then
            mon1TextBox4.Text = 1
        End If
        ' Str writes a period and no thousands separator, and it puts a leading space before a
        ' non-negative value, so 7000.5 becomes " 7000.5". The fifth box's rate is passed ahead of
        ' the fourth box's.
        cotizacionsent.Insertar(funFecha, codigoMoneda, codigoUsuario, codigoEmpresa, Str(Convert.ToDecimal(mon1TextBox5.Text)), Str(Convert.ToDecimal(mon1TextBox4.Text)))
        ProgressBar1.PerformStep()
        If Convert.ToDecimal(mon2TextBox5.Text) = 0 Then
            mon2TextBox5.Text = 1
        End If
        If Convert.ToDecimal(mon2TextBox4.Text) = 0 Then
            mon2TextBox4.Text = 1
        End If
        cotizacionsent.Insertar(funFecha, codigoMoneda2, codigoUsuario, codigoEmpresa, Str(Convert.ToDecimal(mon2TextBox5.Text)), Str(Convert.ToDecimal(mon2TextBox4.Text)))
        ProgressBar1.PerformStep()
        ' Configuration links both currency codes, first before second. Every other value is a
        ' fixed literal, including the text dd/MM/aaaa.
        configuracionsent.Insertar(1, codigoUsuario, codigoEmpresa, "2", "2", codigoMoneda, codigoMoneda2, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", 8, 8, 8, 8, 8, 8, "dd/MM/aaaa", "", "", "", "", "", "", "", "", "", "", "", "", "0", "", "", "")
        ProgressBar1.PerformStep()
        ' The cost center hangs from the branch code found above. If that lookup did not run, it
        ' is saved with 0.
        centrocostosent.Insertar(1, codigoUsuario, codigoEmpresa, codigoSucursal, ccTextBox1.Text.Trim, ccTextBox2.Text.Trim, 1)
        ProgressBar1.PerformStep()
        ' Parameters take the branch code, the company description, and the fifth and third
        ' company fields. They also take the current year as a day/month/year text range, from
        ' 01/01 to 31/12 with the year read from Now, and the current month number. The slots
        ' given the text NULL pass that text through to Insertar.
        parametrosTablasFkEmpresa.Insertar("NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", codigoUsuario, codigoEmpresa, codigoSucursal, "NULL", empTextBox1.Text, "", empTextBox5.Text.Trim, empTextBox3.Text.Trim, "NULL", "01/01/" & Now.Year, "31/12/" & Now.Year, "", "", Now.Month, "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL", "NULL")
        ProgressBar1.PerformStep()
        ' Four report headers follow, with no rows. The number after each name is 1 for the first
        ' three and 10 for the fourth.
        adecuacionsent.Insertar("ESTADOS DE FLUJO DE EFECTIVO", 1, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        adecuacionsent.Insertar("BALANCE GENERAL", 1, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        adecuacionsent.Insertar("ESTADOS DE RESULTADOS", 1, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        adecuacionsent.Insertar("VARIACION DEL PATRIMONIO NETO", 10, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        Dim codigo As Long
        codigo = 0
        ' For each annex, Insertar returns the header's code, and ModificarColumnas needs that
        ' code to attach rows. The number after each annex name equals the rows added later: 4, 3,
        ' 4 and 1.
        codigo = adecuacionsent.Insertar("ANEXO I", 4, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        ' Each annex's rows are built in memory as a one-column table with Descripcion as its only
        ' column. The table is handed over whole.
        Dim anexoi As New DataTable("Adecuacion")
        anexoi = New DataTable("Adecuacion")
        Dim columnasanexoi As New DataColumn("Descripcion", GetType(String))
        anexoi.Columns.Add(columnasanexoi)
        ProgressBar1.PerformStep()
        Dim FILA As DataRow
        Dim cab_fila As Integer
        ' cab_fila is the row count plus one taken before the add, so cab_fila - 1 is the index of
        ' the row just added. On an empty table cab_fila is 1 and the text goes into row 0; next
        ' time it is 2 and row 1. Rows keep the order in which they are added.
        cab_fila = anexoi.Rows.Count + 1
        FILA = anexoi.NewRow
        anexoi.Rows.Add(FILA)
        anexoi.Rows(cab_fila - 1).Item("Descripcion") = "LEY 60/90"
        ProgressBar1.PerformStep()
        cab_fila = anexoi.Rows.Count + 1
        FILA = anexoi.NewRow
        anexoi.Rows.Add(FILA)
        anexoi.Rows(cab_fila - 1).Item("Descripcion") = "NORMAL"
        ProgressBar1.PerformStep()
        cab_fila = anexoi.Rows.Count + 1
        FILA = anexoi.NewRow
        anexoi.Rows.Add(FILA)
        anexoi.Rows(cab_fila - 1).Item("Descripcion") = "EXENTOS"
        ProgressBar1.PerformStep()
        cab_fila = anexoi.Rows.Count + 1
        FILA = anexoi.NewRow
        anexoi.Rows.Add(FILA)
        anexoi.Rows(cab_fila - 1).Item("Descripcion") = "TOTALES"
        ProgressBar1.PerformStep()
        adecuacionsent.ModificarColumnas(codigo, codigoUsuario, codigoEmpresa, anexoi)
        ProgressBar1.PerformStep()
        Dim codigo2 As Long
        codigo2 = 0
        codigo2 = adecuacionsent.Insertar("ANEXO II", 3, codigoUsuario, codigoEmpresa)
        Dim anexoi2 As New DataTable("Adecuacion")
        anexoi2 = New DataTable("Adecuacion")
        Dim columnasanexoi2 As New DataColumn("Descripcion", GetType(String))
        anexoi2.Columns.Add(columnasanexoi2)
        ProgressBar1.PerformStep()
        cab_fila = anexoi2.Rows.Count + 1
        FILA = anexoi2.NewRow
        anexoi2.Rows.Add(FILA)
        anexoi2.Rows(cab_fila - 1).Item("Descripcion") = "GRAVADAS"
        cab_fila = anexoi2.Rows.Count + 1
        FILA = anexoi2.NewRow
        anexoi2.Rows.Add(FILA)
        anexoi2.Rows(cab_fila - 1).Item("Descripcion") = "EXENTAS"
        cab_fila = anexoi2.Rows.Count + 1
        FILA = anexoi2.NewRow
        anexoi2.Rows.Add(FILA)
        anexoi2.Rows(cab_fila - 1).Item("Descripcion") = "TOTALES"
        ' Same pattern with the ANEXO II code: its three rows are passed in a single call.
        adecuacionsent.ModificarColumnas(codigo2, codigoUsuario, codigoEmpresa, anexoi2)
        ProgressBar1.PerformStep()

        Dim codigo3 As Long
        codigo3 = 0
        codigo3 = adecuacionsent.Insertar("ANEXO III", 4, codigoUsuario, codigoEmpresa)
        Dim anexoi3 As New DataTable("Adecuacion")
        anexoi3 = New DataTable("Adecuacion")
        Dim columnasanexoi3 As New DataColumn("Descripcion", GetType(String))
        anexoi3.Columns.Add(columnasanexoi3)
        ProgressBar1.PerformStep()
        cab_fila = anexoi3.Rows.Count + 1
        FILA = anexoi3.NewRow
        anexoi3.Rows.Add(FILA)
        anexoi3.Rows(cab_fila - 1).Item("Descripcion") = "REINVERSION"
        cab_fila = anexoi3.Rows.Count + 1
        FILA = anexoi3.NewRow
        anexoi3.Rows.Add(FILA)
        anexoi3.Rows(cab_fila - 1).Item("Descripcion") = "NORMAL"
        cab_fila = anexoi3.Rows.Count + 1
        FILA = anexoi3.NewRow
        anexoi3.Rows.Add(FILA)
        anexoi3.Rows(cab_fila - 1).Item("Descripcion") = "EXENTOS"
        cab_fila = anexoi3.Rows.Count + 1
        FILA = anexoi3.NewRow
        anexoi3.Rows.Add(FILA)
        anexoi3.Rows(cab_fila - 1).Item("Descripcion") = "TOTALES"
        adecuacionsent.ModificarColumnas(codigo3, codigoUsuario, codigoEmpresa, anexoi3)
        ProgressBar1.PerformStep()

        Dim codigo4 As Long
        codigo4 = 0
        codigo4 = adecuacionsent.Insertar("ANEXO IV", 1, codigoUsuario, codigoEmpresa)
        Dim anexoi4 As New DataTable("Adecuacion")
        anexoi4 = New DataTable("Adecuacion")
        Dim columnasanexoi4 As New DataColumn("Descripcion", GetType(String))
        anexoi4.Columns.Add(columnasanexoi4)
        ProgressBar1.PerformStep()
        cab_fila = anexoi4.Rows.Count + 1
        FILA = anexoi4.NewRow
        anexoi4.Rows.Add(FILA)
        anexoi4.Rows(cab_fila - 1).Item("Descripcion") = "EN GUARANIES"
        ' ANEXO IV gets one row, which matches the 1 passed when its header was inserted.
        adecuacionsent.ModificarColumnas(codigo4, codigoUsuario, codigoEmpresa, anexoi4)
        ProgressBar1.PerformStep()

        ' Eight Comprobante types follow, each with the same ten flags of 1, the text NULL twice
        ' and a final 0. Only the short code and the description differ.
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "EFE", "EFECTIVO", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "CHE", "CHEQUE", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "TAR", "TARJETA", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "NC", "NOTA CREDITO", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "RET", "RETENCION", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "DES", "DESCUENTOS CONCEDIDOS", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "CON", "CONTADO", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        comprobantesent.Insertar(codigoUsuario, codigoEmpresa, "CRE", "CREDITO", 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, "NULL", "NULL", 0)
        ProgressBar1.PerformStep()
        'TipoGasto
        Dim tgSent As New sentTipoGasto.TipoGasto
        ProgressBar1.PerformStep()
        Dim cod As Long
        ProgressBar1.PerformStep()
        cod = tgSent.Insertar("D", "GASTOS DIRECTOS", 0, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "GD", "GASTOS DIRECTOS", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "PR", "PAGO DE ROYALTIES", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "PRO", "PROVEEDORES", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "IMP", "IMPORTACION", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "GIMP", "GASTOS DE IMPORTACION", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        cod = tgSent.Insertar("I", "GASTOS INDIRECTOS", 0, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "GC", "GASTOS COMUNES", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        ' The third argument is text joined into a filter; for company code 12 it reads 'GC' AND
        ' CODEMPRESA = 12, and PREDETERMINADO with 1 goes with it. The call comes after GC is
        ' inserted, so the GC detail already exists when it runs.
        funcionsent.EstablerPrioridad("TIPOGASTODET", codigoUsuario, "'GC' AND CODEMPRESA = " & codigoEmpresa & "", "CODUSUARIO", "FECGRA", "NUMTIPOGASTODET", "PREDETERMINADO", 1)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "TAR", "TARJETAS", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        cod = tgSent.Insertar("N", "NOTAS DE CREDITOS", 0, codigoUsuario, codigoEmpresa)
        ProgressBar1.PerformStep()
        tgSent.InsertarDet(cod, "NC", "NOTA DE CREDITOS", codigoUsuario, codigoEmpresa, 0)
        ProgressBar1.PerformStep()
        'IVA
        Dim ivaSent As New SentIva.Iva
        ProgressBar1.PerformStep()
        ' A single Iva row is written, with 10 and 1.1 passed as text.
        ivaSent.Insertar(codigoUsuario, codigoEmpresa, "10", "IVA 10 %", "10", "1.1", 1, "NULL", "NULL")
        ProgressBar1.PerformStep()
        Dim entSent As New SentTipoCliente.TipoCliente
        ProgressBar1.PerformStep()
        ' Two client types are created, MIN and MAY, each under this company and user.
        Dim cod_min As Long = entSent.Insertar(codigoUsuario, codigoEmpresa, "MIN", "MINORISTA")
        ProgressBar1.PerformStep()
        entSent.Insertar(codigoUsuario, codigoEmpresa, "MAY", "MAYORISTA")
        ProgressBar1.PerformStep()
        Dim vendsent As New SentVendedor.Vendedor
        ProgressBar1.PerformStep()
        ' Seller and collector each receive the new user's code twice: once in the usual user slot
        ' and once as the last argument.
        Dim cod_ven = vendsent.Insertar(1, codigoUsuario, codigoEmpresa, "VEN", "VENDEDOR", codigoUsuario)
        ProgressBar1.PerformStep()
        Dim cobsent As New SentCobrador.Cobrador
        ProgressBar1.PerformStep()
        Dim cod_cob = cobsent.Insertar(1, codigoUsuario, codigoEmpresa, "CO", "COBRADOR", codigoUsuario)
        ProgressBar1.PerformStep()
        ' The chart of accounts order is updated when a row already exists for this company and
        ' inserted otherwise. The values are the same either way, so this path never adds a second
        ' row next to an existing one.
        If funcionsent.ExisteResgistroParaMiEmpresa("ORDENPLANDECUENTAS", codigoEmpresa, "CODEMPRESA") = True Then
            ProgressBar1.PerformStep()
            Call ordenplandecuentas.Modificar(codigoUsuario, codigoEmpresa, 1, 2, 3, 4, 5, 203, 0, 0)
        Else
            ProgressBar1.PerformStep()
            Call ordenplandecuentas.Insertar(codigoUsuario, codigoEmpresa, 1, 2, 3, 4, 5, 203, 0, 0)
        End If
        ' Shown only after every write above has returned without an exception. An exception
        ' partway through stops the method while the button is still disabled.
        Call Mensaje("Usted ha creado satisfactoriamente una empresa nueva")
    End Sub
End Class
