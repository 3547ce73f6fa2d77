Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The forms of the menus ElriVo (Empresa, Configuración) and Archivos (Proveedor, Clientes, País),
''' opened as the menu opens them for a company made by the test: a record entered, found again
''' through the search window while the form shows another one, changed and deleted, and a mistake
''' each form checks for.
''' </summary>
Public Class ArchivosTests
    Inherits PruebaFormulario

    <Fact>
    Public Sub Pais_SeGrabaEncuentraModificaYElimina()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim f As Contabilidad.Pais = Abrir(Of Contabilidad.Pais)()
        Using d As New Dialogos With {.Buscar = "PARAGUAY"}
            Pulsar(f, "cmdNuevo")
            Escribir(f, "TextBox2", "py", "TextBox3", "paraguay")
            Pasar(f, "TextBox2", "TextBox3")
            Assert.Equal("Código Nuevo!!!", Aviso(f))
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Dim fila As DataRow = Filas("SELECT CODPAIS, NUMPAIS, DESPAIS FROM PAIS WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
            Assert.Equal({C(f, "TextBox1").Text, "PY", "PARAGUAY"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())

            Ejecutar("INSERT INTO PAIS (CODPAIS, CODEMPRESA, NUMPAIS, DESPAIS) VALUES (@p0, @p1, 'AR', 'ARGENTINA')", Siguiente("CODPAIS", "PAIS"), e.Codigo)
            Pulsar(f, "cmdNuevo")
            Pulsar(f, "cmdCancelar")
            Pulsar(f, "cmdUltimo")
            Assert.Equal("ARGENTINA", C(f, "TextBox3").Text)
            Pulsar(f, "cmdbuscar")
            Assert.Equal({CStr(fila("CODPAIS")), "PY", "PARAGUAY"}, {C(f, "TextBox1").Text, C(f, "TextBox2").Text, C(f, "TextBox3").Text})

            Pulsar(f, "cmdModificar")
            Escribir(f, "TextBox3", "REPUBLICA DEL PARAGUAY")
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro Modificado", Aviso(f))
            Assert.Equal("REPUBLICA DEL PARAGUAY", Valor("SELECT DESPAIS FROM PAIS WHERE CODPAIS = @p0", fila("CODPAIS")))

            Pulsar(f, "cmdEliminar")
            Assert.Equal({"Desea eliminar el País?"}, d.Textos)
            Assert.Equal("Registro Eliminado", Aviso(f))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PAIS WHERE CODPAIS = @p0", fila("CODPAIS"))))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub Pais_NumeroQueYaExisteSeAvisa()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Ejecutar("INSERT INTO PAIS (CODPAIS, CODEMPRESA, NUMPAIS, DESPAIS) VALUES (@p0, @p1, 'PY', 'PARAGUAY')", Siguiente("CODPAIS", "PAIS"), e.Codigo)
        Dim f As Contabilidad.Pais = Abrir(Of Contabilidad.Pais)()
        Pulsar(f, "cmdNuevo")
        Escribir(f, "TextBox2", "py")
        Pasar(f, "TextBox2", "TextBox3")
        Assert.Equal("Código ya Existe..!!!", Aviso(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub Empresa_SeGrabaEncuentraModificaYElimina()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim nombre As String = "FANTASIA " & e.Codigo
        Dim f As Contabilidad.Empresa = Abrir(Of Contabilidad.Empresa)()
        Using d As New Dialogos With {.Buscar = nombre}
            Pulsar(f, "cmdNuevo")
            Escribir(f, "TextBox2", nombre, "TextBox3", "CONTRIBUYENTE SA", "TextBox4", "80012345-6", "TextBox7", "EMPRESA NUEVA", "TextBox9", "021 123456")
            C(f, "CheckBox1").Checked = True
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Dim codigo As Long = CLng(C(f, "TextBox1").Text)
            Dim fila As DataRow = Filas("SELECT NOMCONTRIBUYENTE, RUCCONTRIBUYENTE, DESEMPRESA, TELEFONO, PREDETERMINADA FROM EMPRESA WHERE CODEMPRESA = @p0", codigo).Rows(0)
            Assert.Equal({"CONTRIBUYENTE SA", "80012345-6", "EMPRESA NUEVA", "021 123456", "1"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())

            Pulsar(f, "cmdNuevo")
            Pulsar(f, "cmdCancelar")
            Assert.Equal("1", C(f, "TextBox1").Text)
            ' The companies Base.vb makes have no fantasy name, which the search window can't list.
            Ejecutar("UPDATE EMPRESA SET NOMFANTASIA = DESEMPRESA WHERE NOMFANTASIA IS NULL")
            Pulsar(f, "cmdbuscar")
            Assert.Equal({CStr(codigo), nombre, "80012345-6", "EMPRESA NUEVA"}, {C(f, "TextBox1").Text, C(f, "TextBox2").Text, C(f, "TextBox4").Text, C(f, "TextBox7").Text})
            Assert.True(C(f, "CheckBox1").Checked)

            Pulsar(f, "cmdModificar")
            Escribir(f, "TextBox8", "AVDA. MARISCAL LOPEZ 1234")
            C(f, "CheckBox1").Checked = False
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro Modificado", Aviso(f))
            fila = Filas("SELECT DIRECCION, PREDETERMINADA, CODUSUARIO FROM EMPRESA WHERE CODEMPRESA = @p0", codigo).Rows(0)
            Assert.Equal({"AVDA. MARISCAL LOPEZ 1234", "0", CStr(e.Usuario)}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())

            Pulsar(f, "cmdEliminar")
            Assert.Equal({"Desea eliminar la Empresa?"}, d.Textos)
            Assert.Equal("Registro Eliminado", Aviso(f))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM EMPRESA WHERE CODEMPRESA = @p0", codigo)))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub Configuracion_SeGrabaYPrincipalLaLee()
        Dim e As Empresa = NuevaEmpresa()
        Ejecutar("DELETE FROM CONFIGURACION WHERE CODEMPRESA = @p0", e.Codigo)
        Sesion(e)
        Dim f As Contabilidad.Configuracion = Abrir(Of Contabilidad.Configuracion)()
        Assert.Equal({"", "", "8"}, {C(f, "TextBox1").Text, C(f, "TextBox3").Text, C(f, "TextBox6").Text})
        Escribir(f, "TextBox1", "2", "TextBox2", "3", "TextBox3", "1", "TextBox4", "1", "TextBox5", "dd/MM/yyyy", "TextBox6", "9")
        C(f, "ColorPicker1").Color = Drawing.Color.Navy
        Pulsar(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CANDECIMALESIMPORTE, CANDECIMALESCANTIDAD, MONEDA1, MONEDA2, FORMATOFECHA, COLOR1, TAMANO1, TAMANO2 FROM CONFIGURACION WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
        Assert.Equal({"2", "3", CStr(e.Moneda), CStr(e.Moneda), "dd/MM/yyyy", "Navy", "9", "8"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())
        f.Close()

        Sesion(e)
        Assert.Equal({"2", "3", "1", "1", "dd/MM/yyyy", "Navy", "9"},
                     {Sesionado("CANDECIMALESIMPORTE"), Sesionado("CANDECIMALESCANTIDAD"), Sesionado("MONEDA1"), Sesionado("MONEDA2"), Sesionado("FORMATOFECHA"), Sesionado("CONCOLOR1"), Sesionado("TAMANO1")})

        f = Abrir(Of Contabilidad.Configuracion)()
        Assert.Equal({"2", "1", "GUARANIES", "9"}, {C(f, "TextBox1").Text, C(f, "TextBox3").Text, C(f, "Label4").Text, C(f, "TextBox6").Text})
        Escribir(f, "TextBox1", "4", "TextBox7", "10")
        Pulsar(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        fila = Filas("SELECT CANDECIMALESIMPORTE, TAMANO2, COLOR1 FROM CONFIGURACION WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
        Assert.Equal({"4", "10", "Navy"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub Configuracion_MonedaQueNoExisteSeAvisa()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim f As Contabilidad.Configuracion = Abrir(Of Contabilidad.Configuracion)()
        Escribir(f, "TextBox3", "99")
        Pasar(f, "TextBox3", "TextBox4")
        Assert.Equal("Codigo No Existe!!!", Aviso(f))
        Assert.Equal("", C(f, "Label4").Text)
        f.Close()
    End Sub

    Private Shared Function NuevaZona(ByVal e As Empresa) As Long
        Dim z As Long = Siguiente("CODZONA", "ZONA")
        Ejecutar("INSERT INTO ZONA (CODZONA, CODEMPRESA, NUMZONA, DESZONA) VALUES (@p0, @p1, 'Z1', 'CENTRO')", z, e.Codigo)
        Return z
    End Function

    <Fact>
    Public Sub Proveedor_SeGrabaEncuentraModificaYElimina()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim zona As Long = NuevaZona(e)
        Dim f As Contabilidad.Proveedor = Abrir(Of Contabilidad.Proveedor)()
        Using d As New Dialogos With {.Buscar = "ACME SRL"}
            Pulsar(f, "cmdNuevo")
            Escribir(f, "TextBox3", "ACME", "TextBox4", "SRL", "TextBox6", "80000001-2", "TextBox13", "Z1")
            Pasar(f, "TextBox13", "TextBox14")
            Assert.Equal("CENTRO", C(f, "Label14").Text)
            C(f, "ComboBox1").SelectedValue = 11
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Dim fila As DataRow = Filas("SELECT CODPROVEEDOR, NOMBRE, APELLIDO, RUC, CODZONA, CODIDENTIFICACION FROM PROVEEDOR WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
            Assert.Equal({C(f, "TextBox1").Text, "ACME", "SRL", "80000001-2", CStr(zona), "11"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())

            Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, NOMBRE, APELLIDO, CODZONA) VALUES (@p0, @p1, '99', 'OTRO', 'SA', @p2)",
                     Siguiente("CODPROVEEDOR", "PROVEEDOR"), e.Codigo, zona)
            Pulsar(f, "cmdNuevo")
            Pulsar(f, "cmdCancelar")
            Pulsar(f, "cmdUltimo")
            Assert.Equal("OTRO", C(f, "TextBox3").Text)
            Pulsar(f, "cmdbuscar")
            Assert.Equal({CStr(fila("CODPROVEEDOR")), "ACME", "SRL", "Z1", "CENTRO", "RUC"},
                         {C(f, "TextBox1").Text, C(f, "TextBox3").Text, C(f, "TextBox4").Text, C(f, "TextBox13").Text, C(f, "Label14").Text, C(f, "ComboBox1").Text})

            Pulsar(f, "cmdModificar")
            Escribir(f, "TextBox7", "RUTA 2 KM 20")
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro Modificado", Aviso(f))
            Assert.Equal("RUTA 2 KM 20", Valor("SELECT DIRECCION FROM PROVEEDOR WHERE CODPROVEEDOR = @p0", fila("CODPROVEEDOR")))

            Pulsar(f, "cmdEliminar")
            Assert.Equal({"Desea eliminar el Proveedor?"}, d.Textos)
            Assert.Equal("Registro Eliminado", Aviso(f))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PROVEEDOR WHERE CODPROVEEDOR = @p0", fila("CODPROVEEDOR"))))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub Proveedor_SinZonaNoSeGraba()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim f As Contabilidad.Proveedor = Abrir(Of Contabilidad.Proveedor)()
        Pulsar(f, "cmdNuevo")
        Escribir(f, "TextBox3", "ACME", "TextBox4", "SRL")
        Pulsar(f, "cmdGrabar")
        Assert.Equal("Ingrese la Zona", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PROVEEDOR WHERE CODEMPRESA = @p0", e.Codigo)))
        f.Close()
    End Sub

    <Fact>
    Public Sub Cliente_SeGrabaEncuentraModificaYElimina()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Dim f As Contabilidad.Cliente = Abrir(Of Contabilidad.Cliente)()
        Using d As New Dialogos With {.Buscar = "JUAN PEREZ"}
            Pulsar(f, "cmdNuevo")
            Escribir(f, "TextBox3", "C1", "TextBox6", "JUAN", "TextBox8", "PEREZ", "TextBox9", "1234567", "TextBox27", "15/03/2024", "TextBox20", "30")
            C(f, "CheckBox1").Checked = True
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Dim fila As DataRow = Filas("SELECT CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, NUMCEDULA, CONVERT(VARCHAR(10), FECHAINGRESO, 103), DIASVENCIMIENTO, CONDICIONVENTA FROM CLIENTES WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
            Assert.Equal({C(f, "TextBox1").Text, "C1", "JUAN", "PEREZ", "1234567", "15/03/2024", "30", "CREDITO"}, fila.ItemArray.Select(Function(v) CStr(v).Trim).ToArray())

            Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, NOMBRE, APELLIDO) VALUES (@p0, @p1, 'C2', 'OTRO', 'SA')", Siguiente("CODCLIENTE", "CLIENTES"), e.Codigo)
            Pulsar(f, "cmdNuevo")
            Pulsar(f, "cmdCancelar")
            Pulsar(f, "cmdUltimo")
            Assert.Equal("OTRO", C(f, "TextBox6").Text)
            Pulsar(f, "cmdBuscarCodigo")
            Assert.Equal({CStr(fila("CODCLIENTE")), "C1", "JUAN", "PEREZ", "30"}, {C(f, "TextBox1").Text, C(f, "TextBox3").Text, C(f, "TextBox6").Text, C(f, "TextBox8").Text, C(f, "TextBox20").Text})
            Assert.True(C(f, "CheckBox1").Checked)

            Pulsar(f, "cmdModificar")
            Escribir(f, "TextBox11", "CALLE PALMA 100")
            Pulsar(f, "cmdGrabar")
            Assert.Equal("Registro Modificado", Aviso(f))
            Assert.Equal("CALLE PALMA 100", Valor("SELECT DIRECCION FROM CLIENTES WHERE CODCLIENTE = @p0", fila("CODCLIENTE")))

            Pulsar(f, "cmdEliminar")
            Assert.Equal({"Desea eliminar el Cliente JUAN PEREZ?"}, d.Textos)
            Assert.Equal("Registro Eliminado", Aviso(f))
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CLIENTES WHERE CODCLIENTE = @p0", fila("CODCLIENTE"))))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub Cliente_NumeroQueYaExisteNoSeGraba()
        Dim e As Empresa = NuevaEmpresa()
        Sesion(e)
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, NOMBRE, APELLIDO) VALUES (@p0, @p1, 'C1', 'JUAN', 'PEREZ')", Siguiente("CODCLIENTE", "CLIENTES"), e.Codigo)
        Dim f As Contabilidad.Cliente = Abrir(Of Contabilidad.Cliente)()
        Pulsar(f, "cmdNuevo")
        Escribir(f, "TextBox3", "C1", "TextBox6", "PEDRO")
        Pulsar(f, "cmdGrabar")
        Assert.Equal("Código ya Existe..!!!", Aviso(f))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM CLIENTES WHERE CODEMPRESA = @p0", e.Codigo)))
        f.Close()
    End Sub

End Class
