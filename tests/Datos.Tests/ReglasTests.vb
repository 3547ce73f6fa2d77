Imports System.Windows.Forms
Imports Xunit

''' <summary>Rules of the data classes of SentDatos that the jobs rest on.</summary>
Public Class ZonaTests
    Inherits PruebaBD

    <Fact>
    Public Sub InsertarDaMaximoMasUnoYLaDescripcionTraeCiudadYDepartamento()
        Dim e As Empresa = NuevaEmpresa()
        Dim dep As Long = Siguiente("CODDEPARTAMENTO", "DEPARTAMENTO"), ciu As Long = Siguiente("CODCIUDAD", "CIUDAD")
        Ejecutar("INSERT INTO DEPARTAMENTO (CODDEPARTAMENTO, CODEMPRESA, NUMDEPARTAMENTO, DESDEPARTAMENTO) VALUES (@p0, @p1, '11', 'CENTRAL')", dep, e.Codigo)
        Ejecutar("INSERT INTO CIUDAD (CODCIUDAD, CODDEPARTAMENTO, CODEMPRESA, NUMCIUDAD, DESCIUDAD) VALUES (@p0, @p1, @p2, '5', 'LUQUE')", ciu, dep, e.Codigo)
        Dim z As New SentZona.Zona
        Dim esperado As Long = Siguiente("CODZONA", "ZONA")
        Dim primera As Long = z.Insertar(0, e.Usuario, e.Codigo, "Z1", "NORTE", ciu)
        Dim segunda As Long = z.Insertar(0, e.Usuario, e.Codigo, "Z2", "SUR", "")
        Assert.Equal({esperado, esperado + 1}, {primera, segunda})
        Dim f As DataRow = z.DsRecorrerDescripcion(primera, e.Codigo).Tables(0).Rows(0)
        Assert.Equal({"NORTE", "LUQUE", "11", "CENTRAL"}, {CStr(f("DESZONA")), CStr(f("DESCIUDAD")), CStr(f("NUMDEPARTAMENTO")), CStr(f("DESDEPARTAMENTO"))})
        ' A zone with no city still comes back, with the city empty.
        Dim g As DataRow = z.DsRecorrerDescripcion(segunda, e.Codigo).Tables(0).Rows(0)
        Assert.True(IsDBNull(g("CODCIUDAD")) AndAlso IsDBNull(g("DESCIUDAD")))
        ' The audit row is written with the zone, in the same transaction.
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM AUDITORIATABLAS WHERE EMPRESA = @p0 AND TABLA = 'Zona' AND INSERTAR = 1", e.Codigo)))
        Assert.Empty(z.DsRecorrerDescripcion(primera, e.Codigo + 1).Tables(0).Rows)
    End Sub
End Class

Public Class PermisosTests
    Inherits PruebaBD

    Private e As Empresa = NuevaEmpresa()
    Private u As New sentUsuario.Usuario
    Private sistema As Long = Siguiente("CODSISTEMAS", "SISTEMAS")
    Private modulo As String = "Zona" & sistema

    Public Sub New()
        Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS) VALUES (@p0, @p1, '1', 'CONTABILIDAD')", sistema, e.Codigo)
        u.InsertarModulo(modulo, sistema, e.Usuario, e.Codigo)
    End Sub

    Private Function CodModulo() As Object
        Return u.DsRecorrerModulos(sistema, e.Codigo).Tables(0).Rows(0)("CODMODULO")
    End Function

    <Fact>
    Public Sub ElMenuSeAbreSoloConLaFilaDePermisos()
        Dim otro As Long = u.Insertar(e.Codigo, "OTRO", "x", 3, CStr(e.Usuario))
        Assert.True(u.InsertarModulosUsuario(CodModulo(), CStr(e.Usuario), "1", "1", "0", "0", "1", "0", "0", "0", "0", e.Codigo))
        Assert.True(u.ExisteModuloUsuario("1", CStr(e.Usuario), CodModulo(), e.Codigo))
        Assert.Equal(1, Global.Funcion.Funcion.Entrar_OpciondeMenu(e.Usuario, modulo, e.Codigo, "1"))
        Assert.Equal(0, Global.Funcion.Funcion.Entrar_OpciondeMenu(otro, modulo, e.Codigo, "1"))
        Assert.Equal(0, Global.Funcion.Funcion.Entrar_OpciondeMenu(e.Usuario, modulo, e.Codigo + 1, "1"))
        ' Deleting the user takes its permission rows with it.
        Assert.True(u.Eliminar(CStr(e.Usuario), e.Codigo))
        Assert.Equal(0, Global.Funcion.Funcion.Entrar_OpciondeMenu(e.Usuario, modulo, e.Codigo, "1"))
    End Sub

    <Fact>
    Public Sub LosBotonesSiguenCadaPermiso()
        Assert.True(u.InsertarModulosUsuario(CodModulo(), CStr(e.Usuario), "1", "0", "1", "0", "0", "0", "0", "0", "0", e.Codigo))
        Dim b() As Button = Enumerable.Range(0, 9).Select(Function(i) New Button).ToArray()
        Assert.True(Global.Funcion.Funcion.Otorgarpermisos_sin_reporte(modulo, "1", e.Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO",
                                                                       b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), e.Codigo))
        Assert.Equal({True, True, True, True, False, True, False, True}, b.Take(8).Select(Function(x) x.Enabled).ToArray())
        Assert.True(Global.Funcion.Funcion.Otorgarpermisos_reportes(modulo, "1", e.Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", b(8), e.Codigo))
        Assert.False(b(8).Enabled)
        Assert.True(u.ModificarModulosUsuario(CodModulo(), CStr(e.Usuario), "0", "0", "0", "0", "1", "0", "0", "0", "0", e.Codigo))
        Assert.True(Global.Funcion.Funcion.Otorgarpermisos_reportes(modulo, "1", e.Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", b(8), e.Codigo))
        Assert.True(b(8).Enabled)
        Assert.Equal(0, Global.Funcion.Funcion.Entrar_OpciondeMenu(e.Usuario, modulo, e.Codigo, "1"))
    End Sub
End Class

''' <summary>The members of Funcion that read the database.</summary>
Public Class FuncionBDTests
    Inherits PruebaBD

    <Fact>
    Public Sub DescripcionYValidarTablaBuscanLaFilaDeLaEmpresa()
        Dim e As Empresa = NuevaEmpresa()
        Assert.Equal("GENERAL", Global.Funcion.Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", "1", CStr(e.Codigo)))
        Assert.Equal(e.Centro, Global.Funcion.Funcion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", "1", CStr(e.Codigo)))
        Assert.Equal("0", Global.Funcion.Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", "9", CStr(e.Codigo)))
        Assert.Equal(0L, Global.Funcion.Funcion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", "1", CStr(e.Codigo + 1)))
    End Sub

    <Fact>
    Public Sub ElPeriodoFiscalVieneDeConParametroConAmbosExtremos()
        Dim e As Empresa = NuevaEmpresa()
        Assert.Equal({"01/01/2024", "31/12/2024"}, {Global.Funcion.Funcion.Periodo_Fecha_Inicio(e.Codigo), Global.Funcion.Funcion.Periodo_Fecha_Fin(e.Codigo)})
        Assert.Equal({True, True, True, False, False, False},
                     {"01/01/2024", "31/12/2024", "29/02/2024", "31/12/2023", "01/01/2025", "no es fecha"}.Select(Function(f) Global.Funcion.Funcion.FechaEnPeriodo(f, e.Codigo)).ToArray())
        Dim sinPeriodo As Empresa = NuevaEmpresa(conPeriodo:=False)
        Assert.Equal("", Global.Funcion.Funcion.Periodo_Fecha_Inicio(sinPeriodo.Codigo))
        Assert.False(Global.Funcion.Funcion.FechaEnPeriodo("01/06/2024", sinPeriodo.Codigo))
    End Sub

    <Fact>
    Public Sub MaximoMas1UsaLaConexionAbiertaDelLlamador()
        Dim e As Empresa = NuevaEmpresa()
        Using cnn As SqlClient.SqlConnection = New BD.ABD().Abrir()
            Assert.Equal(e.Centro + 1, New Global.Funcion.Funcion().MaximoMas1("CODCENTRO", "CENTROCOSTO", cnn))
            Assert.Equal(ConnectionState.Open, cnn.State)
        End Using
    End Sub

    <Fact>
    Public Sub BackupEscribeLaCopiaYLaComprime()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "backup-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Try
            ' The stand-in's server writes the file, as SQL Server does, so the folder must be writable by it.
            Assert.True(Global.Funcion.Funcion.Backup(carpeta, False, False))
            Dim bak As String = IO.Directory.GetFiles(carpeta, "*.bak").Single()
            Assert.True(New IO.FileInfo(bak).Length > 1000)
            IO.File.Delete(bak)
            Assert.True(Global.Funcion.Funcion.Backup(carpeta, True, True))
            Assert.Empty(IO.Directory.GetFiles(carpeta, "*.bak"))
            Using z = IO.Compression.ZipFile.OpenRead(IO.Directory.GetFiles(carpeta, "*.zip").Single())
                Assert.True(z.Entries.Single().Name.EndsWith(".bak") AndAlso z.Entries.Single().Length > 1000)
            End Using
        Finally
            IO.Directory.Delete(carpeta, True)
        End Try
    End Sub
End Class
