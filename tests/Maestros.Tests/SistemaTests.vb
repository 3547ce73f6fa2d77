Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The ElriVo and Adecuación jobs on the session's company: users and their module rights, the user
''' and company wizards, the backup, the report types and the report model.
''' </summary>
Public Class SistemaTests
    Inherits PruebaForma

    Private Shared Function Texto(ByVal f As Form, ByVal nombre As String) As String
        Return CType(C(f, nombre), Control).Text
    End Function

    ''' <summary>Raises GotFocus on a box, as the form's own Focus calls on its hidden command boxes do.</summary>
    Private Shared Sub Enfocar(ByVal f As Form, ByVal caja As String)
        GetType(Control).GetMethod("OnGotFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(f, caja), {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>A mouse click on the first cell of a row of a DataGrid.</summary>
    Private Shared Sub Fila(ByVal f As Form, ByVal grilla As String, ByVal fila As Integer)
        Dim g As DataGrid = CType(C(f, grilla), DataGrid)
        Dim celda As Drawing.Rectangle = g.GetCellBounds(fila, 0)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {e})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TiposDeInformesSeGrabanBuscanCambianYBorranSiNoTienenLineas()
        Dim f As Form = NuevoTipo("ANEXO V", 3D)
        Dim codigo As Long = CLng(Texto(f, "TextBox1"))
        Assert.Equal({"ANEXO V|3"}, Lista("SELECT DESADECUACION, MAX(COLADECUACION) FROM ADECUACION WHERE CODEMPRESA = @p0 GROUP BY CODADECUACION, DESADECUACION", E.Codigo))

        Clic(f, "cmdCancelar")
        Clic(f, "cmdPrimero")
        Assert.Equal({CStr(codigo), "ANEXO V"}, {Texto(f, "TextBox1"), Texto(f, "TextBox2")})
        Assert.Equal(3D, C(f, "NumericUpDown1").Value)

        Clic(f, "cmdModificar")
        C(f, "TextBox2").Text = "ANEXO VI"
        C(f, "NumericUpDown1").Value = 2D
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        Assert.Equal({"ANEXO VI|2"}, Lista("SELECT DESADECUACION, MAX(COLADECUACION) FROM ADECUACION WHERE CODEMPRESA = @p0 GROUP BY CODADECUACION, DESADECUACION", E.Codigo))

        ' A type whose model has lines is kept; without them it goes.
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 2, 'ACTIVO', '+')", codigo)
        Clic(f, "cmdEliminar")
        Assert.Contains("Desea eliminar el Tipo de Informe ANEXO VI  de la Adecuación Fiscal?", Avisos)
        Assert.Equal("El registro no se ha eliminado para proteger datos relacionados", Aviso(f))
        Assert.Equal({"ANEXO VI|1", "ANEXO VI|2"}, Lista("SELECT DESADECUACION, COLADECUACION FROM ADECUACION WHERE CODEMPRESA = @p0 ORDER BY COLADECUACION", E.Codigo))
        Ejecutar("DELETE FROM DETADECUACION WHERE CODADECUACION = @p0", codigo)
        Clic(f, "cmdEliminar")
        Assert.Equal("Registro eliminado correctamente", Aviso(f))
        Assert.Empty(Lista("SELECT DESADECUACION FROM ADECUACION WHERE CODEMPRESA = @p0", E.Codigo))
    End Sub

    ''' <summary>
    ''' The titles of a new type's columns: the grid (the picture beside it) gives one row per
    ''' column; a row clicked takes the text typed below it on Enter; CmdGrabar1 stores them.
    ''' </summary>
    <Fact>
    Public Sub LosTitulosDeLasColumnasDeUnTipoNuevoSeGrabanYSeMuestran()
        Dim f As Form = NuevoTipo("ANEXO II", 2D)
        Dim codigo As Long = CLng(Texto(f, "TextBox1"))
        Assert.Equal({"", ""}, Titulos(f, "GRAVADAS", "EXENTAS"))
        Assert.Equal({"1|GRAVADAS", "2|EXENTAS"}, Lista("SELECT COLUMNA, DESCRIPCION FROM COLUMNASADECUACION WHERE CODADECUACION = @p0 ORDER BY COLUMNA", codigo))

        ' A third column, shown after the stored two, gets its title too.
        Clic(f, "cmdModificar")
        C(f, "NumericUpDown1").Value = 3D
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        Assert.Equal({"GRAVADAS", "EXENTAS", ""}, Titulos(f, Nothing, Nothing, "TOTALES"))
        Clic(f, "cmdPrimero")
        Assert.Equal({"GRAVADAS", "EXENTAS", "TOTALES"}, Titulos(f))
    End Sub

    ''' <summary>Adecuación › Tipos de Informes with a new type saved.</summary>
    Private Function NuevoTipo(ByVal nombre As String, ByVal columnas As Decimal) As Form
        Dim f = Abrir(Of Contabilidad.ABMAdecuacion)("TiposDeInformesToolStripMenuItem", "ABMAdecuacion")
        Clic(f, "cmdNuevo")
        C(f, "TextBox2").Text = nombre
        C(f, "NumericUpDown1").Value = columnas
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro grabado correctamente", Aviso(f))
        Return f
    End Function

    ''' <summary>
    ''' Loads the titles of the type shown into the grid and returns them; each text given (Nothing
    ''' for none) is then entered on its row and the titles saved.
    ''' </summary>
    Private Function Titulos(ByVal f As Form, ByVal ParamArray textos() As String) As String()
        Clic(f, "cmdPlan2")
        Dim grilla As DataTable = CType(CType(C(f, "DataGrid1"), DataGrid).DataSource, DataTable)
        Dim vistos As String() = grilla.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Descripcion"))).ToArray()
        If textos.Length = 0 Then Return vistos
        For i As Integer = 0 To textos.Length - 1
            If textos(i) Is Nothing Then Continue For
            Fila(f, "DataGrid1", i)
            C(f, "TextBox4").Text = textos(i)
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(f, "TextBox4"), {New KeyPressEventArgs(ChrW(13))})
        Next
        Clic(f, "CmdGrabar1")
        Assert.Contains("Desea grabar las descripciones de las comlumnas?", Avisos)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Return vistos
    End Function

    <Fact>
    Public Sub ElBackupEscribeUnZipEnLaCarpetaElegida()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "backup" & Guid.NewGuid().ToString("N"))
        Dim f = Abrir(Of Contabilidad.frmBackup)("BackupToolStripMenuItem", "Backup")
        Escribir(f, "txtDir", carpeta)
        Clic(f, "cmdGenerar")
        Assert.Equal("No existe el directorio del backup", Aviso(f))

        Directory.CreateDirectory(carpeta)
        Try
            Clic(f, "cmdGenerar")
            Assert.Contains("Desea realizar un backup de sus datos?", Avisos)
            Assert.Equal("Backup Generado Correctamente" & vbCrLf, Aviso(f))
            Dim zip As String = Directory.GetFiles(carpeta).Single()
            Assert.EndsWith(".zip", zip)
            ' A zip (local header "PK") holding the .bak of the same name, which was removed.
            Dim bytes As Byte() = File.ReadAllBytes(zip)
            Assert.Equal("PK", Text.Encoding.ASCII.GetString(bytes, 0, 2))
            Assert.Contains(Path.ChangeExtension(Path.GetFileName(zip), ".bak"), Text.Encoding.ASCII.GetString(bytes, 30, bytes(26) + 256 * bytes(27)))
            Assert.True(bytes.Length > 200)
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub ElAsistenteDeUsuariosCopiaLosUsuariosElegidosAOtraEmpresaUnaVez()
        Dim otra As Empresa = NuevaEmpresa(False)
        Ejecutar("UPDATE EMPRESA SET NOMFANTASIA = 'OTRA' WHERE CODEMPRESA = @p0", otra.Codigo)
        Ejecutar("UPDATE USUARIO SET PASSUSUARIO = 'clave', NIVELCUENTA = 2 WHERE CODUSUARIO = @p0", E.Usuario)
        Dim f = Abrir(Of Contabilidad.AsistenteUsuarios)("AsistenteDeUsuariosToolStripMenuItem", "AsistenteUsuarios")
        Dim usuarios As ListBox = CType(C(f, "ListBox1"), ListBox)
        Assert.Equal({"USU" & E.Usuario & "        #****** @Supervisor"}, usuarios.Items.Cast(Of String).ToArray())
        usuarios.SelectedIndex = 0
        Clic(f, "cmdTransfer")
        Assert.Equal("Debe seleccionar una empresa", Aviso(f))

        CType(C(f, "ListBox3"), ListBox).SelectedIndex = CType(C(f, "ListBox4"), ListBox).Items.IndexOf(CStr(otra.Codigo))
        Clic(f, "cmdTransfer")
        Assert.Contains("Esta seguro de transferir los Usuarios a la Empresa OTRA   ", Avisos)
        Assert.Equal("Usuarios transferidos correctamente", Aviso(f))
        Clic(f, "cmdTransfer")
        Assert.Equal({"USU" & E.Usuario & "|clave|2"}, Lista("SELECT DESUSUARIO, PASSUSUARIO, NIVELCUENTA FROM USUARIO WHERE CODEMPRESA = @p0 AND DESUSUARIO = @p1", otra.Codigo, "USU" & E.Usuario))
    End Sub

    <Fact>
    Public Sub UsuariosYSusDerechosSeGrabanCambianConSuContrasenaYBorran()
        Dim f = Abrir(Of Contabilidad.Usuario)("UsuarioToolStripMenuItem1", "Usuario")
        Clic(f, "cmdNuevo")
        Clic(f, "cmdGrabar")
        Assert.Equal("La descripción no puede quedar en blanco", Aviso(f))
        C(f, "TextBox2").Text = "JUAN"
        C(f, "TextBox3").Text = "clave"
        Escribir(f, "TextBox4", "clave")
        C(f, "comboNivel").SelectedIndex = 1
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim codigo As Long = CLng(Texto(f, "TextBox1"))
        Assert.Equal({"JUAN|clave|2"}, Lista("SELECT DESUSUARIO, PASSUSUARIO, NIVELCUENTA FROM USUARIO WHERE CODUSUARIO = @p0 AND CODEMPRESA = @p1", codigo, E.Codigo))
        Assert.Equal({"JUAN", "Supervisor"}, {Texto(f, "TextBox2"), Texto(f, "comboNivel")})

        ' The rights of the module shown: saved, then changed.
        Dim modulo As Object = C(f, "Label7").Tag
        C(f, "CheckBox1").Checked = True
        C(f, "CheckBox5").Checked = True
        Clic(f, "cmdGrabar1")
        Assert.Equal("Regristro grabado con éxito", Aviso(f))
        C(f, "CheckBox2").Checked = True
        Clic(f, "cmdGrabar1")
        Assert.Equal("Modificaciones Establecidas con éxito", Aviso(f))
        Assert.Equal({"1|1|0|0|1"}, Lista("SELECT [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT] FROM MODULOUSUARIO WHERE CODUSUARIO = @p0 AND CODMODULO = @p1", codigo, modulo))
        ' Habilitar grants every module of the company, those whose name is longer than 25 too.
        Clic(f, "cmdHabilitar")
        Assert.Equal({"GeneracionLibroComprasMIVA", "GeneracionLibroComprasMIvaMCuenta", "ReversionLibroCompraMIvaMCuenta", "SubDiario de Ventas y Cobranzas"},
                     Lista("SELECT M.DESMODULO FROM MODULOS M, MODULOUSUARIO U WHERE M.CODMODULO = U.CODMODULO AND U.CODUSUARIO = @p0 AND LEN(M.DESMODULO) > 25 ORDER BY M.DESMODULO", codigo))
        Assert.Equal(85, CInt(Valor("SELECT COUNT(*) FROM MODULOUSUARIO WHERE CODUSUARIO = @p0", codigo)))

        Clic(f, "cmdPrimero")
        Assert.Equal("USU" & E.Usuario, Texto(f, "TextBox2"))
        Clic(f, "cmdUltimo")
        Assert.Equal("JUAN", Texto(f, "TextBox2"))

        ' A new password only after the current one.
        Clic(f, "cmdModificar")
        C(f, "TextBox2").Text = "JUAN PEREZ"
        Enfocar(f, "TextBox3")
        Escribir(f, "TextBox3", "mala")
        Assert.Equal("La contraseña ingresada no es correcta", Aviso(f))
        Escribir(f, "TextBox3", "clave")
        Assert.Equal("Ingrese ahora su nueva contraseña", Aviso(f))
        Escribir(f, "TextBox3", "nueva")
        Escribir(f, "TextBox4", "nueva")
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal({"JUAN PEREZ|nueva|2"}, Lista("SELECT DESUSUARIO, PASSUSUARIO, NIVELCUENTA FROM USUARIO WHERE CODUSUARIO = @p0", codigo))

        Assert.Equal("JUAN PEREZ", Texto(f, "TextBox2"))
        Clic(f, "cmdEliminar")
        Assert.Contains("Esta seguro de eliminar al Usuario JUAN PEREZ?", Avisos)
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Empty(Lista("SELECT CODUSUARIO FROM USUARIO WHERE CODUSUARIO = @p0 UNION ALL SELECT CODUSUARIO FROM MODULOUSUARIO WHERE CODUSUARIO = @p0", codigo))
    End Sub

    <Fact>
    Public Sub ElUsuarioModificadoSinTocarLaContrasenaLaConserva()
        Dim f = Abrir(Of Contabilidad.Usuario)("UsuarioToolStripMenuItem1", "Usuario")
        Clic(f, "cmdNuevo")
        C(f, "TextBox2").Text = "ANA"
        C(f, "TextBox3").Text = "clave"
        Escribir(f, "TextBox4", "clave")
        C(f, "comboNivel").SelectedIndex = 1
        Clic(f, "cmdGrabar")
        Dim codigo As Long = CLng(Texto(f, "TextBox1"))
        Clic(f, "cmdModificar")
        C(f, "TextBox2").Text = "ANA PEREZ"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal({"ANA PEREZ|clave|2"}, Lista("SELECT DESUSUARIO, PASSUSUARIO, NIVELCUENTA FROM USUARIO WHERE CODUSUARIO = @p0", codigo))
    End Sub

    <Fact>
    Public Sub ElAsistenteDeEmpresasCreaLaEmpresaConSuSucursalMonedasYTablas()
        ' The rate as typed here, with thousands dot and decimal comma.
        Dim f As Form = AsistenteHastaCentroDeCostos("7.000,5")
        Clic(f, "cmdFinalizar")
        Assert.Equal("Usted ha creado satisfactoriamente una empresa nueva", Aviso(f))

        Dim nueva As Long = CLng(Valor("SELECT MAX(CODEMPRESA) FROM EMPRESA"))
        Dim usuario As Long = CLng(Valor("SELECT CODUSUARIO FROM USUARIO WHERE CODEMPRESA = @p0", nueva))
        Assert.Equal({"NUEVA|NUEVA SA|" & usuario}, Lista("SELECT NOMFANTASIA, DESEMPRESA, CODUSUARIO FROM EMPRESA WHERE CODEMPRESA = @p0", nueva))
        Assert.Equal({"USU" & E.Usuario & "|x|1"}, Lista("SELECT DESUSUARIO, PASSUSUARIO, NIVELCUENTA FROM USUARIO WHERE CODEMPRESA = @p0", nueva))
        Assert.Equal({"CEN|CENTRAL"}, Lista("SELECT NUMDEPARTAMENTO, DESDEPARTAMENTO FROM DEPARTAMENTO WHERE CODEMPRESA = @p0", nueva))
        Assert.Equal({"2|SUCURSAL NORTE|VISTA ALEGRE"}, Lista("SELECT S.NUMSUCURSAL, S.DESSUCURSAL, Z.DESZONA FROM SUCURSAL S, ZONA Z WHERE S.CODZONA = Z.CODZONA AND S.CODEMPRESA = @p0", nueva))
        Assert.Equal({"GUARANIES|1|1", "DOLARES|7000.5|7100"}, Lista("SELECT M.DESMONEDA, C.FACTORCOBRO, C.FACTORVENTA FROM MONEDA M, COTIZACION C WHERE M.CODMONEDA = C.CODMONEDA AND M.CODEMPRESA = @p0 ORDER BY M.CODMONEDA", nueva))
        Assert.Equal({"GC"}, Lista("SELECT NUMTIPOGASTODET FROM TIPOGASTODET WHERE PREDETERMINADO = 1 AND CODEMPRESA = @p0", nueva))
        Assert.Equal({"01/01/" & Now.Year & "|31/12/" & Now.Year & "|" & Now.Month}, Lista("SELECT CONVERT(VARCHAR(10), INICIO, 103), CONVERT(VARCHAR(10), FIN, 103), MES FROM CONPARAMETRO WHERE CODEMPRESA = @p0", nueva))
        ' Rows per table: country, department, city, zone, setting, cost centre, report types and
        ' their columns, vouchers, expense types and details, VAT, client types, seller, collector,
        ' account order.
        Assert.Equal({"1|1|1|1|1|1|8|12|8|3|8|1|2|1|1|1"}, Lista("SELECT (SELECT COUNT(*) FROM PAIS WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM DEPARTAMENTO WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM CIUDAD WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM ZONA WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM CONFIGURACION WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM CENTROCOSTO C, SUCURSAL S WHERE C.CODSUCURSAL = S.CODSUCURSAL AND C.CODEMPRESA = @p0), (SELECT COUNT(DISTINCT CODADECUACION) FROM ADECUACION WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM COLUMNASADECUACION WHERE CODADECUACION IN (SELECT CODADECUACION FROM ADECUACION WHERE CODEMPRESA = @p0)), " &
            "(SELECT COUNT(*) FROM TIPOCOMPROBANTE WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM TIPOGASTO WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM TIPOGASTODET WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM IVA WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM TIPOCLIENTE WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM VENDEDOR WHERE CODEMPRESA = @p0), " &
            "(SELECT COUNT(*) FROM COBRADOR WHERE CODEMPRESA = @p0), (SELECT COUNT(*) FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = @p0)", nueva))
    End Sub

    ''' <summary>
    ''' The company wizard from its menu entry, filled page by page up to its last one, Centro de
    ''' Costos, with the given buying rate of the second currency.
    ''' </summary>
    Private Function AsistenteHastaCentroDeCostos(ByVal compra As String) As Form
        ' The session's user logs in first: the wizard copies that user, with the password typed.
        Dim acceso As New Contabilidad.Acceso
        acceso.Show()
        Application.DoEvents()
        Dim empresas As ComboBox = CType(C(acceso, "cboEmpresa"), ComboBox)
        empresas.SelectedIndex = empresas.Items.Cast(Of DataRowView).ToList().FindIndex(Function(r) CLng(r("Codigo")) = E.Codigo)
        Application.DoEvents()
        C(acceso, "txtUsuario").Text = "USU" & E.Usuario
        C(acceso, "txtPassword").Text = "x"
        Clic(acceso, "cmdAceptar")
        acceso.Close()
        Dim f = Abrir(Of Contabilidad.AsistenteEmpresas)("AsistenteDeEmpresasToolStripMenuItem", "AsistenteEmpresas")
        Dim datos As String() = {"NUEVA", "NUEVA SOCIEDAD ANONIMA", "80000001-1", "ANA", "1234567", "NUEVA SA", "MCAL LOPEZ 1", "021 600", "a@b.py", "99"}
        For i As Integer = 1 To 10
            C(f, "empTextBox" & i).Text = datos(i - 1)
        Next
        Clic(f, "cmdSiguiente2")
        Assert.Equal("Sucursal", Texto(f, "Titulo"))
        datos = {"2", "SUCURSAL NORTE", "RUTA 1", "021 555"}
        For i As Integer = 1 To 4
            C(f, "sucTextBox" & i).Text = datos(i - 1)
        Next
        Clic(f, "cmdSiguiente2")
        Clic(f, "cmdSiguiente2")
        Assert.Equal("Monedas", Texto(f, "Titulo"))
        Clic(f, "cmdSiguiente2")
        Assert.Equal("No puede dejar los campos en blanco, tiene que completar con datos", Aviso(f))
        Assert.Equal("Monedas", Texto(f, "Titulo"))
        C(f, "mon2TextBox4").Text = compra
        C(f, "mon2TextBox5").Text = "7100"
        Clic(f, "cmdSiguiente2")
        Assert.Equal("Centro de Costos", Texto(f, "Titulo"))
        Return f
    End Function

    ''' <summary>A rate that is not a number is refused before anything is saved, and Finalizar stays usable.</summary>
    <Fact>
    Public Sub ElAsistenteDeEmpresasRechazaLaCotizacionQueNoEsUnNumeroSinGrabarNada()
        Dim f As Form = AsistenteHastaCentroDeCostos("7000,,5")
        Dim empresas As Object = Valor("SELECT COUNT(*) FROM EMPRESA")
        Clic(f, "cmdFinalizar")
        Assert.Equal("Las cotizaciones de las monedas deben ser números", Aviso(f))
        Assert.Equal(empresas, Valor("SELECT COUNT(*) FROM EMPRESA"))
        Assert.True(CType(C(f, "cmdFinalizar"), Control).Enabled)
    End Sub

    <Fact>
    Public Sub ElModeloDeInformeGrabaSusLineasYCuentasLasCambiaYBorra()
        Dim cuenta As Long = NuevaCuenta(E, "CAJA")
        Dim codigo As Long = NuevoBalance()
        Dim f As Form = Modelo(Nothing)
        C(f, "TextBox1").Text = "ACTIVO"
        C(f, "TextBox2").Text = "+"
        C(f, "txtFocus").Text = "linea"
        Enfocar(f, "txtFocus")
        Assert.Equal("Se ha agregado correctamente la linea", Aviso(f))
        Clic(f, "CmdGrabar1")
        Assert.Contains("Desea Grabar los Cambios realizados sobre su Modelo de Informe?", Avisos)
        Assert.Equal("Se grabaron correctamento los datos", Aviso(f))
        Assert.Equal({"1|1|ACTIVO|+"}, Lista("SELECT LINEA, COLADECUACION, DESCRIPCION, SIMBOLO FROM DETADECUACION WHERE CODADECUACION = @p0", codigo))

        ' Opened again the model shows its line; an account that doesn't exist is refused, the
        ' company's own takes its name.
        f = Modelo(f)
        Fila(f, "dgAdecuacion", 0)
        Assert.Equal({"ACTIVO", "+"}, {Texto(f, "TextBox1"), Texto(f, "TextBox2")})
        C(f, "TxtConta1").SetText("99999999")
        Escribir(f, "TxtConta1", C(f, "TxtConta1").Text)
        Assert.Equal("La cuenta contable no existe, ingrese otra", Aviso(f))
        C(f, "TxtConta1").SetText(CStr(cuenta))
        Escribir(f, "TxtConta1", C(f, "TxtConta1").Text)
        Assert.Equal("CAJA", Texto(f, "TextBox3"))
        C(f, "ComboBox2").SelectedIndex = 0
        C(f, "TextBox4").Text = "+"
        C(f, "txtFocus2").Text = "linea"
        Enfocar(f, "txtFocus2")
        Clic(f, "CmdGrabar1")
        Assert.Equal({"1|1|1|" & cuenta & "|CAJA|Actual|+"}, Lista("SELECT LINEA, SUBLINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO FROM DET2ADECUACION WHERE CODADECUACION = @p0", codigo))

        ' The line with its account shown again, renamed, then deleted.
        f = Modelo(f)
        Fila(f, "dgAdecuacion", 0)
        Assert.Equal({cuenta & "|CAJA|Actual|+"}, Grilla(f, "dgAdecuacion2", "Cuenta", "Descripcion", "Saldo", "Simbolo"))
        C(f, "TextBox1").Text = "ACTIVO TOTAL"
        C(f, "txtFocus").Text = "linea"
        Enfocar(f, "txtFocus")
        Clic(f, "CmdGrabar1")
        Assert.Equal({"1|ACTIVO TOTAL"}, Lista("SELECT LINEA, DESCRIPCION FROM DETADECUACION WHERE CODADECUACION = @p0", codigo))
        Assert.Single(Lista("SELECT CUENTA FROM DET2ADECUACION WHERE CODADECUACION = @p0", codigo))

        Fila(f, "dgAdecuacion", 0)
        Clic(f, "Borrar2")
        Assert.Contains("Desea eliminar el detalle de Modelo de Informes", Avisos)
        Clic(f, "CmdGrabar1")
        Assert.Equal("Se grabaron correctamento los datos", Aviso(f))
        Assert.Empty(Lista("SELECT LINEA FROM DETADECUACION WHERE CODADECUACION = @p0 UNION ALL SELECT LINEA FROM DET2ADECUACION WHERE CODADECUACION = @p0", codigo))
    End Sub

    ''' <summary>
    ''' An account inserted before another and the insert button pressed again: the pending line
    ''' goes, the question comes again (answered Sí) and the new line takes the account typed.
    ''' </summary>
    <Fact>
    Public Sub UnaCuentaInsertadaDosVecesAntesDeOtraQuedaUnaVezYLasDemasSeConservan()
        Dim caja As Long = NuevaCuenta(E, "CAJA"), banco As Long = NuevaCuenta(E, "BANCO"), valores As Long = NuevaCuenta(E, "VALORES")
        Dim codigo As Long = NuevoBalance()
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 1, 'ACTIVO', '+')", codigo)
        Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, SUBLINEA, LINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, 1, 1, 1, @p1, 'CAJA', 'Actual', '+'), (@p0, 2, 1, 1, @p2, 'BANCO', 'Actual', '+')", codigo, caja, banco)
        Dim f As Form = Modelo(Nothing)
        Fila(f, "dgAdecuacion", 0)
        Fila(f, "dgAdecuacion2", 0)
        Clic(f, "CmdAbrir2")
        Clic(f, "CmdAbrir2")
        Assert.Equal({"|", caja & "|CAJA", banco & "|BANCO"}, Grilla(f, "dgAdecuacion2", "Cuenta", "Descripcion"))
        C(f, "TxtConta1").SetText(CStr(valores))
        Escribir(f, "TxtConta1", C(f, "TxtConta1").Text)
        C(f, "TextBox4").Text = "+"
        C(f, "txtFocus2").Text = "linea"
        Enfocar(f, "txtFocus2")
        Clic(f, "CmdGrabar1")
        Assert.Equal({"1|" & valores & "|VALORES", "2|" & caja & "|CAJA", "3|" & banco & "|BANCO"}, Lista("SELECT SUBLINEA, CUENTA, DESCRIPCION FROM DET2ADECUACION WHERE CODADECUACION = @p0 ORDER BY SUBLINEA", codigo))
    End Sub

    ''' <summary>The first line deleted with its account, the next line's first account changed: that account, not the one after it, takes the change.</summary>
    <Fact>
    Public Sub TrasBorrarUnaLineaElCambioDeUnaCuentaDeLaSiguienteQuedaEnEsaCuenta()
        Dim caja As Long = NuevaCuenta(E, "CAJA"), banco As Long = NuevaCuenta(E, "BANCO"), valores As Long = NuevaCuenta(E, "VALORES")
        Dim codigo As Long = NuevoBalance()
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 1, 'ACTIVO', '+'), (@p0, 2, 1, 'PASIVO', '+')", codigo)
        Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, SUBLINEA, LINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, 1, 1, 1, @p1, 'CAJA', 'Actual', '+'), " &
                 "(@p0, 2, 2, 1, @p2, 'BANCO', 'Actual', '+'), (@p0, 3, 2, 1, @p3, 'VALORES', 'Actual', '+')", codigo, caja, banco, valores)
        Dim f As Form = Modelo(Nothing)
        Fila(f, "dgAdecuacion", 0)
        Clic(f, "Borrar2")
        Fila(f, "dgAdecuacion", 0)
        Fila(f, "dgAdecuacion2", 0)
        C(f, "TextBox4").Text = "-"
        C(f, "txtFocus2").Text = "linea"
        Enfocar(f, "txtFocus2")
        Clic(f, "CmdGrabar1")
        Assert.Equal({"1|PASIVO"}, Lista("SELECT LINEA, DESCRIPCION FROM DETADECUACION WHERE CODADECUACION = @p0", codigo))
        Assert.Equal({"1|" & banco & "|BANCO|-", "2|" & valores & "|VALORES|+"}, Lista("SELECT SUBLINEA, CUENTA, DESCRIPCION, SIMBOLO FROM DET2ADECUACION WHERE CODADECUACION = @p0 ORDER BY SUBLINEA", codigo))
    End Sub

    ''' <summary>A new report model BALANCE of the company, with one column; returns its code.</summary>
    Private Function NuevoBalance() As Long
        Dim codigo As Long = Siguiente("CODADECUACION", "ADECUACION")
        Ejecutar("INSERT INTO ADECUACION (CODADECUACION, COLADECUACION, CODEMPRESA, CODUSUARIO, DESADECUACION) VALUES (@p0, 1, @p1, @p2, 'BALANCE')", codigo, E.Codigo, E.Usuario)
        Return codigo
    End Function

    ''' <summary>Closes the model form and opens it again, on the company's only model with its saved lines.</summary>
    Private Function Modelo(ByVal f As Form) As Form
        If f IsNot Nothing Then f.Close()
        f = Abrir(Of Contabilidad.ABMDetAdecuacion)("ModeloDeInformeToolStripMenuItem", "ABMDetAdecuacion")
        Assert.Equal(0, C(f, "ComboBox1").SelectedIndex)
        Return f
    End Function

    ''' <summary>The rows a DataGrid shows, the given columns joined by "|".</summary>
    Private Shared Function Grilla(ByVal f As Form, ByVal nombre As String, ByVal ParamArray columnas() As String) As String()
        Dim t As DataTable = CType(CType(C(f, nombre), DataGrid).DataSource, DataTable)
        Return t.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", columnas.Select(Function(c) CStr(r(c))))).ToArray()
    End Function

    ''' <summary>The rows of a query, each as its values joined by "|" (trimmed; whole numbers without decimals).</summary>
    Private Shared Function Lista(ByVal sql As String, ByVal ParamArray p() As Object) As String()
        Return Filas(sql, p).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDec(v).ToString("0.####", Globalization.CultureInfo.InvariantCulture), CStr(If(IsDBNull(v), "", v)).Trim())))).ToArray()
    End Function
End Class
