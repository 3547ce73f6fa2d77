Imports System.IO
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>
''' The start of the program as Principal.main runs it: the login window Acceso, the loads of the
''' chosen company's settings and fiscal period, and a menu entry of the main window behind its
''' permission check.
''' </summary>
Public Class InicioTests
    Inherits PruebaBD

    ''' <summary>Acceso shown with the company (and so its branch) chosen and the user typed.</summary>
    Private Shared Function Acceso(ByVal e As Empresa, ByVal usuario As String, ByVal clave As String) As Contabilidad.Acceso
        Dim frm As New Contabilidad.Acceso
        frm.Show()
        Application.DoEvents()
        Dim empresas As ComboBox = Miembro(Of ComboBox)(frm, "cboEmpresa")
        empresas.SelectedIndex = empresas.Items.Cast(Of DataRowView).ToList().FindIndex(Function(r) CLng(r("Codigo")) = e.Codigo)
        Application.DoEvents()
        Miembro(Of TextBox)(frm, "txtUsuario").Text = usuario
        Miembro(Of TextBox)(frm, "txtPassword").Text = clave
        Return frm
    End Function

    Private Shared Function Archivo() As Dictionary(Of String, String)
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Path.GetDirectoryName(GetType(Contabilidad.Acceso).Assembly.Location), "ElriVo.XML"))
        Return doc("configuration")("Usuario").ChildNodes.OfType(Of XmlElement).ToDictionary(Function(n) n.GetAttribute("key"), Function(n) n.GetAttribute("value"))
    End Function

    <Fact>
    Public Sub Acceso_con_clave_correcta_graba_la_sesion_que_lee_el_inicio()
        Dim e As Empresa = NuevaEmpresa()
        Ejecutar("UPDATE EMPRESA SET NOMFANTASIA = @p1 WHERE CODEMPRESA = @p0", e.Codigo, "FANTASIA " & e.Codigo)
        Poner("Entrar", 0)
        Dim frm As Contabilidad.Acceso = Acceso(e, "USU" & e.Usuario, "x")
        Miembro(Of Button)(frm, "cmdAceptar").PerformClick()

        Assert.Equal(1L, Leer("Entrar"))
        Assert.Equal(DialogResult.OK, frm.DialogResult)
        ' The password stays in the session only (the company wizard copies it to the new user).
        Assert.Equal("x", Leer("UsuPassword"))
        Dim s As Dictionary(Of String, String) = Archivo()
        Assert.Equal(e.Usuario.ToString, s("UsuCodigo"))
        Assert.Equal("USU" & e.Usuario, s("UsuDescripcion"))
        Assert.Equal("1", s("UsuNivel"))
        Assert.Equal(e.Codigo.ToString, s("EmpCodigo"))
        Assert.Equal("FANTASIA " & e.Codigo, s("EmpDescripcion"))
        Assert.Equal(e.Sucursal.ToString, s("SucCodigo"))
        Assert.Equal("CASA CENTRAL", s("SucDescripcion"))
        Assert.Equal("0", s("ImporteMinimo"))

        ' Principal.main then reads the file back into the session.
        Sesion(0, 0, 0, 0)
        Llamar("Configuraciones")
        Assert.Equal(e.Codigo, Leer("EmpCodigo"))
        Assert.Equal(e.Sucursal, Leer("SucCodigo"))
        Assert.Equal(e.Usuario, Leer("UsuCodigo"))
        Assert.Equal("FANTASIA " & e.Codigo, Leer("EmpDescripcion"))
        frm.Close()
        frm.Dispose()
    End Sub

    ' A refused login is left open (hidden): closing it ends the program.
    <Fact>
    Public Sub Acceso_rechaza_la_clave_vacia_y_la_incorrecta()
        Dim e As Empresa = NuevaEmpresa()
        Poner("Entrar", 0)
        Dim frm As Contabilidad.Acceso = Acceso(e, "USU" & e.Usuario, "")
        Dim clave As TextBox = Miembro(Of TextBox)(frm, "txtPassword")
        Using m As New Mensajes
            Miembro(Of Button)(frm, "cmdAceptar").PerformClick()
            clave.Text = "y"
            Miembro(Of Button)(frm, "cmdAceptar").PerformClick()
            Assert.Equal({"Ingrese el Usuario y la Contraseña", "Usuario o Contraseña incorrectos"}, m.Textos)
        End Using
        Assert.Equal("", clave.Text)
        Assert.Equal(0L, Leer("Entrar"))
        Assert.NotEqual(e.Codigo.ToString, Archivo()("EmpCodigo"))
        frm.Hide()
    End Sub

    <Fact>
    Public Sub Inicio_carga_la_configuracion_y_el_periodo_fiscal_de_la_empresa()
        Dim e As Empresa = NuevaEmpresa()
        Dim dolar As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '2', 'DOLARES', 'US$', 2, 0)", dolar, e.Codigo)
        Dim cuenta As Long = NuevaCuenta(e, "DIFERENCIA DE CAMBIO")
        Ejecutar("UPDATE CONFIGURACION SET MONEDA2 = @p1, CANDECIMALESIMPORTE = 3, FORMATOFECHA = 'dd/MM/yyyy', TAMANO1 = 10, CONCOMPRAS = 1, " &
                 "CUEDIFCAMPAGO = @p2, CUEDIFCAMCOBRO = @p2 WHERE CODEMPRESA = @p0", e.Codigo, dolar, cuenta)
        Ejecutar("UPDATE CONPARAMETRO SET MES = 5 WHERE CODEMPRESA = @p0", e.Codigo)
        For Each g As String In {"MONEDA1", "MONEDA2", "CANDECIMALESIMPORTE", "TAMANO1", "CONCOMPRAS", "NUMCUEDIFCAMCOBRO", "DESCUEDIFCAMCOBRO", "INICIOPERIODOFISCAL", "FINPERIODOFISCAL"}
            Poner(g, Nothing)
        Next
        Poner("MesDeTrabajo", 0)
        Poner("EmpCodigo", e.Codigo)

        Llamar("CargarConfiguraciones")
        Llamar("CargarParametrosContables")

        Assert.Equal("1", Leer("MONEDA1"))
        Assert.Equal("2", Leer("MONEDA2"))
        Assert.Equal("3", Leer("CANDECIMALESIMPORTE"))
        Assert.Equal("10", Leer("TAMANO1"))
        Assert.Equal("1", Leer("CONCOMPRAS"))
        Assert.Equal(cuenta.ToString, Leer("NUMCUEDIFCAMCOBRO"))
        Assert.Equal("DIFERENCIA DE CAMBIO", Leer("DESCUEDIFCAMCOBRO"))
        Assert.Equal(5, Leer("MesDeTrabajo"))
        Assert.Equal(#1/1/2024#, CDate(Leer("INICIOPERIODOFISCAL")))
        Assert.Equal(#12/31/2024#, CDate(Leer("FINPERIODOFISCAL")))
    End Sub

    ''' <summary>
    ''' Principal.main as the program starts it, a timer playing the user: the login into a new
    ''' company as its user, Archivos › Geografía › Zona (refused), ElriVo › Cambiar de Empresa, the
    ''' login into the seed company as its administrator, Zona again (opened), the window closed.
    ''' It runs on a thread of its own, so a window loop that never ends fails it at the timeout.
    ''' </summary>
    <Fact(Timeout:=60000)>
    Public Async Function Cambiar_de_empresa_vuelve_al_acceso_y_abre_la_ventana_de_la_nueva_sesion() As Task
        Dim e As Empresa = NuevaEmpresa()
        Ejecutar("UPDATE EMPRESA SET NOMFANTASIA = @p1 WHERE CODEMPRESA = @p0", e.Codigo, "OTRA " & e.Codigo)
        Dim logins As New Queue(Of String())({New String() {CStr(e.Codigo), "USU" & e.Usuario, "x"}, New String() {"1", "ADMIN", "1234"}})
        Dim ventanas As New List(Of Contabilidad.MDIContabilidad2)
        Dim vistas As New List(Of String)
        Dim avisos As String() = Nothing
        Await Task.Run(
            Sub()
                Dim hechos As New HashSet(Of Form)
                Dim reloj As New Timer With {.Interval = 200}
                AddHandler reloj.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                            If Not f.Visible OrElse Not hechos.Add(f) Then Continue For
                            If TypeOf f Is Contabilidad.Acceso Then
                                Dim datos As String() = logins.Dequeue()
                                Dim empresas As ComboBox = Miembro(Of ComboBox)(f, "cboEmpresa")
                                empresas.SelectedIndex = empresas.Items.Cast(Of DataRowView).ToList().FindIndex(Function(r) CStr(r("Codigo")) = datos(0))
                                Application.DoEvents()
                                Miembro(Of TextBox)(f, "txtUsuario").Text = datos(1)
                                Miembro(Of TextBox)(f, "txtPassword").Text = datos(2)
                                Miembro(Of Button)(f, "cmdAceptar").PerformClick()
                            ElseIf TypeOf f Is Contabilidad.MDIContabilidad2 Then
                                Dim mdi As Contabilidad.MDIContabilidad2 = CType(f, Contabilidad.MDIContabilidad2)
                                ventanas.Add(mdi)
                                vistas.Add(String.Join("|", mdi.Text, Miembro(Of Control)(mdi, "lblEmpresa").Text, Miembro(Of Control)(mdi, "lblUsuario").Text, Miembro(Of Control)(mdi, "lblDatosSucursal").Text))
                                Miembro(Of ToolStripMenuItem)(mdi, "ZonaToolStripMenuItem").PerformClick()
                                Application.DoEvents()
                                vistas.Add(String.Join(",", mdi.MdiChildren.Select(Function(c) c.GetType().Name & ":" & c.Visible)))
                                ' Clicked once this tick has returned, as a user's click comes from the window's loop.
                                Dim cambiar As ToolStripMenuItem = Miembro(Of ToolStripMenuItem)(mdi, "CambiarDeEmpresaToolStripMenuItem")
                                If ventanas.Count = 1 Then mdi.BeginInvoke(New MethodInvoker(AddressOf cambiar.PerformClick)) Else mdi.Close()
                            End If
                        Next
                    End Sub
                Using m As New Mensajes
                    reloj.Start()
                    Llamar("main")
                    reloj.Stop()
                    avisos = m.Textos.ToArray()
                End Using
            End Sub)

        Assert.Equal({"Acceso Denegado"}, avisos)
        Assert.Equal({"Empresa = OTRA " & e.Codigo & " - Sucursal = CASA CENTRAL|OTRA " & e.Codigo & "|USU" & e.Usuario & "|CASA CENTRAL", "",
                      "Empresa = EMPRESA - Sucursal = CASA CENTRAL|EMPRESA|ADMIN|CASA CENTRAL", "Zona:True"}, vistas)
        Assert.True(ventanas(0).IsDisposed)
        Assert.Equal(1L, Leer("EmpCodigo"))
        Assert.Equal(1L, Leer("UsuCodigo"))
    End Function

    ''' <summary>Archivos > Geografía > Zona clicked in the main window of this session.</summary>
    Private Shared Function AbrirZona() As Contabilidad.MDIContabilidad2
        Llamar("CargarConfiguraciones")
        Dim mdi As New Contabilidad.MDIContabilidad2
        mdi.Show()
        Application.DoEvents()
        Miembro(Of ToolStripMenuItem)(mdi, "ZonaToolStripMenuItem").PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    <Fact>
    Public Sub Menu_Zona_abre_el_formulario_con_los_permisos_del_administrador()
        ' The administrator of a new install (schema seed): user 1 of company 1 with every module.
        Sesion(1, 1, 1, 1)
        Using m As New Mensajes
            Dim mdi As Contabilidad.MDIContabilidad2 = AbrirZona()
            Dim zona As Contabilidad.Zona = mdi.MdiChildren.OfType(Of Contabilidad.Zona).Single()
            Assert.True(zona.Visible)
            For Each boton As String In {"cmdNuevo", "cmdModificar", "cmdEliminar", "cmdBuscar", "cmdPrimero", "cmdUltimo"}
                Assert.True(Miembro(Of Control)(zona, boton).Enabled, boton)
            Next
            Assert.Empty(m.Textos)
            mdi.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Menu_Zona_niega_el_acceso_al_usuario_sin_el_modulo()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e.Codigo, e.Sucursal, e.Usuario, 1)
        Using m As New Mensajes
            Dim mdi As Contabilidad.MDIContabilidad2 = AbrirZona()
            Assert.Equal({"Acceso Denegado"}, m.Textos)
            ' The handler makes the form a child before the check; refused, it disposes it unshown.
            Assert.Empty(mdi.MdiChildren.OfType(Of Contabilidad.Zona))
            mdi.Close()
        End Using
    End Sub

    ''' <summary>A session of a new company's user of level 2 who holds the module Usuario.</summary>
    Private Shared Sub SesionDeNivel2ConElModuloUsuario()
        Dim e As Empresa = NuevaEmpresa()
        Dim sistema As Long = Siguiente("CODSISTEMAS", "SISTEMAS"), modulo As Long = Siguiente("CODMODULO", "MODULOS")
        Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS) VALUES (@p0, @p1, '1', 'CONTABILIDAD')", sistema, e.Codigo)
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODEMPRESA, CODSISTEMAS, DESMODULO) VALUES (@p0, @p1, @p2, 'Usuario')", modulo, e.Codigo, sistema)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT]) VALUES (@p0, @p1, @p2, 1)", e.Usuario, modulo, e.Codigo)
        Sesion(e.Codigo, e.Sucursal, e.Usuario, 2)
        Llamar("CargarConfiguraciones")
    End Sub

    ''' <summary>For a user of level 2 who holds the module Usuario, opens the window crear makes and clicks its Usuario entry with clic: the form shows, with no message.</summary>
    Private Sub UsuarioDeNivel2AbreElFormularioDesde(ByVal crear As Func(Of Form), ByVal clic As Action(Of Form))
        SesionDeNivel2ConElModuloUsuario()
        Using m As New Mensajes
            Dim mdi As Form = crear()
            mdi.Show()
            Application.DoEvents()
            clic(mdi)
            Application.DoEvents()
            Assert.True(mdi.MdiChildren.OfType(Of Contabilidad.Usuario).Single().Visible)
            Assert.Empty(m.Textos)
            mdi.Dispose()
        End Using
    End Sub

    ''' <summary>ElriVo > Usuario > Usuario clicked by a user of level 2 who holds the module Usuario.</summary>
    <Fact>
    Public Sub Menu_Usuario_abre_el_formulario_al_usuario_de_nivel_2_con_el_modulo()
        UsuarioDeNivel2AbreElFormularioDesde(Function() New Contabilidad.MDIContabilidad2, Sub(mdi) Miembro(Of ToolStripMenuItem)(mdi, "UsuarioToolStripMenuItem1").PerformClick())
    End Sub

    ''' <summary>The same entry of the old main window (MenuUsuario2), clicked by a user of level 2 who holds the module Usuario.</summary>
    <Fact>
    Public Sub Menu_Usuario_de_la_ventana_anterior_abre_el_formulario_al_usuario_de_nivel_2_con_el_modulo()
        UsuarioDeNivel2AbreElFormularioDesde(Function() New Contabilidad.MDIContabilidad, Sub(mdi) Miembro(Of MenuItem)(mdi, "MenuUsuario2").PerformClick())
    End Sub

    ''' <summary>An amount from one to two million in words, as NumerosEnPalabras writes it.</summary>
    <Fact>
    Public Sub NumerosEnPalabras_escribe_Un_Millon_en_un_importe_entre_uno_y_dos_millones()
        Assert.Equal("Un Millón Quinientos Mil Guaranies con Cero Centavos", Llamar("NumerosEnPalabras", "1500000", "Guaranies"))
        Assert.Equal("Mil Quinientos Guaranies con Cero Centavos", Llamar("NumerosEnPalabras", "1500", "Guaranies"))
    End Sub
End Class
