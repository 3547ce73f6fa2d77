Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' Archivos › Geografía (Departamento, Ciudad, Zona) and ElriVo › Sucursal, each opened from its
''' entry: a record saved, found again, changed and deleted, and a mistake refused with its message.
''' </summary>
Public Class GeografiaTests
    Inherits PruebaForma

    Private codPais, codDep, codCiudad As Long

    ''' <summary>A country PY of the company; with deeper, its department CE (CENTRAL) and, deeper still, its city ASU.</summary>
    Private Sub Lugares(ByVal nivel As Integer)
        codPais = Siguiente("CODPAIS", "PAIS")
        Ejecutar("INSERT INTO PAIS (CODPAIS, CODEMPRESA, NUMPAIS, DESPAIS) VALUES (@p0, @p1, 'PY', 'PARAGUAY')", codPais, E.Codigo)
        If nivel < 2 Then Return
        codDep = Siguiente("CODDEPARTAMENTO", "DEPARTAMENTO")
        Ejecutar("INSERT INTO DEPARTAMENTO (CODDEPARTAMENTO, CODEMPRESA, CODPAIS, NUMDEPARTAMENTO, DESDEPARTAMENTO) VALUES (@p0, @p1, @p2, 'CE', 'CENTRAL')", codDep, E.Codigo, codPais)
        If nivel < 3 Then Return
        codCiudad = Siguiente("CODCIUDAD", "CIUDAD")
        Ejecutar("INSERT INTO CIUDAD (CODCIUDAD, CODEMPRESA, CODDEPARTAMENTO, NUMCIUDAD, DESCIUDAD) VALUES (@p0, @p1, @p2, 'ASU', 'ASUNCION')", codCiudad, E.Codigo, codDep)
    End Sub

    <Fact>
    Public Sub Departamento()
        Lugares(1)
        Dim f = Abrir(Of Contabilidad.Departamento)("DepartamentoToolStripMenuItem", "Departamento")
        Clic(f, "cmdNuevo")
        Dejar(f, "TextBox2", "PY")
        Assert.Equal("PARAGUAY", C(f, "Label4").Text)
        Dejar(f, "TextBox3", "ce")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox4").Text = "CENTRAL"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODDEPARTAMENTO, CODPAIS, RTRIM(DESDEPARTAMENTO) AS D FROM DEPARTAMENTO WHERE CODEMPRESA = @p0 AND NUMDEPARTAMENTO = 'CE'", E.Codigo).Rows(0)
        Assert.Equal({CObj(codPais), "CENTRAL"}, {CLng(fila("CODPAIS")), fila("D")})

        ' The same number again in the same country is refused.
        Clic(f, "cmdNuevo")
        Dejar(f, "TextBox2", "PY")
        Dejar(f, "TextBox3", "CE")
        Assert.Equal("Código ya Existe..!!!", Aviso(f))
        Clic(f, "cmdCancelar")
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM DEPARTAMENTO WHERE CODEMPRESA = @p0", E.Codigo)))

        Clic(f, "cmdUltimo")
        Assert.Equal({"PY", "CE", "CENTRAL", "PARAGUAY"}, Textos(f, "TextBox2", "TextBox3", "TextBox4", "Label4"))
        Clic(f, "cmdModificar")
        C(f, "TextBox4").Text = "CENTRAL SUR"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("CENTRAL SUR", Valor("SELECT RTRIM(DESDEPARTAMENTO) FROM DEPARTAMENTO WHERE CODDEPARTAMENTO = @p0", fila("CODDEPARTAMENTO")))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el Departamento?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM DEPARTAMENTO WHERE CODDEPARTAMENTO = @p0", fila("CODDEPARTAMENTO"))))
    End Sub

    <Fact>
    Public Sub DepartamentoNuevoSinPaisNoTomaElPaisDelMostrado()
        Lugares(2)
        Dim f = Abrir(Of Contabilidad.Departamento)("DepartamentoToolStripMenuItem", "Departamento")
        Clic(f, "cmdUltimo")
        Clic(f, "cmdNuevo")
        Dejar(f, "TextBox3", "AL")
        C(f, "TextBox4").Text = "ALTO PARANA"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Assert.Equal(0L, CLng(Valor("SELECT CODPAIS FROM DEPARTAMENTO WHERE CODEMPRESA = @p0 AND NUMDEPARTAMENTO = 'AL'", E.Codigo)))
    End Sub

    <Fact>
    Public Sub Ciudad()
        Lugares(2)
        Dim f = Abrir(Of Contabilidad.Ciudad)("CiudadToolStripMenuItem", "Ciudad")
        Clic(f, "cmdNuevo")
        ' A department that does not exist is refused.
        Dejar(f, "TextBox2", "XX")
        Assert.Equal("Codigo No Existe!!!", Aviso(f))
        Dejar(f, "TextBox2", "ce")
        Assert.Equal("CENTRAL", C(f, "Label4").Text)
        Dejar(f, "TextBox3", "asu")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox4").Text = "ASUNCION"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODCIUDAD, CODDEPARTAMENTO, RTRIM(DESCIUDAD) AS D FROM CIUDAD WHERE CODEMPRESA = @p0 AND NUMCIUDAD = 'ASU'", E.Codigo).Rows(0)
        Assert.Equal({CObj(codDep), "ASUNCION"}, {CLng(fila("CODDEPARTAMENTO")), fila("D")})

        Clic(f, "cmdUltimo")
        Assert.Equal({"CE", "ASU", "ASUNCION", "CENTRAL"}, Textos(f, "TextBox2", "TextBox3", "TextBox4", "Label4"))
        Clic(f, "cmdModificar")
        C(f, "TextBox4").Text = "GRAN ASUNCION"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Dim cambiada As DataRow = Filas("SELECT RTRIM(DESCIUDAD), CODDEPARTAMENTO FROM CIUDAD WHERE CODCIUDAD = @p0", fila("CODCIUDAD")).Rows(0)
        Assert.Equal({CObj("GRAN ASUNCION"), codDep}, {cambiada(0), CLng(cambiada(1))})

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar la ciudad", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CIUDAD WHERE CODCIUDAD = @p0", fila("CODCIUDAD"))))
    End Sub

    <Fact>
    Public Sub Zona()
        Lugares(3)
        Dim f = Abrir(Of Contabilidad.Zona)("ZonaToolStripMenuItem", "Zona")
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox5", "CE")
        Assert.Equal(codDep, CLng(C(f, "TextBox5").Tag))
        Escribir(f, "TextBox2", "ASU")
        Assert.Equal({"CENTRAL", "ASUNCION"}, Textos(f, "Label6", "Label4"))
        Escribir(f, "TextBox3", "z1")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox4").Text = "CENTRO"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODZONA, CODCIUDAD, RTRIM(DESZONA) AS D FROM ZONA WHERE CODEMPRESA = @p0 AND NUMZONA = 'Z1'", E.Codigo).Rows(0)
        Assert.Equal({CObj(codCiudad), "CENTRO"}, {CLng(fila("CODCIUDAD")), fila("D")})
        ' After saving, the form shows the last zone: the new one.
        Assert.Equal({"CE", "ASU", "Z1", "CENTRO", "CENTRAL", "ASUNCION"}, Textos(f, "TextBox5", "TextBox2", "TextBox3", "TextBox4", "Label6", "Label4"))

        ' The same number again in the same city is refused.
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox5", "CE")
        Escribir(f, "TextBox2", "ASU")
        Escribir(f, "TextBox3", "Z1")
        Assert.Equal("Código ya Existe..!!!", Aviso(f))
        Assert.False(C(f, "cmdGrabar").Enabled)
        Clic(f, "cmdCancelar")

        Clic(f, "cmdPrimero")
        Assert.Equal("Z1", C(f, "TextBox3").Text)
        Clic(f, "cmdModificar")
        C(f, "TextBox4").Text = "CENTRO NORTE"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("CENTRO NORTE", Valor("SELECT RTRIM(DESZONA) FROM ZONA WHERE CODZONA = @p0", fila("CODZONA")))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar la zona  CENTRO NORTE?""", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ZONA WHERE CODZONA = @p0", fila("CODZONA"))))
    End Sub

    <Fact>
    Public Sub Sucursal()
        Lugares(3)
        Dim codZona As Long = Siguiente("CODZONA", "ZONA")
        Ejecutar("INSERT INTO ZONA (CODZONA, CODEMPRESA, CODCIUDAD, NUMZONA, DESZONA) VALUES (@p0, @p1, @p2, 'Z1', 'CENTRO')", codZona, E.Codigo, codCiudad)
        Dim f = Abrir(Of Contabilidad.Sucursal)("SucursalToolStripMenuItem1", "Sucursal")
        Assert.Equal({"1", "CASA CENTRAL"}, Textos(f, "TextBox2", "TextBox3"))
        Clic(f, "cmdNuevo")
        ' The company's first branch already has number 1; a branch with no description is not saved.
        Escribir(f, "TextBox2", "1")
        Assert.Equal("Codigo Existe..!!!", Aviso(f))
        Escribir(f, "TextBox2", "2")
        Assert.Equal("Codigo Nuevo!!!", Aviso(f))
        Clic(f, "cmdGrabar")
        Assert.Equal("Debe asignar una descripción a la Sucursal", Aviso(f))
        C(f, "TextBox3").Text = "SUCURSAL NORTE"
        C(f, "TextBox4").Text = "RUTA 1 KM 20"
        Escribir(f, "TextBox5", "Z1")
        Assert.Equal("CENTRO", C(f, "Label6").Text)
        C(f, "TextBox6").Text = "021 555"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODSUCURSAL, CODZONA, RTRIM(DESSUCURSAL) AS D, RTRIM(DIRECCION) AS DI, RTRIM(TELEFONO) AS T FROM SUCURSAL WHERE CODEMPRESA = @p0 AND NUMSUCURSAL = '2'", E.Codigo).Rows(0)
        Assert.Equal({CObj(codZona), "SUCURSAL NORTE", "RUTA 1 KM 20", "021 555"}, {CLng(fila("CODZONA")), fila("D"), fila("DI"), fila("T")})
        Assert.Equal({"2", "SUCURSAL NORTE", "Z1", "CENTRO"}, Textos(f, "TextBox2", "TextBox3", "TextBox5", "Label6"))

        Clic(f, "cmdPrimero")
        Assert.Equal("CASA CENTRAL", C(f, "TextBox3").Text)
        Clic(f, "cmdSiguiente")
        Assert.Equal("SUCURSAL NORTE", C(f, "TextBox3").Text)
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "SUCURSAL NORESTE"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("SUCURSAL NORESTE", Valor("SELECT RTRIM(DESSUCURSAL) FROM SUCURSAL WHERE CODSUCURSAL = @p0", fila("CODSUCURSAL")))

        Clic(f, "cmdUltimo")
        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar la sucursal SUCURSAL NORESTE?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM SUCURSAL WHERE CODSUCURSAL = @p0", fila("CODSUCURSAL"))))
    End Sub
End Class
