Imports System.Reflection
Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' Reaches what the report forms use and leave: the module Principal (session globals, the report
''' last shown) and the forms' Friend WithEvents controls; makes the accounts and entries a report reads.
''' </summary>
Public MustInherit Class PruebaInforme
    Inherits PruebaBD

    Private Shared ReadOnly Principal As Type = GetType(Contabilidad.VerInformes).Assembly.GetType("Contabilidad.Principal", True)
    Private Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Protected e As Empresa = NuevaEmpresa()

    Protected Shared Function Leer(ByVal nombre As String) As Object
        Return Principal.GetField(nombre, Todo).GetValue(Nothing)
    End Function

    Protected Shared Sub Poner(ByVal nombre As String, ByVal valor As Object)
        Dim campo As FieldInfo = Principal.GetField(nombre, Todo)
        campo.SetValue(Nothing, If(valor Is Nothing OrElse campo.FieldType Is GetType(Object), valor, Convert.ChangeType(valor, campo.FieldType)))
    End Sub

    ''' <summary>The session of the company's user, its settings and the account order 1..6 that MDIContabilidad2.CargarOrden loads.</summary>
    Protected Sub Sesion()
        Principal.GetMethod("FechaCorta", Todo).Invoke(Nothing, Nothing)
        Poner("EmpCodigo", e.Codigo) : Poner("EmpDescripcion", "EMPRESA " & e.Codigo)
        Poner("SucCodigo", e.Sucursal) : Poner("SucDescripcion", "CASA CENTRAL")
        Poner("UsuCodigo", e.Usuario) : Poner("UsuNivel", 1)
        Principal.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        Dim orden() As String = {"Activo", "Pasivo", "Patrimonio", "Ingresos", "Egresos", "Resultados"}
        For i As Integer = 0 To orden.Length - 1
            Poner(orden(i), i + 1)
        Next
        Poner("reporte", Nothing)
    End Sub

    Protected Shared Function Control(Of T)(ByVal formulario As Object, ByVal nombre As String) As T
        Return CType(formulario.GetType().GetProperty(nombre, Todo).GetValue(formulario, Nothing), T)
    End Function

    ''' <summary>The form shown, as the menu shows it (with the caption the menu gives, where it gives one), with its Load run.</summary>
    Protected Shared Function Abrir(Of T As {Form, New})(Optional ByVal titulo As String = Nothing) As T
        Dim f As New T
        If titulo IsNot Nothing Then f.Text = titulo
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The tables of the report the last click showed in VerInformes; the viewer is closed.</summary>
    Protected Shared Function Mostrado() As IList(Of DataTable)
        Application.DoEvents()
        Dim ver As Form = CType(Leer("Ver"), Form)
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = CType(Leer("reporte"), CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Assert.NotNull(rpt)
        Assert.True(ver.Visible)
        ver.Close()
        Return rpt.Tables
    End Function

    Protected Shared Function Aviso(ByVal formulario As Form) As String
        Return Control(Of WinPopup.WinPopup)(formulario, "WinPopup1").WinPopupMensaje
    End Function

    ''' <summary>A postable account numbered as the chart of accounts numbers them (1, 101, 10101, 1010101...).</summary>
    Protected Function Cuenta(ByVal numero As String, ByVal nombre As String) As Long
        Dim c As Long = Siguiente("CODPLANCUENTA", "PLANCUENTAS")
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, NIVELCUENTA) VALUES (@p0, @p1, @p2, @p3, 1, @p4)",
                 c, e.Codigo, numero, nombre, (numero.Length + 1) \ 2)
        Return c
    End Function

    ''' <summary>An entry in the company's currency at rate 1; lineas: account, debit, credit, ...</summary>
    Protected Function Asiento(ByVal numero As Integer, ByVal fecha As Date, ByVal ParamArray lineas() As Object) As Long
        Dim cod As Long = Siguiente("CODASIENTO", "ASIENTOS")
        Ejecutar("INSERT INTO ASIENTOS (CODASIENTO, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODMONEDA, CODUSUARIO, NUMASIENTO, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, ELIMINADO, FECGRA) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p7, @p4, @p5, @p6, 1, 1, 0, 0, 0, @p6)", cod, e.Codigo, e.Sucursal, e.Centro, e.Usuario, numero, fecha, e.Moneda)
        For i As Integer = 0 To lineas.Length - 1 Step 3
            Ejecutar("INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, CODPLANCUENTA, COMENTARIO, IMPORTED, IMPORTEH, ELIMINADO) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 0)",
                     cod, i \ 3 + 1, lineas(i), "ASIENTO " & numero, lineas(i + 1), lineas(i + 2))
        Next
        Return cod
    End Function

    ''' <summary>The day's buying and selling rate of the company's currency, which the report forms load as their factor.</summary>
    Protected Sub CotizacionDeHoy(ByVal factor As Decimal)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, @p3, @p3, @p4)",
                 e.Codigo, e.Moneda, e.Usuario, factor, Today)
    End Sub

    Protected Shared Function Dec(ByVal valor As Object) As Decimal
        Return If(IsDBNull(valor), 0D, CDec(valor))
    End Function
End Class
