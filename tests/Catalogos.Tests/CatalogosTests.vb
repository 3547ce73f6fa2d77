Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' The catalogues of the Contabilidad menu, each opened from its entry: a record saved, found
''' again, changed and deleted, and one mistake that the form refuses with its message.
''' </summary>
Public Class CatalogosTests
    Inherits PruebaForma

    <Fact>
    Public Sub CentroDeCostos()
        ' The company's first centre belongs to its branch, as the form saves every centre.
        Ejecutar("UPDATE CENTROCOSTO SET CODSUCURSAL = @p0 WHERE CODCENTRO = @p1", E.Sucursal, E.Centro)
        Dim f = Abrir(Of ConCentroCostos)("CentroDeCostosToolStripMenuItem", "ConCentroCostoEstado")
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox5", "1")
        Assert.Equal(E.Sucursal, CLng(C(f, "TextBox5").Tag))
        Escribir(f, "TextBox2", "1")
        Assert.Equal("Código ya Existe..!!!", Aviso(f))
        Assert.False(C(f, "cmdGrabar").Enabled)

        Escribir(f, "TextBox2", "c7")
        C(f, "TextBox3").Text = "VENTAS"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODCENTRO, CODSUCURSAL, RTRIM(DESCENTRO) AS D, PRIORIDAD FROM CENTROCOSTO WHERE CODEMPRESA = @p0 AND NUMCENTRO = 'C7'", E.Codigo).Rows(0)
        Assert.Equal({CObj(E.Sucursal), "VENTAS", 0L}, {CLng(fila("CODSUCURSAL")), fila("D"), CLng(fila("PRIORIDAD"))})

        Clic(f, "cmdPrimero")
        Assert.Equal("GENERAL", C(f, "TextBox3").Text)
        Clic(f, "cmdUltimo")
        Assert.Equal({"C7", "VENTAS", "CASA CENTRAL"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "Label6").Text})

        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "VENTAS NORTE"
        C(f, "Si").Checked = True
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("VENTAS NORTE", Valor("SELECT RTRIM(DESCENTRO) FROM CENTROCOSTO WHERE CODCENTRO = @p0", fila("CODCENTRO")))
        ' One default centre a company: the old one loses it.
        Assert.Equal({"VENTAS NORTE"}, Filas("SELECT RTRIM(DESCENTRO) FROM CENTROCOSTO WHERE CODEMPRESA = @p0 AND PRIORIDAD = 1", E.Codigo).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el centro de costos VENTAS NORTE?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CENTROCOSTO WHERE CODCENTRO = @p0", fila("CODCENTRO"))))
    End Sub

    <Fact>
    Public Sub PlanDeCuentas()
        Dim f = Abrir(Of PlanCuentas)("PlanDeCuentasToolStripMenuItem1", "ConPlan")
        Dim cuenta As Object = C(f, "TxtConta1")
        ' A top-level account: it has no parent code to look up.
        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", "91")
        Assert.Equal("1", C(f, "TextBox3").Text)
        C(f, "TextBox2").Text = "DISPONIBILIDADES"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Avisos.Single())
        Assert.Equal(1L, CLng(Valor("SELECT NIVELCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = @p0 AND NUMPLANCUENTA = 91", E.Codigo)))

        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", "91")
        Assert.Equal("La cuenta contable ya existe...", Avisos.Last())
        Assert.Equal("0", cuenta.Cuenta)

        Escribir(f, "TxtConta1", "9101")
        Assert.Equal("2", C(f, "TextBox3").Text)
        C(f, "TextBox2").Text = "BANCOS"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Avisos.Last())
        Dim fila As DataRow = Filas("SELECT CODPLANCUENTA, RTRIM(DESPLANCUENTA) AS D, NIVELCUENTA, ASENTABLE FROM PLANCUENTAS WHERE CODEMPRESA = @p0 AND NUMPLANCUENTA = 9101", E.Codigo).Rows(0)
        Assert.Equal({CObj("BANCOS"), 2L, 0L}, {fila("D"), CLng(fila("NIVELCUENTA")), CLng(fila("ASENTABLE"))})

        Clic(f, "cmdPrimero")
        Assert.Equal("91", cuenta.Text)
        Clic(f, "cmdUltimo")
        Assert.Equal({"91.01", "BANCOS"}, {cuenta.Text, C(f, "TextBox2").Text})

        Clic(f, "cmdModificar")
        C(f, "TextBox2").Text = "BANCOS LOCALES"
        C(f, "RadioButton1").Checked = True
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Avisos.Last())
        Dim cambiada As DataRow = Filas("SELECT RTRIM(DESPLANCUENTA), ASENTABLE FROM PLANCUENTAS WHERE CODPLANCUENTA = @p0", fila("CODPLANCUENTA")).Rows(0)
        Assert.Equal({CObj("BANCOS LOCALES"), 1L}, {cambiada(0), CLng(cambiada(1))})

        Clic(f, "cmdEliminar")
        Assert.Equal({"¿Está seguro de eliminar este registro?", "Registro Eliminado"}, Avisos.Skip(Avisos.Count - 2))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PLANCUENTAS WHERE CODPLANCUENTA = @p0", fila("CODPLANCUENTA"))))

        ' A one-digit code has no parent to look up either.
        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", "8")
        C(f, "TextBox2").Text = "CUENTAS DE ORDEN"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Avisos.Last())
        Assert.Equal(1L, CLng(Valor("SELECT NIVELCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = @p0 AND NUMPLANCUENTA = 8", E.Codigo)))
    End Sub

    <Fact>
    Public Sub ElPlanExportadoDosVecesTraeCadaCuentaUnaVez()
        NuevaCuenta(E, "CAJA")
        Dim f = Abrir(Of PlanCuentas)("PlanDeCuentasToolStripMenuItem1", "ConPlan")
        Dim dialogo As FileDialog = CType(C(f, "SaveFileDialog1"), FileDialog)
        Dim privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim archivos As New List(Of String)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   Dim ventana As Form = CType(GetType(CommonDialog).GetField("form", privado).GetValue(dialogo), Form)
                                   If ventana Is Nothing OrElse Not ventana.Visible Then Exit Sub
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", privado).GetValue(dialogo), ComboBox).Text = archivos.Last()
                                   CType(GetType(FileDialog).GetField("openSaveButton", privado).GetValue(dialogo), Button).PerformClick()
                               End Sub
        reloj.Start()
        For Each nombre As String In {"primero.gr", "segundo.gr"}
            archivos.Add(Path.Combine(Path.GetTempPath(), E.Codigo & nombre))
            File.Delete(archivos.Last())
            Clic(f, "cmdArchivo")
        Next
        reloj.Dispose()
        Assert.Equal(File.ReadAllBytes(archivos(0)), File.ReadAllBytes(archivos(1)))
    End Sub

    <Fact>
    Public Sub ModelosDePlan()
        Dim f = Abrir(Of ConModelo)("ModelosToolStripMenuItem", "ConModeloEstado")
        Clic(f, "cmdNuevo")
        Clic(f, "cmdGrabar")
        Assert.Equal("Ingrese una descripción", Aviso(f))

        Dim nombre As String = "MODELO " & E.Codigo
        C(f, "TextBox2").Text = nombre
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim codigo As Object = Valor("SELECT CODMODELO FROM MODELO WHERE DESMODELO = @p0 AND CODEMPRESA = @p1", nombre, E.Codigo)

        f = Abrir(Of ConModelo)("ModelosToolStripMenuItem", "ConModeloEstado")
        Clic(f, "cmdUltimo")
        Assert.Equal(nombre, C(f, "TextBox2").Text)

        Clic(f, "cmdModificar")
        C(f, "TextBox2").Text = nombre & " BIS"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal(nombre & " BIS", Valor("SELECT RTRIM(DESMODELO) FROM MODELO WHERE CODMODELO = @p0", codigo))

        Clic(f, "cmdEliminar")
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM MODELO WHERE CODMODELO = @p0", codigo)))
    End Sub

    ''' <summary>
    ''' Contabilidad › Importar Plan Como Modelo: a .gr file (each character of the text XOR 93, the
    ''' numbers written as Write # writes them) is chosen in the open dialog, read (the program
    ''' checks its temporary file through Scripting.FileSystemObject) and imported into a model.
    ''' </summary>
    <Fact>
    Public Sub PlanImportadoComoModelo()
        Dim modelo As Long = Siguiente("CODMODELO", "MODELO")
        Ejecutar("INSERT INTO MODELO (CODMODELO, CODEMPRESA, CODUSUARIO, DESMODELO) VALUES (@p0, @p1, @p2, @p3)", modelo, E.Codigo, E.Usuario, "IMPORTADO " & modelo)
        Dim f = LeerPlan("PLAN DE PRUEBA" & vbCrLf & "#@PLANDECUENTAS#@" & vbCrLf & "1@k@ACTIVO@k@1@k@0@k@1@k@" & vbCrLf & "101@k@CAJA@k@1@k@1@k@2@k@" & vbCrLf, modelo)
        Assert.Equal("Se procesaron 3 Lineas", Aviso(f))

        C(f, "comboModelo").SelectedValue = CDec(modelo)
        Clic(f, "cmdImportar")
        Assert.Equal("Se ha importado correctamente el Plan de Cuentas", Aviso(f))
        Assert.Equal({"1 ACTIVO 1 0 1", "101 CAJA 1 1 2"}, Filas("SELECT NUMPLANCUENTAMOD, RTRIM(DESPLANCUENTAMOD), TIPOCUENTAMOD, ASENTABLEMOD, NIVELCUENTAMOD FROM PLANES WHERE CODMODELO = @p0 ORDER BY NUMPLANCUENTAMOD", modelo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))))
    End Sub

    ''' <summary>
    ''' Text after a line's last "@k@" (here two blanks) is not stored, and the line is read.
    ''' </summary>
    <Fact>
    Public Sub PlanConTextoTrasElUltimoCampo()
        Dim f = LeerPlan("#@PLANDECUENTAS#@" & vbCrLf & "1@k@ACTIVO@k@1@k@0@k@1@k@  " & vbCrLf, 0)
        Assert.Equal("Se procesaron 2 Lineas", Aviso(f))
    End Sub

    ''' <summary>
    ''' A second file read in the same window is imported alone, without the records of the first.
    ''' </summary>
    <Fact>
    Public Sub PlanLeidoDosVecesImportaElSegundo()
        Dim modelo As Long = Siguiente("CODMODELO", "MODELO")
        Ejecutar("INSERT INTO MODELO (CODMODELO, CODEMPRESA, CODUSUARIO, DESMODELO) VALUES (@p0, @p1, @p2, @p3)", modelo, E.Codigo, E.Usuario, "IMPORTADO " & modelo)
        Dim f = LeerPlan("#@PLANDECUENTAS#@" & vbCrLf & "1@k@ACTIVO@k@1@k@0@k@1@k@" & vbCrLf & "101@k@CAJA@k@1@k@1@k@2@k@" & vbCrLf, modelo)
        LeerPlan("#@PLANDECUENTAS#@" & vbCrLf & "2@k@PASIVO@k@2@k@0@k@1@k@" & vbCrLf, modelo, f)
        C(f, "comboModelo").SelectedValue = CDec(modelo)
        Clic(f, "cmdImportar")
        Assert.Equal({"2 PASIVO"}, Filas("SELECT NUMPLANCUENTAMOD, RTRIM(DESPLANCUENTAMOD) FROM PLANES WHERE CODMODELO = @p0 ORDER BY NUMPLANCUENTAMOD", modelo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))))
    End Sub

    ''' <summary>
    ''' Writes the text as a .gr file, opens the form from its menu entry (unless one is given) and
    ''' reads the file through its open dialog.
    ''' </summary>
    Private Function LeerPlan(ByVal texto As String, ByVal modelo As Long, Optional ByVal f As Importador = Nothing) As Importador
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "plan" & modelo & ".gr")
        File.WriteAllText(archivo, String.Join(",", texto.Select(Function(c) (AscW(c) Xor 93).ToString())))
        If f Is Nothing Then f = Abrir(Of Importador)("ImportarPlanComoModeloToolStripMenuItem", "ConPlanModelo")
        Dim dialogo As FileDialog = CType(C(f, "OpenFileDialog1"), FileDialog)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   Dim ventana As Form = CType(GetType(CommonDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialogo), Form)
                                   If ventana Is Nothing OrElse Not ventana.Visible Then Exit Sub
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialogo), ComboBox).Text = archivo
                                   CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialogo), Button).PerformClick()
                               End Sub
        reloj.Start()
        Clic(f, "CmdAbrir1")
        reloj.Dispose()
        File.Delete(archivo)
        Return f
    End Function

    <Fact>
    Public Sub ElLibroMayorNoAbreElImportadorDePlanes()
        Dim mayor = Abrir(Of RangoLibroMayor)("LibroMayorToolStripMenuItem", "RangoLibroMayor")
        CType(C(mayor.MdiParent, "ImportarPlanComoModeloToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Assert.Contains("Acceso Denegado", Avisos)
        Assert.Empty(mayor.MdiParent.MdiChildren.OfType(Of Importador))
    End Sub

    <Fact>
    Public Sub PeriodosDeVidaUtil()
        Dim f = Abrir(Of VidaUtil)("PeriodosDeVidaUtilToolStripMenuItem", "VidaUtil")
        Clic(f, "cmdNuevo")
        Clic(f, "cmdGrabar")
        Assert.Equal("Ingrese una descripción", Aviso(f))

        C(f, "TextBox2").Text = "RODADOS"
        C(f, "TextBox3").Text = "5"
        C(f, "TextBox4").Text = "10,5"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODVIDAUTIL, CANTIDADANHO, PORCENTAJEVALORRESIDUAL FROM VIDAUTIL WHERE CODEMPRESA = @p0", E.Codigo).Rows(0)
        Assert.Equal({5D, 10.5D}, {CDec(fila("CANTIDADANHO")), CDec(fila("PORCENTAJEVALORRESIDUAL"))})

        f = Abrir(Of VidaUtil)("PeriodosDeVidaUtilToolStripMenuItem", "VidaUtil")
        Clic(f, "cmdUltimo")
        Assert.Equal("RODADOS", C(f, "TextBox2").Text)
        Assert.Equal({5D, 10.5D}, {CDec(C(f, "TextBox3").Text), CDec(C(f, "TextBox4").Text)})

        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "10"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal({10D, 10.5D}, Filas("SELECT CANTIDADANHO, PORCENTAJEVALORRESIDUAL FROM VIDAUTIL WHERE CODVIDAUTIL = @p0", fila("CODVIDAUTIL")).Rows(0).ItemArray.Select(Function(v) CDec(v)))

        Clic(f, "cmdEliminar")
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM VIDAUTIL WHERE CODEMPRESA = @p0", E.Codigo)))
    End Sub

    <Fact>
    Public Sub CoeficientesDeRevaluo()
        Dim f = Abrir(Of Coeficiente)("CoeficientesDeRevaluoToolStripMenuItem", "Coeficiente")
        Clic(f, "cmdNuevo")
        C(f, "TextBox2").Text = "2024"
        C(f, "ComboBox1").SelectedIndex = 2
        C(f, "TextBox3").Text = "1,25"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Assert.Equal(1.25D, CDec(Valor("SELECT TASADEPRE FROM DEPRECIACION WHERE CODEMPRESA = @p0 AND ANHODEPRE = 2024 AND MESDEPRE = 3", E.Codigo)))

        Clic(f, "cmdNuevo")
        C(f, "TextBox2").Text = "2024"
        C(f, "ComboBox1").SelectedIndex = 2
        C(f, "TextBox3").Text = "2"
        Clic(f, "cmdGrabar")
        Assert.Equal("Ya existe el coeficiente de ese mes", Aviso(f))
        Clic(f, "cmdCancelar")

        f = Abrir(Of Coeficiente)("CoeficientesDeRevaluoToolStripMenuItem", "Coeficiente")
        Clic(f, "cmdUltimo")
        Assert.Equal({"2024", "Marzo"}, {C(f, "TextBox2").Text, C(f, "ComboBox1").Text})
        Assert.Equal(1.25D, CDec(C(f, "TextBox3").Text))

        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "1,5"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal(1.5D, CDec(Valor("SELECT TASADEPRE FROM DEPRECIACION WHERE CODEMPRESA = @p0 AND ANHODEPRE = 2024 AND MESDEPRE = 3", E.Codigo)))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el coeficiente de Marzo de 2024?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM DEPRECIACION WHERE CODEMPRESA = @p0", E.Codigo)))
    End Sub

    <Fact>
    Public Sub ActivosFijos()
        Dim vida As Long = Siguiente("CODVIDAUTIL", "VIDAUTIL")
        Ejecutar("INSERT INTO VIDAUTIL (CODVIDAUTIL, CODEMPRESA, DESVIDAUTIL, CANTIDADANHO) VALUES (@p0, @p1, 'RODADOS', 5)", vida, E.Codigo)
        Dim activo As Long = NuevaCuenta(E, "RODADOS")
        Dim deprecia As Long = NuevaCuenta(E, "DEPRECIACION RODADOS")
        Dim f = Abrir(Of ActivoFijo)("ActivoFijoToolStripMenuItem", "ActivoFijo")
        Clic(f, "cmdNuevo")
        ' The number takes what Carga de Saldo Activo Fijo can find it by: digits and "/".
        Dim teclas = {New KeyPressEventArgs("A"c), New KeyPressEventArgs("1"c)}
        For Each tecla In teclas
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C(f, "TextBox2"), {tecla})
        Next
        Assert.Equal({True, False}, teclas.Select(Function(t) t.Handled))
        Escribir(f, "TextBox2", "101")
        C(f, "TextBox3").Text = "CAMIONETA"
        C(f, "TextBox4").Text = "31/02/2024"
        C(f, "TextBox5").Text = "1000000"
        Escribir(f, "TextBox6", vida.ToString)
        Escribir(f, "TextBox7", activo.ToString)
        Escribir(f, "TextBox8", deprecia.ToString)
        Escribir(f, "TextBox9", "1")
        C(f, "TextBox10").Text = "1"
        C(f, "TextBox11").Text = "001-001-0000001"
        Clic(f, "cmdGrabar")
        Assert.Equal("Fecha no válida", Aviso(f))

        C(f, "TextBox4").Text = "15/03/2024"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT * FROM ACTIVOFIJO WHERE CODEMPRESA = @p0", E.Codigo).Rows(0)
        Assert.Equal({CObj("101"), #3/15/2024#, 1000000D, vida, activo, deprecia, E.Centro},
                     {fila("NUMACTIVO"), fila("FECADQUISICION"), CDec(fila("COSTO")), CLng(fila("CODVIDAUTIL")), CLng(fila("CUENTAACTIVO")), CLng(fila("CUENTADEPRECIA")), CLng(fila("CODCENTRO"))})

        f = Abrir(Of ActivoFijo)("ActivoFijoToolStripMenuItem", "ActivoFijo")
        Clic(f, "cmdUltimo")
        Assert.Equal({"CAMIONETA", "15/03/2024", "RODADOS", "DEPRECIACION RODADOS", "GENERAL"},
                     {C(f, "TextBox3").Text, C(f, "TextBox4").Text, C(f, "Label11").Text, C(f, "Label13").Text, C(f, "Label14").Text})

        ' Only the description changes; the cost and coefficient go back as the form shows them.
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "CAMIONETA 4X4"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        fila = Filas("SELECT * FROM ACTIVOFIJO WHERE CODACTIVO = @p0", fila("CODACTIVO")).Rows(0)
        Assert.Equal({CObj("CAMIONETA 4X4"), 1000000D, 1D}, {fila("DESACTIVO"), CDec(fila("COSTO")), CDec(fila("COHEFIACTUAL"))})

        Clic(f, "cmdEliminar")
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ACTIVOFIJO WHERE CODEMPRESA = @p0", E.Codigo)))
    End Sub
End Class
