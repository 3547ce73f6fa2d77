Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The people of Archivos: collectors, salesmen, customer types, contact positions and the
''' customers' contacts, each opened from its menu entry: a record saved, found again, changed and
''' deleted, and one mistake the form refuses with its message.
''' </summary>
Public Class PersonasTests
    Inherits PruebaForma
    Implements IDisposable

    ''' <summary>What the search window (Buscar) is given to look for; it is then closed.</summary>
    Private buscado As String
    Private ReadOnly buscador As New Timer With {.Interval = 200}

    Public Sub New()
        AddHandler buscador.Tick, AddressOf Buscar
        buscador.Start()
    End Sub

    Private Sub Buscar(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "Buscar" AndAlso f.Visible Then
                CType(C(f, "txtBuscar"), TextBox).Text = buscado
                f.Close()
            End If
        Next
    End Sub

    Private Sub Terminar() Implements IDisposable.Dispose
        buscador.Stop()
        MyBase.Dispose()
    End Sub

    ''' <summary>Clicks Grabar with the mouse, which takes the focus from the box being typed in first.</summary>
    Private Shared Sub Grabar(ByVal f As Form)
        CType(C(f, "cmdGrabar"), Control).Focus()
        Clic(f, "cmdGrabar")
    End Sub

    ''' <summary>Types '*' in a box, which opens its search window.</summary>
    Private Sub Asterisco(ByVal f As Form, ByVal caja As String, ByVal texto As String)
        buscado = texto
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(f, caja), {New KeyPressEventArgs("*"c)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Cobrador()
        Ejecutar("INSERT INTO COBRADOR (CODCOBRADOR, CODEMPRESA, NUMCOBRADOR, DESCOBRADOR) VALUES (@p0, @p1, 'A1', 'ANTERIOR')", Siguiente("CODCOBRADOR", "COBRADOR"), E.Codigo)
        Dim f = Abrir(Of Contabilidad.Cobrador)("CobradorToolStripMenuItem", "Cobrador")
        Assert.Equal({"A1", "ANTERIOR"}, Textos(f, "TextBox2", "TextBox3"))
        Clic(f, "cmdNuevo")
        Dejar(f, "TextBox2", "c1")
        Grabar(f)
        Assert.Equal("Debe ingresar una descripcion", Aviso(f))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM COBRADOR WHERE CODEMPRESA = @p0", E.Codigo)))

        Dejar(f, "TextBox3", "juan cobrador")
        Dejar(f, "TextBox4", "usu" & E.Usuario)
        Grabar(f)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODCOBRADOR, CODUSUARIO, RTRIM(DESCOBRADOR) AS D FROM COBRADOR WHERE CODEMPRESA = @p0 AND NUMCOBRADOR = 'C1'", E.Codigo).Rows(0)
        Assert.Equal({CObj(E.Usuario), "JUAN COBRADOR"}, {CLng(fila("CODUSUARIO")), fila("D")})
        Assert.Equal({"C1", "JUAN COBRADOR", "USU" & E.Usuario}, Textos(f, "TextBox2", "TextBox3", "TextBox4"))

        Clic(f, "cmdPrimero")
        Assert.Equal("A1", C(f, "TextBox2").Text)
        Clic(f, "cmdSiguiente")
        Assert.Equal("JUAN COBRADOR", C(f, "TextBox3").Text)
        Clic(f, "cmdModificar")
        Dejar(f, "TextBox3", "juan perez")
        Grabar(f)
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("JUAN PEREZ", Valor("SELECT RTRIM(DESCOBRADOR) FROM COBRADOR WHERE CODCOBRADOR = @p0", fila("CODCOBRADOR")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM AUDITORIATABLAS WHERE TABLA = 'Cobrador' AND EMPRESA = @p0 AND MODIFICAR = 1", E.Codigo)))

        Clic(f, "cmdUltimo")
        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM COBRADOR WHERE CODCOBRADOR = @p0", fila("CODCOBRADOR"))))
        Assert.Equal("A1", C(f, "TextBox2").Text)
    End Sub

    ''' <summary>Changing only a collector's name keeps the user it works as.</summary>
    <Fact>
    Public Sub Cobrador_ModificarConservaSuUsuario()
        Dim codigo As Long = Siguiente("CODCOBRADOR", "COBRADOR")
        Ejecutar("INSERT INTO COBRADOR (CODCOBRADOR, CODEMPRESA, NUMCOBRADOR, DESCOBRADOR, CODUSUARIO) VALUES (@p0, @p1, 'A1', 'ANTERIOR', @p2)", codigo, E.Codigo, E.Usuario)
        Dim f = Abrir(Of Contabilidad.Cobrador)("CobradorToolStripMenuItem", "Cobrador")
        Assert.Equal("USU" & E.Usuario, C(f, "TextBox4").Text)
        Clic(f, "cmdModificar")
        Dejar(f, "TextBox3", "nuevo nombre")
        Grabar(f)
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal(E.Usuario, CLng(Valor("SELECT CODUSUARIO FROM COBRADOR WHERE CODCOBRADOR = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub Vendedor()
        Ejecutar("INSERT INTO VENDEDOR (CODVENDEDOR, CODEMPRESA, NUMVENDEDOR, DESVENDEDOR) VALUES (@p0, @p1, 'V1', 'ANTERIOR')", Siguiente("CODVENDEDOR", "VENDEDOR"), E.Codigo)
        Dim f = Abrir(Of Contabilidad.Vendedor)("VendedorToolStripMenuItem", "Vendedor")
        Clic(f, "cmdNuevo")
        Dejar(f, "TextBox2", "v1")
        Assert.Equal("Codigo ya existe", Aviso(f))
        Dejar(f, "TextBox3", "otro")
        Grabar(f)
        Assert.Equal("Codigo ya existe verifique", Aviso(f))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM VENDEDOR WHERE CODEMPRESA = @p0", E.Codigo)))

        Dejar(f, "TextBox2", "v2")
        Dejar(f, "TextBox3", "ana vendedora")
        Dejar(f, "TextBox4", "usu" & E.Usuario)
        Grabar(f)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODVENDEDOR, CODUSUARIO, RTRIM(DESVENDEDOR) AS D FROM VENDEDOR WHERE CODEMPRESA = @p0 AND NUMVENDEDOR = 'V2'", E.Codigo).Rows(0)
        Assert.Equal({CObj(E.Usuario), "ANA VENDEDORA"}, {CLng(fila("CODUSUARIO")), fila("D")})

        Clic(f, "cmdAnterior")
        Assert.Equal("V1", C(f, "TextBox2").Text)
        Clic(f, "cmdUltimo")
        Assert.Equal({"V2", "ANA VENDEDORA", "USU" & E.Usuario}, Textos(f, "TextBox2", "TextBox3", "TextBox4"))
        Clic(f, "cmdModificar")
        Dejar(f, "TextBox3", "ana gomez")
        Grabar(f)
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("ANA GOMEZ", Valor("SELECT RTRIM(DESVENDEDOR) FROM VENDEDOR WHERE CODVENDEDOR = @p0", fila("CODVENDEDOR")))

        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM VENDEDOR WHERE CODVENDEDOR = @p0", fila("CODVENDEDOR"))))
    End Sub

    <Fact>
    Public Sub TipoCliente()
        Ejecutar("INSERT INTO TIPOCLIENTE (CODTIPOCLIENTE, CODEMPRESA, NUMTIPOCLIENTE, DESTIPOCLIENTE) VALUES (@p0, @p1, 'T1', 'CONTADO')", Siguiente("CODTIPOCLIENTE", "TIPOCLIENTE"), E.Codigo)
        Dim f = Abrir(Of Contabilidad.TipoCliente)("TipoDeClienteToolStripMenuItem", "TipoCliente")
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "T1")
        Assert.Equal("Código Existe..!!!", Aviso(f))
        Assert.Equal("", C(f, "TextBox2").Text)

        Escribir(f, "TextBox2", "T2")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox3").Text = "MAYORISTA"
        Grabar(f)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim codigo As Object = Valor("SELECT CODTIPOCLIENTE FROM TIPOCLIENTE WHERE CODEMPRESA = @p0 AND NUMTIPOCLIENTE = 'T2' AND DESTIPOCLIENTE = 'MAYORISTA'", E.Codigo)
        Assert.Equal(CLng(codigo), CLng(C(f, "TextBox1").Text))

        Clic(f, "cmdPrimero")
        Assert.Equal("CONTADO", C(f, "TextBox3").Text)
        buscado = "MAY"
        Clic(f, "cmdbuscar")
        Assert.Equal({"T2", "MAYORISTA"}, Textos(f, "TextBox2", "TextBox3"))
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "MAYORISTA NORTE"
        Grabar(f)
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("MAYORISTA NORTE", Valor("SELECT RTRIM(DESTIPOCLIENTE) FROM TIPOCLIENTE WHERE CODTIPOCLIENTE = @p0", codigo))

        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar MAYORISTA NORTE?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM TIPOCLIENTE WHERE CODTIPOCLIENTE = @p0", codigo)))
        Assert.Equal("CONTADO", C(f, "TextBox3").Text)
    End Sub

    <Fact>
    Public Sub CargoContacto()
        Ejecutar("INSERT INTO CARGOCONTACTO (CODCARGO, CODEMPRESA, NUMCARGO, DESCARGO) VALUES (@p0, @p1, 'G1', 'GERENTE')", Siguiente("CODCARGO", "CARGOCONTACTO"), E.Codigo)
        Dim f = Abrir(Of Contabilidad.CargoContacto)("CargoContactoToolStripMenuItem", "CargoContacto")
        Assert.Equal({"G1", "GERENTE"}, Textos(f, "TextBox2", "TextBox3"))
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "G1")
        Assert.Equal("Codigo ya existe", Aviso(f))

        Escribir(f, "TextBox2", "C2")
        C(f, "TextBox3").Text = "CONTADOR"
        Grabar(f)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim codigo As Object = Valor("SELECT CODCARGO FROM CARGOCONTACTO WHERE CODEMPRESA = @p0 AND NUMCARGO = 'C2' AND DESCARGO = 'CONTADOR'", E.Codigo)
        Assert.NotNull(codigo)

        Clic(f, "cmdUltimo")
        Assert.Equal({"C2", "CONTADOR"}, Textos(f, "TextBox2", "TextBox3"))
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "CONTADOR GENERAL"
        Grabar(f)
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("CONTADOR GENERAL", Valor("SELECT RTRIM(DESCARGO) FROM CARGOCONTACTO WHERE CODCARGO = @p0", codigo))

        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar el Cargo CONTADOR GENERAL?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CARGOCONTACTO WHERE CODCARGO = @p0", codigo)))
    End Sub

    <Fact>
    Public Sub ContactosDeClientes()
        Dim cargo As Long = Siguiente("CODCARGO", "CARGOCONTACTO")
        Ejecutar("INSERT INTO CARGOCONTACTO (CODCARGO, CODEMPRESA, NUMCARGO, DESCARGO) VALUES (@p0, @p1, 'G1', 'GERENTE')", cargo, E.Codigo)
        Dim cliente As Long = Siguiente("CODCLIENTE", "CLIENTES")
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, NOMBRE, APELLIDO) VALUES (@p0, @p1, 'CL1', 'ACME', 'SRL')", cliente, E.Codigo)
        Dim f = Abrir(Of Contabilidad.NombreContacto2)("ContactosDeClientesToolStripMenuItem", "NombreContacto2")
        Clic(f, "cmdNuevo")
        C(f, "TextBox2").Text = "K1"
        C(f, "TextBox3").Text = "MARIA LOPEZ"
        Grabar(f)
        Assert.Equal("Debe ingresar un cargo a su contacto", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM NOMBRECONTACTO2 WHERE CODEMPRESA = @p0", E.Codigo)))

        Asterisco(f, "TextBox4", "GER")
        Assert.Equal({"G1", "GERENTE"}, Textos(f, "TextBox4", "Label6"))
        Asterisco(f, "TextBox5", "ACM")
        Assert.Equal({"CL1", "ACME"}, Textos(f, "TextBox5", "Label7"))
        Grabar(f)
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODNOMBRECONTACTO2, CODCARGO, CODCLIENTE, RTRIM(DESNOMBRECONTACTO2) AS D FROM NOMBRECONTACTO2 WHERE CODEMPRESA = @p0 AND NUMCONTACTO = 'K1'", E.Codigo).Rows(0)
        Assert.Equal({CObj(cargo), cliente, "MARIA LOPEZ"}, {CLng(fila("CODCARGO")), CLng(fila("CODCLIENTE")), fila("D")})

        Clic(f, "cmdPrimero")
        Assert.Equal({"K1", "MARIA LOPEZ", "G1", "GERENTE", "CL1", "ACME"}, Textos(f, "TextBox2", "TextBox3", "TextBox4", "Label6", "TextBox5", "Label7"))
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "MARIA GOMEZ"
        Grabar(f)
        Assert.Equal("Registro modificado", Aviso(f))
        Assert.Equal("MARIA GOMEZ", Valor("SELECT RTRIM(DESNOMBRECONTACTO2) FROM NOMBRECONTACTO2 WHERE CODNOMBRECONTACTO2 = @p0", fila("CODNOMBRECONTACTO2")))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el Nombre MARIA GOMEZ?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM NOMBRECONTACTO2 WHERE CODNOMBRECONTACTO2 = @p0", fila("CODNOMBRECONTACTO2"))))
    End Sub
End Class
