Imports System.Data
Imports Funcion.Cadenas
Imports Funcion.Funcion
Imports BD

''' <summary>
''' Data access for the sales book. It covers the CONVENTAS header of each sale, the account lines
''' in CONVENTASDETALLE and the VAT lines in MAGICIVA: inserting, updating, deleting, numbering and
''' loading them. Every method works through the same connection, command, reader, adapter, dataset
''' and SQL fields, so calls on one instance must not overlap; each call rebuilds those fields
''' before use.
''' </summary>
Public Class LibroVentasMC
    ''' <summary>
    ''' Opens the connection that most methods use through Abrir. NuevoComprobante and drDetalle
    ''' replace this object with a new ABD, and EliminarMC uses a local one instead.
    ''' </summary>
    Dim ser As New ABD
    ''' <summary>
    ''' Used only by NuevaVenta, which counts sales on its own connection cnn2 while a caller such
    ''' as Insertar already holds cnn open.
    ''' </summary>
    Dim ser2 As New ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim SentFuncion2 As New Funcion.Cadenas
    ''' <summary>
    ''' Shared statement text that every method rebuilds. NuevaVenta writes it too, so a caller must
    ''' obtain its sale number before it builds its own statement here, as Insertar and InsertarMIVA
    ''' do.
    ''' </summary>
    Dim sql As String
    ''' <summary>
    ''' Shared command. NuevaVenta leaves its counting command in this field, and InsertarMIVA
    ''' reuses that same object by pointing it at cnn and at its transaction instead of creating a
    ''' new one.
    ''' </summary>
    Dim cmd As SqlClient.SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' Shared reader. While it is open, no other command can run on the same connection, which is
    ''' why DsRecorrerDescripcion and DsRecorrerDescripcionMCV close it before their adapter fills.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Connection of the current call. Each public method overwrites it with a fresh one from Abrir
    ''' and closes it on its way out, except drDetalle, whose returned reader still reads through
    ''' it.
    ''' </summary>
    Dim cnn As SqlClient.SqlConnection
    Dim cnn2 As SqlClient.SqlConnection
    ''' <summary>
    ''' Transaction of InsertarMIVA, ModificarMC and EliminarMC. The header and detail statements of
    ''' those methods all run inside it.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim codCentroCosto As Long
    Dim CodVentas As Long
    Dim NumVentas As Long
    Dim strFecha As String
    Dim fecha As Date
    ''' <summary>
    ''' Insertar stamps FECGRA with the client clock. b takes Now, and strFecha holds its text in
    ''' the current culture's date format, which the server must be able to convert.
    ''' </summary>
    Dim b As Date
    ''' <summary>
    ''' Saves a sale with a single VAT rate. It computes the next CODCONVENTAS and the period's next
    ''' NUMVENTA, inserts the CONVENTAS row and one MAGICIVA line, and returns {CODCONVENTAS,
    ''' NUMVENTA} as text, or {"-1","-1"} if either insert throws. The incoming CodVentas argument
    ''' is overwritten by the computed key, so the caller's value is never stored.
    ''' </summary>
    Public Function Insertar(ByVal CodVentas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal cuentaI As String, ByVal numComprobante As String, _
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String,
                             ByVal importeGrabada As String, ByVal importeIva As String, _
                             ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, _
                             ByVal codCentro As Long, ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal codIva As Long, ByVal porcentajeIva As String, _
                             ByVal coheficienteIva As String, ByVal Anulado As Integer, ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, _
                             ByVal Generar As Integer) As String()

        ' Two slots: index 0 holds the sale key and index 1 holds the sale number within the
        ' period.
        Dim codigo(1) As String

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()


        b = Now
        strFecha = b
        ' MaximoMas1 reads the next free key on the caller's connection before anything is
        ' inserted.
        CodVentas = sentFuncion.MaximoMas1("CODCONVENTAS", "CONVENTAS", cnn)

        ' A result of 0 is turned into key 1, so the first sale ever saved gets CODCONVENTAS 1.
        If (CodVentas = 0) Then
            CodVentas = 1
        End If

        ' Example: if the company's highest NUMVENTA inside the current conparametro period is 41,
        ' this sale gets 42. NuevaVenta uses its own connection, so cnn stays open for the insert.
        NumVentas = NuevaVenta(codEmpresa)


        Try
            ' Three statement shapes. A live sale with a voucher number keeps everything. A live
            ' sale without a number stores NULL as the number. An annulled sale (Anulado other
            ' than 0) stores NULL accounts.
            If Anulado = 0 Then
                ' Len(Nothing) is 0, so a missing number takes the second shape just like an empty
                ' one.
                If Len(numComprobante) > 0 Then
                    sql = ""
                    ' The key, sale number, user, company, cost centre, VAT code and Anulado are
                    ' written as quoted literals, and the server converts '42' to the numeric
                    ' column. Generar goes in unquoted. FECGRA receives the client-side text in
                    ' strFecha. This is the only shape that stores COMENTARIOD and COMENTARIOH.
                    sql = "INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, CUENTAH, CUENTAD, CUENTAI, NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, CODIVA, PORCENTAJEIVA, COHEFICIENTE, ANULADO, COMENTARIOD, COMENTARIOH, ACCION) VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, @CodMoneda, @CodCliente, @CuentaH, @CuentaD, @CuentaI, @NumComprobante, @FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, @ImporteIva, @Cotizacion1, @Cotizacion2, '" & strFecha & "', @ImporteBaseImpo, '" & codCentro & "', @DesdeTicket, @HastaTicket, '" & codIva & "', @PorcentajeIva, @Coheficiente, '" & Anulado & "', @ComentarioD, @ComentarioH, " & Generar & ")"

                Else

                    sql = ""
                    ' NUMCOMPROBANTE is written as NULL and the column list has no comment
                    ' columns, so Comentario_Debe and Comentario_Haber are not stored on this
                    ' path.
                    sql = "INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, CUENTAH, CUENTAD, CUENTAI, NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, CODIVA, PORCENTAJEIVA, COHEFICIENTE, ANULADO, ACCION) VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, @CodMoneda, @CodCliente, @CuentaH, @CuentaD, @CuentaI, null, @FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, @ImporteIva, @Cotizacion1, @Cotizacion2, '" & strFecha & "', @ImporteBaseImpo, '" & codCentro & "', @DesdeTicket, @HastaTicket, '" & codIva & "', @PorcentajeIva, @Coheficiente, '" & Anulado & "',  " & Generar & ")"

                End If
            Else

                sql = ""
                ' For an annulled sale, CUENTAH, CUENTAD and CUENTAI are NULL, while the voucher
                ' number and amounts are still stored. DsRecorrerCodigoMC later finds such rows by
                ' their NULL accounts.
                sql = "INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, CUENTAH, CUENTAD, CUENTAI, NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, CODIVA, PORCENTAJEIVA, COHEFICIENTE, ANULADO, ACCION) VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, @CodMoneda, @CodCliente, NULL, NULL, NULL, @NumComprobante, @FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, @ImporteIva,@Cotizacion1, @Cotizacion2, '" & strFecha & "', @ImporteBaseImpo, '" & codCentro & "', @DesdeTicket, @HastaTicket, '" & codIva & "', @PorcentajeIva, @Coheficiente, '" & Anulado & "',  " & Generar & ")"
            End If


            ' All three shapes share one parameter set. Parameters that a shape does not mention,
            ' such as the accounts or comments, are still added and simply go unused.
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' AgregarTexto binds every value as text and turns Nothing into "", so the server
            ' converts each value to its column type.
            AgregarTexto(cmd, "@CodComprobante", codComprobante)
            AgregarTexto(cmd, "@CodSucursal", codSucursal)
            AgregarTexto(cmd, "@CodMoneda", codMoneda)
            AgregarTexto(cmd, "@CodCliente", codCliente)
            AgregarTexto(cmd, "@CuentaH", cuentaH)
            AgregarTexto(cmd, "@CuentaD", cuentaD)
            AgregarTexto(cmd, "@CuentaI", cuentaI)
            AgregarTexto(cmd, "@NumComprobante", numComprobante)
            AgregarTexto(cmd, "@FecComprobante", fecComprobante)
            AgregarTexto(cmd, "@TipoIva", tipoIva)
            ' Each amount passes through Reemplazar with a comma and a dot before binding, the
            ' same comma-to-dot swap that the detail methods make with String.Replace.
            AgregarTexto(cmd, "@ImporteExenta", Reemplazar(importeExenta, ",", "."))
            AgregarTexto(cmd, "@ImporteRetencion", Reemplazar(importeRetencion, ",", "."))
            AgregarTexto(cmd, "@ImporteGrabada", Reemplazar(importeGrabada, ",", "."))
            AgregarTexto(cmd, "@ImporteIva", Reemplazar(importeIva, ",", "."))
            AgregarTexto(cmd, "@Cotizacion1", Reemplazar(Cotizacion1, ",", "."))
            AgregarTexto(cmd, "@Cotizacion2", Reemplazar(Cotizacion2, ",", "."))
            AgregarTexto(cmd, "@ImporteBaseImpo", Reemplazar(importeBaseImpo, ",", "."))
            AgregarTexto(cmd, "@DesdeTicket", DesdeTicket)
            AgregarTexto(cmd, "@HastaTicket", HastaTicket)
            AgregarTexto(cmd, "@PorcentajeIva", Reemplazar(porcentajeIva, ",", "."))
            AgregarTexto(cmd, "@Coheficiente", Reemplazar(coheficienteIva, ",", "."))
            AgregarTexto(cmd, "@ComentarioD", Comentario_Debe)
            AgregarTexto(cmd, "@ComentarioH", Comentario_Haber)
            ' First statement: the CONVENTAS header.
            cmd.ExecuteNonQuery()
            ' The sale's VAT line, as the Multi IVA book writes it: IMPORTE the taxed amount with its VAT, IMPUESTO the VAT.
            cmd.CommandText = "INSERT INTO MAGICIVA (codiva, importe, impuesto, codconventas) VALUES (@CodIva, @ImporteGrabada, @ImporteIva, @CodVentas)"
            ' The command still holds the parameters bound for the header, so @ImporteGrabada and
            ' @ImporteIva are reused as they stand. Only the VAT code and the new key are added
            ' here.
            cmd.Parameters.AddWithValue("@CodIva", codIva)
            cmd.Parameters.AddWithValue("@CodVentas", CodVentas)
            ' The two inserts are separate statements with no transaction around them. If this one
            ' fails, the catch returns -1 while the header row written just before stays in the
            ' table.
            cmd.ExecuteNonQuery()
        Catch
            ' -1 in both slots tells the caller that nothing was numbered. The Finally below still
            ' closes and releases the connection before the return completes.
            codigo(0) = -1
            codigo(1) = -1
            Return codigo
        Finally
            ' Close, Dispose and Cerrar run on every exit, including the return from the catch.
            cnn.Close()
            cnn.Dispose()
            ser.Cerrar(cnn)
        End Try


        ' The Long values are stored as their decimal text, so key 1523 becomes "1523".
        codigo(0) = CodVentas
        codigo(1) = NumVentas

        Return codigo
    End Function
    ''' <summary>
    ''' Loads the VAT lines stored for a purchase (MagicIVA.CODCONCOMPRA), with each rate's debit
    ''' and credit account looked up in PLANCUENTAS.
    ''' </summary>
    Public Function DsRecorrerDescripcioncomprasMIVAMC(Optional ByVal Codigo_ConCompras As String = "") As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        ' Each subquery yields NULL when the IVA row's account has no PLANCUENTAS entry.
        ' CODPLANCUENTAD and CODPLANCUENTAH are therefore either the account code itself or NULL.
        sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA,  RTRIM(IVA.DESIVA) " +
                " AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE,  " +
                " IVA.CUENTADEBE,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " +
                " IVA.CUENTAHABER,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " +
                " MagicIVA.importe,  " +
                " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " +
                " FROM MagicIVA, IVA " +
                " WHERE MagicIVA.codiva = IVA.CODIVA AND  MagicIVA.CODCONCOMPRA = @CodConCompras "

        Try
            da = New SqlClient.SqlDataAdapter(sql, cnn)
            ' An empty code is bound as DBNull. Comparing a column with NULL matches no row, so
            ' the call returns an empty table instead of every purchase.
            da.SelectCommand.Parameters.AddWithValue("@CodConCompras", If(String.IsNullOrEmpty(Codigo_ConCompras), DBNull.Value, CObj(Codigo_ConCompras)))
            ds = New DataSet
            da.Fill(ds)
        Catch Ex As Exception
            MsgBox(Ex.ToString)
        End Try

        cnn.Close()

        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Same query and columns as the purchase variant above, but it selects the VAT lines of one
    ''' sale by MagicIVA.CODCONVENTAS.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIVAMC(Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "") As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA,  RTRIM(IVA.DESIVA) " +
                " AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE,  " +
                " IVA.CUENTADEBE,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " +
                " IVA.CUENTAHABER,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " +
                " MagicIVA.importe,  " +
                " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " +
                " FROM MagicIVA, IVA " +
                " WHERE MagicIVA.codiva = IVA.CODIVA AND  MagicIVA.CODCONVENTAS = @CodConVentas "

        Try
            da = New SqlClient.SqlDataAdapter(sql, cnn)
            ' An empty sale code becomes DBNull, which matches no line.
            da.SelectCommand.Parameters.AddWithValue("@CodConVentas", If(String.IsNullOrEmpty(Codigo_ConVentas), DBNull.Value, CObj(Codigo_ConVentas)))
            ds = New DataSet
            da.Fill(ds)
        Catch Ex As Exception
            MsgBox(Ex.ToString)
        End Try

        cnn.Close()

        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Returns the next NUMVENTA for a company: the highest number among its sales dated inside the
    ''' period stored in conparametro, plus one. It works on its own ABD and cnn2, so it can run
    ''' while the caller holds cnn. It overwrites the shared sql, cmd and dr fields.
    ''' </summary>
    Public Function NuevaVenta(ByVal codigo_empresa As Long) As Long

        Dim nuevoCodigo As Long = 1
        ser2 = New ABD
        cnn2 = ser2.Abrir()

        ' The company code is a Long and is inlined as plain digits. If the company has no
        ' conparametro row, @Inicio and @Fin are NULL, BETWEEN matches nothing, and the result is
        ' 1. Numbering starts again in each new period.
        sql = " declare @Inicio char(30), @Fin char(20), @Emp numeric(9)  " +
              "set @emp    = " & codigo_empresa & "  " +
              "set @Inicio = (select pa.inicio from conparametro pa where codempresa = @emp)  " +
              "set @Fin    = (select pa.fin from conparametro pa where codempresa = @emp)    " +
              "SELECT isnull(MAX(NUMVENTA), 0) AS maximo " +
              "FROM CONVENTAS WHERE CODEMPRESA = @emp and FECCOMPROBANTE between @inicio and @fin"

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn2)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' An aggregate always returns one row, and ISNULL turns an empty period into 0.
                ' Example: no sales gives 0 + 1 = 1, and a maximum of 41 gives 42.
                nuevoCodigo = dr("maximo") + 1
                Return nuevoCodigo

            Catch
                ' If reading the value fails, the default of 1 is returned.
                Return nuevoCodigo
            Finally
                ' Runs before either return, so the reader and cnn2 are always released.
                dr.Close()
                cnn2.Close()
                ser2.Cerrar(cnn2)
            End Try

        Finally

        End Try

    End Function ' Nuevo MC
    ''' <summary>
    ''' Returns the next voucher number for a company within its conparametro period: the highest
    ''' NUMCOMPROBANTE read as a number, plus one. Unlike NuevaVenta, it replaces the shared ser and
    ''' cnn, so calling it while another method of this instance holds cnn swaps that connection
    ''' out.
    ''' </summary>
    Public Function NuevoComprobante(ByVal codigo_empresa As Long) As Long

        Dim nuevoCodigo As Long = 1
        ser = New ABD
        cnn = ser.Abrir()

        sql = " declare @Inicio char(30), @Fin char(20), @Emp numeric(9)  " +
              "set @emp    = " & codigo_empresa & "  " +
              "set @Inicio = (select pa.inicio from conparametro pa where codempresa = @emp)  " +
              "set @Fin    = (select pa.fin from conparametro pa where codempresa = @emp)    " +
              "SELECT isnull(MAX(cast(NUMCOMPROBANTE as numeric)),0) AS maximo " +
              "FROM CONVENTAS WHERE CODEMPRESA = @emp and FECCOMPROBANTE between @inicio and @fin"

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                nuevoCodigo = dr("maximo") + 1
                Return nuevoCodigo

            Catch
                ' Falls back to 1 if the read fails.
                Return nuevoCodigo
            Finally
                dr.Close()
            End Try

        Finally
            ' The connection is closed on every exit, after the inner Finally has closed the
            ' reader.
            cnn.Close()
        End Try

    End Function ' Nuevo MC
    ''' <summary>
    ''' Updates one sale's header, identified by CodVentas, and replaces its VAT lines with a single
    ''' line for codIva. It returns False on any error and True otherwise.
    ''' </summary>
    Public Function Modificar(ByVal CodVentas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                              ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal cuentaI As String, ByVal numComprobante As String, ByVal fecComprobante As String, _
                             ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String, _
                             ByVal importeGrabada As String, ByVal importeIva As String, ByVal Cotizacion1 As String, _
                             ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, ByVal codCentro As Long, _
                             ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal codIva As Long, _
                             ByVal porcentajeIva As String, ByVal coheficienteIva As String, ByVal Anulado As Integer, _
                             ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, ByVal Generar As Integer) As Boolean

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()

        b = Now
        strFecha = b

        Try

            If Anulado = 0 Then

                sql = ""
                ' Live sale: all fields are rewritten, including the three accounts and both
                ' comments. FECGRA takes the server's GETDATE(). The VAT code, user, cost centre,
                ' Anulado, Generar and key are inlined; the Long values go in as plain digits.
                sql = "UPDATE CONVENTAS SET " & _
                      "CODMONEDA = @CodMoneda, " & _
                      "CODSUCURSAL = @CodSucursal,  " & _
                      "CODIVA = " & codIva & ", " & _
                      "CODUSUARIO = " & codUsuario & ", " & _
                      "CODCLIENTE = @CodCliente,  " & _
                      "CODCOMPROBANTE = @CodComprobante, " & _
                      "CODCENTRO = " & codCentro & ", " & _
                      "CUENTAH = @CuentaH, " & _
                      "CUENTAD = @CuentaD, " & _
                      "CUENTAI = @CuentaI, " & _
                      "NUMCOMPROBANTE = @NumComprobante, " & _
                      "DESDETICKET = @DesdeTicket, " & _
                      "HASTATICKET = @HastaTicket, " & _
                      "FECCOMPROBANTE = @FecComprobante, " & _
                      "TIPOIVA = @TipoIva, " & _
                      "IMPORTEEXENTA = @ImporteExenta, " & _
                      "IMPORTERETENCION = @ImporteRetencion, " & _
                      "IMPORTEGRABADA = @ImporteGrabada, " & _
                      "IMPORTEIVA = @ImporteIva, " & _
                      "COTIZACION1 = @Cotizacion1, " & _
                      "COTIZACION2 = @Cotizacion2, " & _
                      "FECGRA = GETDATE(),  " & _
                      "IMPORTEBASEIMPO = @ImporteBaseImpo, " & _
                      "PORCENTAJEIVA = @PorcentajeIva, " & _
                      "COHEFICIENTE = @Coheficiente, " & _
                      "ANULADO = '" & Anulado & "', " & _
                      "COMENTARIOD = @ComentarioD, " & _
                      "COMENTARIOH = @ComentarioH, " & _
                      "ACCION = " & Generar & _
                      " WHERE CODCONVENTAS = " & CodVentas & ""

            Else

                sql = ""
                ' Annulled sale: same update, but the three accounts are set to NULL, matching how
                ' Insertar stores an annulled sale.
                sql = "UPDATE CONVENTAS SET " & _
                     "CODMONEDA = @CodMoneda, " & _
                     "CODSUCURSAL = @CodSucursal,  " & _
                     "CODIVA = " & codIva & ", " & _
                     "CODUSUARIO = " & codUsuario & ", " & _
                     "CODCLIENTE = @CodCliente,  " & _
                     "CODCOMPROBANTE = @CodComprobante, " & _
                     "CODCENTRO = " & codCentro & ", " & _
                     "CUENTAH = NULL, " & _
                     "CUENTAD = NULL, " & _
                     "CUENTAI = NULL, " & _
                     "NUMCOMPROBANTE = @NumComprobante, " & _
                     "DESDETICKET = @DesdeTicket, " & _
                     "HASTATICKET = @HastaTicket, " & _
                     "FECCOMPROBANTE = @FecComprobante, " & _
                     "TIPOIVA = @TipoIva, " & _
                     "IMPORTEEXENTA = @ImporteExenta, " & _
                     "IMPORTERETENCION = @ImporteRetencion, " & _
                     "IMPORTEGRABADA = @ImporteGrabada, " & _
                     "IMPORTEIVA = @ImporteIva, " & _
                     "COTIZACION1 = @Cotizacion1, " & _
                     "COTIZACION2 = @Cotizacion2, " & _
                     "FECGRA = GETDATE(),  " & _
                     "IMPORTEBASEIMPO = @ImporteBaseImpo, " & _
                     "PORCENTAJEIVA = @PorcentajeIva, " & _
                     "COHEFICIENTE = @Coheficiente, " & _
                     "ANULADO = '" & Anulado & "', " & _
                     "COMENTARIOD = @ComentarioD, " & _
                     "COMENTARIOH = @ComentarioH, " & _
                     "ACCION = " & Generar & _
                     " WHERE CODCONVENTAS = " & CodVentas & ""

            End If


            ' Both texts use this one parameter set. @CuentaH, @CuentaD and @CuentaI are bound
            ' even when the annulled text does not refer to them.
            cmd = New SqlClient.SqlCommand(sql, cnn)
            AgregarTexto(cmd, "@CodComprobante", codComprobante)
            AgregarTexto(cmd, "@CodSucursal", codSucursal)
            AgregarTexto(cmd, "@CodMoneda", codMoneda)
            AgregarTexto(cmd, "@CodCliente", codCliente)
            AgregarTexto(cmd, "@CuentaH", cuentaH)
            AgregarTexto(cmd, "@CuentaD", cuentaD)
            AgregarTexto(cmd, "@CuentaI", cuentaI)
            AgregarTexto(cmd, "@TipoIva", tipoIva)
            AgregarTexto(cmd, "@NumComprobante", numComprobante)
            AgregarTexto(cmd, "@DesdeTicket", DesdeTicket)
            AgregarTexto(cmd, "@HastaTicket", HastaTicket)
            AgregarTexto(cmd, "@FecComprobante", fecComprobante)
            AgregarTexto(cmd, "@ImporteExenta", Reemplazar(importeExenta, ",", "."))
            AgregarTexto(cmd, "@ImporteRetencion", Reemplazar(importeRetencion, ",", "."))
            AgregarTexto(cmd, "@ImporteGrabada", Reemplazar(importeGrabada, ",", "."))
            AgregarTexto(cmd, "@ImporteIva", Reemplazar(importeIva, ",", "."))
            AgregarTexto(cmd, "@Cotizacion1", Reemplazar(Cotizacion1, ",", "."))
            AgregarTexto(cmd, "@Cotizacion2", Reemplazar(Cotizacion2, ",", "."))
            AgregarTexto(cmd, "@ImporteBaseImpo", Reemplazar(importeBaseImpo, ",", "."))
            AgregarTexto(cmd, "@PorcentajeIva", Reemplazar(porcentajeIva, ",", "."))
            AgregarTexto(cmd, "@Coheficiente", Reemplazar(coheficienteIva, ",", "."))
            AgregarTexto(cmd, "@ComentarioD", Comentario_Debe)
            AgregarTexto(cmd, "@ComentarioH", Comentario_Haber)
            cmd.ExecuteNonQuery()
            ' One batch deletes every VAT line of the sale and inserts a single new one, so a
            ' successful change leaves exactly one line, for codIva. The amount parameters from
            ' the UPDATE are reused for it.
            cmd.CommandText = "DELETE FROM MAGICIVA WHERE CODCONVENTAS = @CodVentas INSERT INTO MAGICIVA (codiva, importe, impuesto, codconventas) VALUES (@CodIva, @ImporteGrabada, @ImporteIva, @CodVentas)"
            cmd.Parameters.AddWithValue("@CodIva", codIva)
            cmd.Parameters.AddWithValue("@CodVentas", CodVentas)
            cmd.ExecuteNonQuery()

        Catch
            ' No transaction wraps the UPDATE and the VAT batch, so an error in the second leaves
            ' the header change in place.
            Return False
        Finally
            cnn.Close()
        End Try

        Return True

    End Function 'Nuevo de mc
    ''' <summary>
    ''' Deletes a sale's VAT lines and then its header in one batch, removing children before the
    ''' parent. CONVENTASDETALLE lines are not touched here; EliminarMC removes those as well. A key
    ''' that matches nothing still returns True.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String) As Boolean

        cnn = ser.Abrir()
        sql = ""

        Try

            sql = "DELETE FROM MAGICIVA WHERE CODCONVENTAS = @Codigo DELETE FROM CONVENTAS WHERE CODCONVENTAS = @Codigo"
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' The key is trimmed and bound as text, and the server converts it to the key column's
            ' type.
            cmd.Parameters.AddWithValue("@Codigo", valor_de_la_clave_primaria.Trim())
            cmd.ExecuteNonQuery()

        Catch

            Return False

        Finally

            cnn.Close()

        End Try

        Return True

    End Function 'Nuevo de mc
    ''' <summary>
    ''' Loads one sale of a company with the names of its currency, client, voucher type, cost
    ''' centre and VAT code, plus the numbers and descriptions of its accounts.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        ' Example: exempt 0, taxable base 100000 and VAT 10000 give a total of 110000. If any of
        ' the three amounts is NULL, the sum is NULL and ISNULL reports 0.
        sql = "SELECT ISNULL(ANULADO,0) as anulado, ISNULL((IMPORTEEXENTA+IMPORTEBASEIMPO+IMPORTEIVA),0) AS total " +
              " FROM CONVENTAS WHERE  CODCONVENTAS = " & codigo_de_busqueda & " AND CODEMPRESA = " & codigo_empresa & ""
        cmd = New SqlClient.SqlCommand(sql, cnn)
        dr = cmd.ExecuteReader
        ' sw is 0 when the sale is live, or annulled but still carrying a positive total. Example:
        ' anulado 1 with total 0 gives sw = 1.
        Dim sw As Integer = 0

        Try
            ' If the sale does not exist, Read returns False, dr("anulado") throws, the empty
            ' catch swallows it, and sw stays 0.
            dr.Read()
            If dr("anulado") = 0 Or (dr("anulado") = 1 And dr("total") > 0) Then
                sw = 0
            Else
                sw = 1
            End If

        Catch
        Finally
        End Try

        If (sw = 0 Or sw = 1) Then
            ' The reader must be closed before the adapter runs its own query on the same
            ' connection.
            dr.Close()
            sql = ""
            ' Joins are written in the WHERE clause, so a sale that is missing any linked row, for
            ' example one whose CODIVA is NULL, comes back with no row. CODCTAH, CODCTAD and
            ' CODCTAI are the raw codes, or 0. CUENTAH, CUENTAD and CUENTAI are their PLANCUENTAS
            ' numbers, or 0, with descriptions defaulting to ''.
            sql = "SELECT C.CODCONVENTAS, C.CODSUCURSAL, C.FECCOMPROBANTE, C.TIPOIVA, C.DESDETICKET, C.HASTATICKET, " +
                  "C.CODCENTRO, C.CODCLIENTE, C.NUMVENTA, RTRIM(C.COMENTARIOH) AS COMENTARIOH, RTRIM(C.COMENTARIOD) AS COMENTARIOD, C.IMPORTEEXENTA, C.IMPORTERETENCION, C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, " +
                  "C.CODMONEDA, " +
                  "ISNULL(C.CUENTAH, 0) AS CODCTAH, ISNULL(C.CUENTAD, 0) AS CODCTAD, ISNULL(C.CUENTAI, 0) AS CODCTAI, " +
                  "C.ANULADO, C.COTIZACION1, C.COTIZACION2, C.ACCION, " +
                  "RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " +
                  "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, C.CODCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " +
                  "RTRIM(P.NUMCLIENTE)AS NUMCLIENTE, RTRIM(P.RUC) AS RUC,(RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE)) AS NOMBRE, (C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE, " +
                  "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.CODIVA, RTRIM(I.NUMIVA) AS NUMIVA, RTRIM(I.DESIVA) AS DESIVA, C.PORCENTAJEIVA, C.COHEFICIENTE, " +
                  "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA),0) AS CUENTAH, " +
                  "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA),0) AS CUENTAD, " +
                  "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA),0) AS CUENTAI, " +
                  "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA),'') AS DESCUENTAH, " +
                  "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA),'') AS DESCUENTAD, " +
                  "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA),'') AS DESCUENTAI " +
                  " FROM CONVENTAS C, MONEDA M, CLIENTES P, TIPOCOMPROBANTE TC, CENTROCOSTO CC, IVA I " +
                  " WHERE C.CODCONVENTAS = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " " +
                  " AND C.CODMONEDA = M.CODMONEDA AND C.CODCLIENTE = P.CODCLIENTE AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE " +
                  " AND C.CODCENTRO = CC.CODCENTRO AND C.CODIVA = I.CODIVA"
        Else
            dr.Close()
            sql = ""
            sql = "SELECT C.CODCONVENTAS, C.CODSUCURSAL, C.FECCOMPROBANTE, C.TIPOIVA, C.DESDETICKET, C.HASTATICKET, " +
                  "C.CODCENTRO, C.CODCLIENTE, C.NUMVENTA, RTRIM(C.COMENTARIOH) AS COMENTARIOH, RTRIM(C.COMENTARIOD) AS COMENTARIOD, C.IMPORTEEXENTA, C.IMPORTERETENCION, C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, " +
                  "C.CODMONEDA, ISNULL(C.CUENTAH,0) AS CODCTAH, ISNULL(C.CUENTAD, 0) AS CODCTAD, C.CUENTAI AS CODCTAI, C.ANULADO, C.COTIZACION1, C.COTIZACION2, C.ACCION, " +
                  "RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " +
                  "RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, C.CODCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, RTRIM(P.NUMCLIENTE)AS NUMCLIENTE, " +
                  "RTRIM(P.RUC) AS RUC,(RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE)) AS NOMBRE, (C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE, " +
                  "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.CODIVA, RTRIM(I.NUMIVA) AS NUMIVA, RTRIM(I.DESIVA) AS DESIVA, C.PORCENTAJEIVA, C.COHEFICIENTE, C.ACCION " +
                  " FROM CONVENTAS C, MONEDA M, CLIENTES P, TIPOCOMPROBANTE TC, CENTROCOSTO CC, IVA I " +
                  " WHERE C.CODCONVENTAS = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " " +
                  " AND C.CODMONEDA = M.CODMONEDA AND  C.CODCLIENTE = P.CODCLIENTE AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE " +
                  " AND C.CODCENTRO = CC.CODCENTRO AND C.CODIVA = I.CODIVA"
        End If

        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Loads one sale for the multi-account form. Unlike DsRecorrerDescripcion, it does not join
    ''' IVA, so a sale with no VAT code still returns its row. It adds the date as text, the fiscal
    ''' fields and a DESCUENTO column.
    ''' </summary>
    Public Function DsRecorrerDescripcionMCV(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        sql = "SELECT ISNULL(ANULADO,0) as anulado, ISNULL((IMPORTEEXENTA+IMPORTEBASEIMPO+IMPORTEIVA),0) AS Total " +
              " FROM CONVENTAS WHERE  CODCONVENTAS = " & codigo_de_busqueda & " AND CODEMPRESA = " & codigo_empresa & ""

        cmd = New SqlClient.SqlCommand(sql, cnn)
        dr = cmd.ExecuteReader
        Dim sw As Integer
        sw = 0

        Try
            dr.Read()

            ' CStr turns the column into text, and VB then compares "0" and 1 numerically. No row
            ' makes this line throw, and sw stays 0.
            If CStr(dr("anulado")) = 0 Or (CStr(dr("anulado")) = 1 And dr("total") > 0) Then
                sw = 0
            Else
                sw = 1
            End If
        Catch
        Finally
        End Try

        If (sw = 0 Or sw = 1) Then

            ' The reader is closed first so that the adapter and the discount queries can use cnn.
            dr.Close()
            ' The date comes back as day/month/year text (style 103). RUC falls back to NUMCEDULA
            ' when RUC is blank. Missing fiscal fields come back as EXPORTACION 0, TIPODOCUMENTO
            ' 1, TIPOTRANSACCION 1, LOCALES 0 and NROTIMBRADO ''.
            sql = ""
            ' MODALIDADPAGO is derived from the voucher type and installments. Types 1 and 2 map
            ' to 1 and 2. Types 11, 10 and 4 give 1 with no installments and 2 with any. Other
            ' types give 0. Example: type 10 with CANTCUOTAS 3 gives 2. CANTCUOTAS is 0 for type
            ' 1, 1 for type 2 without installments, and the stored count otherwise; it is NULL for
            ' types outside 1, 2, 4, 10 and 11.
            sql = "SELECT C.CODCONVENTAS, C.CODSUCURSAL, convert(VARCHAR,C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, C.TIPOIVA, C.DESDETICKET, C.HASTATICKET, C.CODCENTRO, C.CODCLIENTE, C.NUMVENTA, RTRIM(C.COMENTARIOH) AS COMENTARIOH, RTRIM(C.COMENTARIOD) AS COMENTARIOD, " & vbCrLf &
            "C.IMPORTEEXENTA, C.IMPORTERETENCION, C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, C.CODMONEDA, ISNULL(C.CUENTAH, 0) AS CODCTAH, ISNULL(C.CUENTAD, 0) AS CODCTAD, ISNULL(C.CUENTAI, 0) AS CODCTAI, C.ANULADO, " & vbCrLf &
            "C.COTIZACION1, C.COTIZACION2, C.ACCION, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, C.CODCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & vbCrLf &
            "RTRIM(P.NUMCLIENTE)AS NUMCLIENTE,case WHEN LTRIM(RTRIM(P.RUC))= '' THEN LTRIM(RTRIM(P.NUMCEDULA)) ELSE LTRIM(RTRIM(P.RUC)) END AS RUC,(RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE)) AS NOMBRE, (C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE, " & vbCrLf &
            "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.PORCENTAJEIVA, C.COHEFICIENTE, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA),0) AS CUENTAH, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA),0) AS CUENTAD, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA),0) AS CUENTAI, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA),'') AS DESCUENTAH, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA),'') AS DESCUENTAD, " & vbCrLf &
            "ISNULL((SELECT RTRIM(PLA.DESPLANCUENTA) AS COD3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA),'') AS DESCUENTAI, " & vbCrLf &
            "ISNULL(C.EXPORTACION,0) AS EXPORTACION, " & vbCrLf &
            "ISNULL(C.TIPODOCUMENTO, 1 ) AS TIPODOCUMENTO,  CASE C.CODCOMPROBANTE WHEN 1 THEN 1 WHEN 2 THEN 2  " & vbCrLf &
            " Else " & vbCrLf &
            " CASE WHEN C.CODCOMPROBANTE=11 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND C.CANTCUOTAS>0 THEN 2  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1 " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND C.CANTCUOTAS>0 THEN 2 " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND C.CANTCUOTAS>0 THEN 2  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE NOT IN (11, 10, 4, 2) THEN '0' " & vbCrLf &
            " End END  AS MODALIDADPAGO, ISNULL(C.TIPOTRANSACCION, 1) AS TIPOTRANSACCION, ISNULL([LOCALES],0) AS LOCALES, ISNULL(C.NROTIMBRADO,'') AS NROTIMBRADO, " & vbCrLf &
            " CASE  WHEN C.CODCOMPROBANTE=1 THEN '0'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=2 AND  ISNULL(C.CANTCUOTAS,0)=0 THEN '1'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=2 AND  ISNULL(C.CANTCUOTAS,0)>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0' " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0' " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " END AS CANTCUOTAS, " & vbCrLf &
            "ISNULL(C.NUMCOMPROBANTEASOC,'')AS NUMCOMPROBANTEASOC, ISNULL(C.NROTIMBRADOASOC,'') AS NROTIMBRADOASOC, ISNULL(C.IMPUTAIVA,0) AS IMPUTAIVA, ISNULL(C.IMPUTAIRE,0) AS IMPUTAIRE, ISNULL(C.IMPUTAIRP_RSP,0) AS IMPUTAIRP_RSP, ISNULL(C.NOIMPUTA,0) AS NOIMPUTA" & vbCrLf &
            " FROM CONVENTAS C, MONEDA M, CLIENTES P, TIPOCOMPROBANTE TC, CENTROCOSTO CC WHERE C.CODCONVENTAS = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " " & vbCrLf &
            " AND C.CODMONEDA = M.CODMONEDA AND C.CODCLIENTE = P.CODCLIENTE AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
            "AND C.CODCENTRO = CC.CODCENTRO"
        Else
            dr.Close()
            sql = ""
            sql = "SELECT C.CODCONVENTAS, C.CODSUCURSAL,  convert(VARCHAR,C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, C.TIPOIVA, C.DESDETICKET, C.HASTATICKET, C.CODCENTRO, C.CODCLIENTE, C.NUMVENTA, RTRIM(C.COMENTARIOH) AS COMENTARIOH, RTRIM(C.COMENTARIOD) AS COMENTARIOD, " & vbCrLf &
            "C.IMPORTEEXENTA, C.IMPORTERETENCION, C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, C.CODMONEDA, ISNULL(C.CUENTAH,0) AS CODCTAH, ISNULL(C.CUENTAD, 0) AS CODCTAD, C.CUENTAI AS CODCTAI, C.ANULADO, " & vbCrLf &
            "C.COTIZACION1, C.COTIZACION2, C.ACCION, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, C.CODCOMPROBANTE, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & vbCrLf &
            "RTRIM(P.NUMCLIENTE)AS NUMCLIENTE, case WHEN LTRIM(RTRIM(P.RUC))= '' THEN LTRIM(RTRIM(P.NUMCEDULA)) ELSE LTRIM(RTRIM(P.RUC)) END AS RUC,(RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE)) AS NOMBRE, (C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE, " & vbCrLf &
            "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.PORCENTAJEIVA, C.COHEFICIENTE, C.ACCION " & vbCrLf &
            "ISNULL(C.EXPORTACION,0) AS EXPORTACION, " & vbCrLf &
            "ISNULL(C.TIPODOCUMENTO, 1 ) AS TIPODOCUMENTO, ISNULL(C.MODALIDADPAGO, 10 ) AS MODALIDADPAGO, ISNULL(C.TIPOTRANSACCION, 1) AS TIPOTRANSACCION, ISNULL([LOCALES],0) AS LOCALES , ISNULL(C.NROTIMBRADO,'') AS NROTIMBRADO " & vbCrLf &
            "ISNULL(C.TIPODOCUMENTO, 1 ) AS TIPODOCUMENTO,  CASE C.CODCOMPROBANTE WHEN 1 THEN 1 WHEN 2 THEN 2  " & vbCrLf &
            " Else " & vbCrLf &
            " CASE WHEN C.CODCOMPROBANTE=11 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND C.CANTCUOTAS>0 THEN 2  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1 " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND C.CANTCUOTAS>0 THEN 2 " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND C.CANTCUOTAS>0 THEN 2  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND ISNULL(C.CANTCUOTAS,0)=0 THEN 1  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE NOT IN (11, 10, 4, 2) THEN '0' " & vbCrLf &
            " End END  AS MODALIDADPAGO, ISNULL(C.TIPOTRANSACCION, 1) AS TIPOTRANSACCION, ISNULL([LOCALES],0) AS LOCALES, ISNULL(C.NROTIMBRADO,'') AS NROTIMBRADO ," & vbCrLf &
            " CASE  WHEN C.CODCOMPROBANTE=1 THEN '0'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=2 AND  ISNULL(C.CANTCUOTAS,0)=0 THEN '1'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=2 AND  ISNULL(C.CANTCUOTAS,0)>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0'  " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=11 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0' " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=10 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND ISNULL(C.CANTCUOTAS,0)=0 THEN '0' " & vbCrLf &
            " WHEN C.CODCOMPROBANTE=4 AND C.CANTCUOTAS>=1 THEN C.CANTCUOTAS " & vbCrLf &
            " END AS CANTCUOTAS, " & vbCrLf &
            "ISNULL(C.NUMCOMPROBANTEASOC,'')AS NUMCOMPROBANTEASOC, ISNULL(C.NROTIMBRADOASOC,'') AS NROTIMBRADOASOC, ISNULL(C.IMPUTAIVA,0) AS IMPUTAIVA, ISNULL(C.IMPUTAIRE,0) AS IMPUTAIRE, ISNULL(C.IMPUTAIRP_RSP,0) AS IMPUTAIRP_RSP, ISNULL(C.NOIMPUTA,0) AS NOIMPUTA" & vbCrLf &
            " FROM CONVENTAS C, MONEDA M, CLIENTES P, TIPOCOMPROBANTE TC, CENTROCOSTO CC " & vbCrLf &
            " WHERE C.CODCONVENTAS = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " " & vbCrLf &
            " AND C.CODMONEDA = M.CODMONEDA AND  C.CODCLIENTE = P.CODCLIENTE AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
            "AND C.CODCENTRO = CC.CODCENTRO"
        End If
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ds = New DataSet
        ' The form expects this extra column, so it is appended after the fill.
        da.Fill(ds)
        ' The form also shows the discount that the 29-argument InsertarMIVA/ModificarMC save.
        ds.Tables(0).Columns.Add("DESCUENTO", GetType(Decimal))
        ' One scalar query per row on the same connection. This works because Fill has already
        ' finished reading. A NULL discount comes back as 0, and an empty result adds the column
        ' without running the loop.
        For Each fila As DataRow In ds.Tables(0).Rows
            cmd = New SqlClient.SqlCommand("SELECT ISNULL(DESCUENTO, 0) FROM CONVENTAS WHERE CODCONVENTAS = @CodVentas", cnn)
            cmd.Parameters.AddWithValue("@CodVentas", fila("CODCONVENTAS"))
            fila("DESCUENTO") = cmd.ExecuteScalar()
        Next
        cnn.Close()
        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Returns the CODCONVENTAS of a sale with the same voucher type, number and company, or 0 when
    ''' there is none. If several sales match, it returns the first row the server sends.
    ''' </summary>
    Public Function Existe_Comprobante(ByVal CodComprobante As Long, ByVal NumComprobante As String, ByVal CodEmpresa As Long) As Long

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT CODCONVENTAS as maximo FROM CONVENTAS " +
              "WHERE  CODCOMPROBANTE = " & CodComprobante & " AND NUMCOMPROBANTE = @NumComprobante AND CODEMPRESA = " & CodEmpresa & ""

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' A Nothing number is bound as "", so it only matches sales stored with an empty
            ' number.
            cmd.Parameters.AddWithValue("@NumComprobante", If(NumComprobante, ""))
            dr = cmd.ExecuteReader

            Try
                dr.Read()
                ' With no match, Read returns False, reading "maximo" throws, and the catch below
                ' returns 0.
                Return dr("maximo")

            Catch
                Return 0

            Finally
                dr.Close()
                ' The reader and connection are closed before whichever value is returned.
                cnn.Close()
            End Try

        Finally

        End Try

    End Function 'Nuevo de mc
    ''' <summary>
    ''' Returns the keys of a company's sales whose CODIVA is NULL and whose date falls within the
    ''' period.
    ''' </summary>
    Public Function DsRecorrerCodigoMIVA(ByVal codigo_empresa As Long, ByVal Periodo_Inicio As String, _
                                          ByVal Periodo_Fin As String) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        ' The period limits arrive as text and are cast to DATETIME on the server, so they must be
        ' in a format the server's language settings read. An empty limit casts to 1900-01-01.
        sql = "SELECT CODCONVENTAS FROM CONVENTAS WHERE CODIVA IS NULL AND CODEMPRESA = " + CStr(codigo_empresa) + _
              " AND FECCOMPROBANTE BETWEEN CAST(@Inicio AS DATETIME) AND CAST(@Fin AS DATETIME)"
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@Inicio", If(Periodo_Inicio, ""))
        da.SelectCommand.Parameters.AddWithValue("@Fin", If(Periodo_Fin, ""))
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Returns the keys of a company's sales dated in the period that carry neither a debit nor a
    ''' credit account.
    ''' </summary>
    Public Function DsRecorrerCodigoMC(ByVal codigo_empresa As Long, ByVal Periodo_Inicio As String, _
                                          ByVal Periodo_Fin As String) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter
        sql = ""
        ' The CODIVA condition holds for every row, so only the NULL accounts select a sale. That
        ' matches how InsertarMIVA stores accounts given as 0 or empty, and how annulled sales are
        ' stored.
        sql = "SELECT CODCONVENTAS FROM CONVENTAS WHERE (CODIVA IS NULL OR CODIVA IS NOT NULL) AND CUENTAH IS NULL AND CUENTAD IS NULL AND CODEMPRESA = " + CStr(codigo_empresa) + _
              " AND FECCOMPROBANTE BETWEEN CAST(@Inicio AS DATETIME) AND CAST(@Fin AS DATETIME)"
        da = New SqlClient.SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@Inicio", If(Periodo_Inicio, ""))
        da.SelectCommand.Parameters.AddWithValue("@Fin", If(Periodo_Fin, ""))
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function 'Nuevo de mc
    ''' <summary>
    ''' Writes one MAGICIVA line per row of the VAT grid for a sale. The statements run on the
    ''' caller's cmd, which already carries the connection and transaction, so a False result lets
    ''' the caller roll back. An empty table inserts nothing and returns True.
    ''' </summary>
    Private Function InsertarDetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlClient.SqlTransaction, ByVal cnn As SqlClient.SqlConnection, ByVal cmd As SqlClient.SqlCommand, Optional ByVal Codigo_ConVentas As String = "") As Boolean
        Dim Sentencia As String
        Dim Codigo_MC As Long
        Dim FECGRA As Date
        Dim Importe As String
        Dim Impuesto As String
        Try
            For index As Integer = 0 To detalleMIVA.Rows.Count - 1
                Importe = 0
                Impuesto = 0
                ' The rows must have Importe, Impuesto and Codigo columns. A DBNull value cannot
                ' be turned into a String, so it throws and the method returns False.
                Importe = detalleMIVA.Rows(index).Item("Importe")
                Impuesto = detalleMIVA.Rows(index).Item("Impuesto")
                ' The values are inlined as SQL literals, so a decimal comma must become a dot:
                ' "1500,75" becomes 1500.75.
                Importe = Importe.Replace(",", ".")
                Impuesto = Impuesto.Replace(",", ".")
                sql = ""
                ' Parameters left on the command by earlier statements are ignored by this text,
                ' because it names none of them.
                sql = "INSERT INTO MAGICIVA ( codiva, importe, impuesto, codconventas) VALUES ( " & _
                              " " & detalleMIVA.Rows(index).Item("Codigo") & ", " & Importe & ", " & Impuesto & ", " & Codigo_ConVentas & ")"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        Finally

        End Try

        Return True
    End Function
    ''' <summary>
    ''' Writes one CONVENTASDETALLE line per row of the account grid. The lines are numbered
    ''' CONLINEA 1, 2, 3… in table order, on the caller's transactional cmd. The grid must have
    ''' Codigo, Exenta, Gravada, CodTipo and Comentario columns.
    ''' </summary>
    Private Function InsertarDetalleMC(ByVal detalleMC As DataTable, ByVal myTrans As SqlClient.SqlTransaction, ByVal cnn As SqlClient.SqlConnection, ByVal cmd As SqlClient.SqlCommand, Optional ByVal Codigo_ConVentas As String = "") As Boolean
        Dim Sentencia As String
        Dim Codigo_MC As Long
        Dim FECGRA As Date
        Dim Importe_ As String
        Dim Gravada_ As String
        Dim Comentario_ As String
        Dim Cuenta_ As String
        Dim Tipo_ As String
        Dim Comentario As String
        Dim Codigo_Cuenta As String
        ' The counter is incremented before use, so the first line gets 1.
        Dim Codigo_Conlinea As Integer = 0
        Dim CodigoTipo As String


        Try
            For index As Integer = 0 To detalleMC.Rows.Count - 1
                Codigo_Conlinea = Codigo_Conlinea + 1
                Importe_ = 0
                Gravada_ = 0
                Tipo_ = ""
                Comentario_ = ""
                Cuenta_ = ""

                Cuenta_ = detalleMC.Rows(index).Item("Codigo")
                Importe_ = detalleMC.Rows(index).Item("Exenta")
                Gravada_ = detalleMC.Rows(index).Item("Gravada")
                Tipo_ = detalleMC.Rows(index).Item("CodTipo")
                Comentario_ = detalleMC.Rows(index).Item("Comentario")

                ' The exempt and taxable amounts go in as literals and need a dot as the decimal
                ' mark, for example "200,5" becomes 200.5.
                Importe_ = Importe_.Replace(",", ".")
                Gravada_ = Gravada_.Replace(",", ".")
                sql = ""
                ' The account, amounts and movement type are inlined. Only the comment is sent as
                ' a parameter.
                sql = "INSERT INTO CONVENTASDETALLE  ( codconventas, conlinea, codplancuenta,importeexento,importenetogravado, tipomovimiento, comentario) " & _
                              " VALUES ( " & Codigo_ConVentas & ", " & Codigo_Conlinea & ", " & Cuenta_ & ", " & Importe_ & " , " & Gravada_ & " , " & Tipo_ & " , @Comentario )"

                cmd.CommandText = sql
                ' Clearing the parameters removes those bound for the header, leaving @Comentario
                ' as the only one for this row.
                cmd.Parameters.Clear()
                AgregarTexto(cmd, "@Comentario", Comentario_)
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ' Unlike the VAT variant, it shows the exception text before returning False.
            MsgBox(ex.ToString)
            Return False
        Finally
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Replaces a sale's account lines: it deletes all of them and then writes the grid rows again,
    ''' renumbering them from 1. This runs on the caller's transactional cmd, so a failure can be
    ''' rolled back together with the header.
    ''' </summary>
    Private Function ModificarDetalleMC(ByVal detalleMC As DataTable, ByVal Codigo_Ventas As Long, ByVal myTrans As SqlClient.SqlTransaction, ByVal cnn As SqlClient.SqlConnection, ByVal cmd As SqlClient.SqlCommand) As Boolean
        Dim Sentencia As String
        Dim Codigo_MC As Long
        Dim FECGRA As Date
        Dim Importe_ As String
        Dim Gravada_ As String
        Dim Comentario_ As String
        Dim Cuenta_ As String
        Dim Tipo_ As String
        Dim Comentario As String
        ' A VB Integer with no initializer starts at 0, so the first line gets 1.
        Dim Codigo_Conlinea As Integer
        Dim Codigo_Cuenta As String
        Dim CodigoTipo As String

        Try
            ' Every existing line is deleted first, so lines removed from the grid disappear and
            ' the rest are renumbered.
            sql = "DELETE FROM CONVENTASDETALLE  WHERE CODCONVENTAS = " & Codigo_Ventas & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            For index As Integer = 0 To detalleMC.Rows.Count - 1
                Codigo_Conlinea = Codigo_Conlinea + 1
                Importe_ = 0
                Gravada_ = 0
                Tipo_ = ""
                Comentario_ = ""
                Cuenta_ = ""

                Cuenta_ = detalleMC.Rows(index).Item("Codigo")
                Importe_ = detalleMC.Rows(index).Item("Exenta")
                Gravada_ = detalleMC.Rows(index).Item("Gravada")
                Tipo_ = detalleMC.Rows(index).Item("CodTipo")
                Comentario_ = detalleMC.Rows(index).Item("Comentario")

                Importe_ = Importe_.Replace(",", ".")
                Gravada_ = Gravada_.Replace(",", ".")
                sql = ""
                sql = "INSERT INTO CONVENTASDETALLE  ( codconventas, conlinea, codplancuenta,importeexento,importenetogravado, tipomovimiento, comentario) " & _
                              " VALUES ( " & Codigo_Ventas & ", " & Codigo_Conlinea & ", " & Cuenta_ & ", " & Importe_ & " , " & Gravada_ & " , " & Tipo_ & " , @Comentario )"

                cmd.CommandText = sql
                cmd.Parameters.Clear()
                AgregarTexto(cmd, "@Comentario", Comentario_)
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        Finally
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Loads a sale's account lines. RTRIM turns the numeric columns into text, so EXENTA and
    ''' GRAVADA come back as strings. Errors are swallowed, and the shared ds field is returned as
    ''' it stands.
    ''' </summary>
    Public Function DsRecorrerDescripcionMC(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        sql = " select CODCONVENTAS, CONLINEA, RTRIM (CODPLANCUENTA) AS CODCUENTA , RTRIM (IMPORTEEXENTO) AS EXENTA, RTRIM (IMPORTENETOGRAVADO) AS GRAVADA, RTRIM (TIPOMOVIMIENTO) AS CODTIPOMOV, RTRIM (COMENTARIO) AS COMENTARIO  " +
                " from   CONVENTASDETALLE   WHERE CODCONVENTAS = " & codigo_de_busqueda & " "

        Try
            da = New SqlClient.SqlDataAdapter(sql, cnn)
            ds = New DataSet
            da.Fill(ds)
        Catch Ex As Exception

        End Try

        cnn.Close()

        Return ds

    End Function 'Nuevo de mc
    ''' <summary>
    ''' Replaces a sale's VAT lines with the rows of the grid, using the same column rules and
    ''' comma-to-dot swap as InsertarDetalleMIVA, on the caller's transactional cmd.
    ''' </summary>
    Private Function ModificarDetalleMIVA(ByVal detalleMIVA As DataTable, ByVal Codigo_Ventas As Long, ByVal myTrans As SqlClient.SqlTransaction, ByVal cnn As SqlClient.SqlConnection, ByVal cmd As SqlClient.SqlCommand) As Boolean
        Dim Sentencia As String
        Dim Codigo_MC As Long
        Dim FECGRA As Date
        Dim Importe As String
        Dim Impuesto As String

        Try
            ' Every existing line is deleted first, so rates removed from the grid disappear.
            sql = "DELETE FROM MAGICIVA  WHERE CODCONVENTAS = " & Codigo_Ventas & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            For index As Integer = 0 To detalleMIVA.Rows.Count - 1
                Importe = 0
                Impuesto = 0
                Importe = detalleMIVA.Rows(index).Item("Importe")
                Impuesto = detalleMIVA.Rows(index).Item("Impuesto")
                Importe = Importe.Replace(",", ".")
                Impuesto = Impuesto.Replace(",", ".")
                sql = ""
                sql = "INSERT INTO MAGICIVA (codiva, importe, impuesto, codconventas) VALUES ( " & _
                              " " & detalleMIVA.Rows(index).Item("Codigo") & ", " & Importe & ", " & Impuesto & ", " & Codigo_Ventas & ")"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        Finally

        End Try

        Return True
    End Function
    ''' <summary>
    ''' Deletes a sale completely inside one transaction: its VAT lines, then its account lines,
    ''' then its header. Returns True only after the commit.
    ''' </summary>
    Public Function EliminarMC(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = New SqlClient.SqlConnection
        ' Local ser and cmd shadow the fields. The shared cnn and myTrans fields are still
        ' overwritten.
        Dim ser As New BD.ABD
        Dim cmd As SqlClient.SqlCommand
        cnn = ser.Abrir()
        cmd = cnn.CreateCommand()
        ' The name given here is the one used by the Rollback below.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroVentaMIVAEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Child rows are deleted before the header they belong to.
            sql = "DELETE FROM MAGICIVA  WHERE codconventas = @Codigo"
            ' One trimmed parameter serves all three statements, because only the CommandText
            ' changes between them.
            cmd.Parameters.AddWithValue("@Codigo", valor_de_la_clave_primaria.Trim())
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM CONVENTASDETALLE  WHERE codconventas = @Codigo"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM CONVENTAS WHERE codconventas = @Codigo"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolling back with the transaction's own name undoes all three deletes.
                myTrans.Rollback("LibroVentaMIVAEliminar")
            Catch excep As SqlClient.SqlException
                ' If the rollback itself fails, False is returned whether or not the transaction
                ' still has a connection.
                If (myTrans.Connection Is Nothing) = False Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Closing the connection ends any transaction still pending on it.
            cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same query as DsRecorrerDescripcionMIVAMC, filtered by the sale's code, but without a catch,
    ''' so fill errors reach the caller.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIVA(Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "") As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        da = New SqlClient.SqlDataAdapter

        sql = ""
        sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA,  RTRIM(IVA.DESIVA) " +
                " AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE,  " +
                " IVA.CUENTADEBE,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " +
                " IVA.CUENTAHABER,  " +
                " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " +
                " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " +
                " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " +
                " MagicIVA.importe,  " +
                " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " +
                " FROM MagicIVA, IVA " +
                " WHERE MagicIVA.codiva = IVA.CODIVA AND  MagicIVA.CODCONVENTAS = @CodConVentas "


        da = New SqlClient.SqlDataAdapter(sql, cnn)
        ' An empty sale code becomes DBNull and matches no line.
        da.SelectCommand.Parameters.AddWithValue("@CodConVentas", If(String.IsNullOrEmpty(Codigo_ConVentas), DBNull.Value, CObj(Codigo_ConVentas)))
        ds = New DataSet
        da.Fill(ds)

        cnn.Close()

        Return ds
    End Function 'Nuevo de mc
    'inserta carga de ventas
    Public Function InsertarMIVA(ByVal CodVentas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal numComprobante As String, _
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String,
                             ByVal importeGrabada As String, ByVal importeIva As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, _
                             ByVal codCentro As Long, ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal Anulado As Integer, ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, _
                             ByVal Generar As Integer, ByVal detalle_tabla_iva As DataTable, ByVal detalle_multicuentas As DataTable, ByVal exportacion As Byte, ByVal tipoDocumento As Integer, ByVal modalidadPago As Integer, ByVal tipoTransaccion As Integer, ByVal LOCAL As Integer, ByVal NROTIMBRADO As String, ByVal CANTIDADCUOTA As Long, ByVal imputaiva As String, ByVal imputaire As String, ByVal imputairp_rsp As String, ByVal noimputa As String, ByVal NUMCOMPROBANTEASOC As String, ByVal NROTIMBRADOASOC As String) As String()

        ' Full multi-account insert: header, account lines and VAT lines in one transaction.
        ' Returns {CODCONVENTAS, NUMVENTA} as text, or {"-1","-1"} if a detail write fails or
        ' anything throws. As in Insertar, the CodVentas argument is replaced by the computed key.
        Dim codigo(1) As String

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()


        ' The key is read before the transaction begins, on the same connection.
        CodVentas = sentFuncion.MaximoMas1("CODCONVENTAS", "CONVENTAS", cnn)

        If (CodVentas = 0) Then
            CodVentas = 1
        End If

        ' NuevaVenta runs before the transaction on its own connection. It leaves its command in
        ' the cmd field, and that object is reused below.
        NumVentas = NuevaVenta(codEmpresa)

        Try
            ' ReadCommitted with a name, so both rollbacks below refer to this transaction.
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroVentasInsertarMC")
            ' The command left by NuevaVenta is moved onto cnn and enlisted in the transaction, so
            ' every later statement, including the detail inserts, shares it.
            cmd.Connection = cnn
            cmd.Transaction = myTrans
            Dim sw1 As Boolean
            If Anulado = 0 Then
                sw1 = Len(numComprobante) > 0
                If sw1 = True Then
                    sql = ""
                    ' FECGRA comes from the server's GETDATE(). The user, company, key, sale
                    ' number and cost centre go in quoted; the fiscal integers go in unquoted.
                    ' Neither CODIVA nor the comments appear in the column list.
                    sql = "INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, CUENTAH, CUENTAD, 
  NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, 
IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, ANULADO, ACCION, EXPORTACION, TIPODOCUMENTO, MODALIDADPAGO,TIPOTRANSACCION,LOCALES,NROTIMBRADO,CANTCUOTAS, NUMCOMPROBANTEASOC, NROTIMBRADOASOC, IMPUTAIVA, IMPUTAIRE, IMPUTAIRP_RSP, NOIMPUTA) 
VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, 
@CodMoneda, @CodCliente, @CuentaH, @CuentaD,   @NumComprobante, 
@FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, 
@ImporteIva, @Cotizacion1, @Cotizacion2, GETDATE(), @ImporteBaseImpo, '" & codCentro & "', 
@DesdeTicket, @HastaTicket, '" & Anulado & "',  " & Generar & ", " & exportacion & ", " & tipoDocumento & ", " & modalidadPago & ", " & tipoTransaccion & "," & LOCAL & ", @NroTimbrado, " & CANTIDADCUOTA & ",@NumComprobanteAsoc,@NroTimbradoAsoc,@ImputaIva,@ImputaIre,@ImputaIrpRsp,@NoImputa )" & vbCrLf
                Else

                    sql = ""
                    sql = "INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, CUENTAH, CUENTAD, 
 NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, 
IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, ANULADO, ACCION, EXPORTACION, TIPODOCUMENTO, MODALIDADPAGO,TIPOTRANSACCION,LOCALES,NROTIMBRADO,CANTCUOTAS, NUMCOMPROBANTEASOC, NROTIMBRADOASOC, IMPUTAIVA, IMPUTAIRE, IMPUTAIRP_RSP, NOIMPUTA) 
VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, 
@CodMoneda, @CodCliente , @CuentaH, @CuentaD, null, 
@FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, 
@ImporteIva, @Cotizacion1, @Cotizacion2, GETDATE(), @ImporteBaseImpo, '" & codCentro & "', @DesdeTicket, @HastaTicket, 
'" & Anulado & "',  " & Generar & ", " & exportacion & ", " & tipoDocumento & ", " & modalidadPago & ", " & tipoTransaccion & " ," & LOCAL & ", @NroTimbrado, " & CANTIDADCUOTA & ",@NumComprobanteAsoc,@NroTimbradoAsoc,@ImputaIva,@ImputaIre,@ImputaIrpRsp,@NoImputa )" & vbCrLf
                End If
            Else
                sql = ""
                ' Annulled: both accounts are NULL regardless of what was passed.
                sql = " INSERT INTO CONVENTAS(CODCONVENTAS, NUMVENTA, CODUSUARIO, CODEMPRESA, CODCOMPROBANTE, CODSUCURSAL, CODMONEDA, CODCLIENTE, 
 CUENTAH, CUENTAD, NUMCOMPROBANTE, FECCOMPROBANTE, TIPOIVA, IMPORTEEXENTA, IMPORTERETENCION, IMPORTEGRABADA, 
 IMPORTEIVA, COTIZACION1, COTIZACION2, FECGRA, IMPORTEBASEIMPO, CODCENTRO, DESDETICKET, HASTATICKET, ANULADO, ACCION, EXPORTACION, TIPODOCUMENTO, MODALIDADPAGO,TIPOTRANSACCION,LOCALES,NROTIMBRADO,CANTCUOTAS, NUMCOMPROBANTEASOC, NROTIMBRADOASOC, IMPUTAIVA, IMPUTAIRE, IMPUTAIRP_RSP, NOIMPUTA) 
 VALUES('" & CodVentas & "', '" & NumVentas & "', '" & codUsuario & "', '" & codEmpresa & "', @CodComprobante, @CodSucursal, 
 @CodMoneda, @CodCliente, NULL, NULL, @NumComprobante, 
 @FecComprobante, @TipoIva, @ImporteExenta, @ImporteRetencion, @ImporteGrabada, 
 @ImporteIva,@Cotizacion1, @Cotizacion2, GETDATE(), @ImporteBaseImpo, '" & codCentro & "', @DesdeTicket, @HastaTicket, 
 '" & Anulado & "',  " & Generar & ", " & exportacion & ", " & tipoDocumento & ", " & modalidadPago & ", " & tipoTransaccion & " ," & LOCAL & ", @NroTimbrado , " & CANTIDADCUOTA & ",@NumComprobanteAsoc,@NroTimbradoAsoc,@ImputaIva,@ImputaIre,@ImputaIrpRsp,@NoImputa )" & vbCrLf
            End If

            cmd.CommandText = sql
            ' Clears whatever the reused command still carries before binding this statement's
            ' values.
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@CodComprobante", codComprobante)
            AgregarTexto(cmd, "@CodSucursal", codSucursal)
            AgregarTexto(cmd, "@CodMoneda", codMoneda)
            AgregarTexto(cmd, "@CodCliente", codCliente)
            ' The accounts go through AgregarCuenta, so 0 or empty becomes NULL.
            ' DsRecorrerCodigoMC later selects sales by those NULLs.
            AgregarCuenta(cmd, "@CuentaH", cuentaH)
            AgregarCuenta(cmd, "@CuentaD", cuentaD)
            AgregarTexto(cmd, "@NumComprobante", numComprobante)
            AgregarTexto(cmd, "@FecComprobante", fecComprobante)
            AgregarTexto(cmd, "@TipoIva", tipoIva)
            AgregarTexto(cmd, "@ImporteExenta", Reemplazar(importeExenta, ",", "."))
            AgregarTexto(cmd, "@ImporteRetencion", Reemplazar(importeRetencion, ",", "."))
            AgregarTexto(cmd, "@ImporteGrabada", Reemplazar(importeGrabada, ",", "."))
            AgregarTexto(cmd, "@ImporteIva", Reemplazar(importeIva, ",", "."))
            AgregarTexto(cmd, "@Cotizacion1", Reemplazar(Cotizacion1, ",", "."))
            AgregarTexto(cmd, "@Cotizacion2", Reemplazar(Cotizacion2, ",", "."))
            AgregarTexto(cmd, "@ImporteBaseImpo", Reemplazar(importeBaseImpo, ",", "."))
            AgregarTexto(cmd, "@DesdeTicket", DesdeTicket)
            AgregarTexto(cmd, "@HastaTicket", HastaTicket)
            ' The associated voucher fields are bound as text, with "" stored as an empty string
            ' rather than NULL.
            AgregarTexto(cmd, "@NumComprobanteAsoc", NUMCOMPROBANTEASOC)
            AgregarTexto(cmd, "@NroTimbradoAsoc", NROTIMBRADOASOC)
            ' The stamp and the imputation flags use AgregarNulo, so the word NULL becomes a
            ' database NULL.
            AgregarNulo(cmd, "@NroTimbrado", NROTIMBRADO)
            AgregarNulo(cmd, "@ImputaIva", imputaiva)
            AgregarNulo(cmd, "@ImputaIre", imputaire)
            AgregarNulo(cmd, "@ImputaIrpRsp", imputairp_rsp)
            AgregarNulo(cmd, "@NoImputa", noimputa)
            cmd.ExecuteNonQuery()


            ' The account lines are written first, then the VAT lines. The commit happens only
            ' when both succeed.
            If InsertarDetalleMC(detalle_multicuentas, myTrans, cnn, cmd, CodVentas) = True Then
                If InsertarDetalleMIVA(detalle_tabla_iva, myTrans, cnn, cmd, CodVentas) = True Then
                    myTrans.Commit()
                Else
                    ' Because the header was inserted through the same command and transaction,
                    ' this rollback removes it too, and the -1 pair reports the failure.
                    myTrans.Rollback("LibroVentasInsertarMC")
                    CodVentas = -1
                    NumVentas = -1
                End If
            Else
                myTrans.Rollback("LibroVentasInsertarMC")
                CodVentas = -1
                NumVentas = -1
            End If

        Catch ex As Exception
            ' Any exception, including one raised while setting up the transaction or command,
            ' ends here with -1 in both slots after a message box.
            codigo(0) = -1
            codigo(1) = -1
            Try
            Catch excep As SqlClient.SqlException
                If (myTrans.Connection Is Nothing) = False Then
                    Return codigo
                End If
            End Try
            MsgBox(ex.Message)
            Return codigo
        Finally
            ' If no commit happened, closing the connection rolls the pending transaction back.
            cnn.Close()
        End Try

        codigo(0) = CodVentas
        codigo(1) = NumVentas
        Return codigo
    End Function ' Nuevo MC
    ''' <summary>
    ''' Full multi-account update, all in one transaction: it rewrites the header, then replaces its
    ''' account lines and its VAT lines. Returns True only after the commit.
    ''' </summary>
    Public Function ModificarMC(ByVal Codigo_de_Ventas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal numComprobante As String, _
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String, _
                             ByVal importeGrabada As String, ByVal importeIva As String, ByVal Cotizacion1 As String, _
                             ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, ByVal codCentro As Long, _
                             ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal Anulado As Integer, _
                             ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, ByVal Generar As Integer, _
                             ByVal detalle_tabla_iva As DataTable, ByVal detalle_Multicuenta As DataTable, ByVal exportacion As Byte, _
                             ByVal tipoDocumento As Integer, ByVal modalidadPago As Integer, ByVal tipoTransaccion As Integer, ByVal LOCAL As Integer, ByVal NROTIMBRADO As String, ByVal CANTIDADCUOTA As Long, ByVal imputaiva As String, ByVal imputaire As String, ByVal imputairp_rsp As String, ByVal noimputa As String, ByVal NUMCOMPROBANTEASOC As String, ByVal NROTIMBRADOASOC As String) As Boolean
        Dim codigo(1) As String
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()

        Try
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroVentasModificarMC")
            ' A fresh command created from this connection, so no parameters are left over from
            ' other calls.
            cmd = cnn.CreateCommand()
            cmd.Connection = cnn
            cmd.Transaction = myTrans
            ' An empty stamp becomes the word NULL, which AgregarNulo binds as a database NULL. In
            ' VB, Nothing = "" is True, so a Nothing stamp takes this path too.
            If NROTIMBRADO = "" Then
                NROTIMBRADO = "NULL"
            End If
            If Anulado = 0 Then


                sql = ""
                ' Live sale: the header's own accounts are rewritten. Through AgregarCuenta they
                ' become NULL when they arrive as 0 or empty.
                sql = "UPDATE CONVENTAS SET 
CODMONEDA = @CodMoneda, 
CODSUCURSAL = @CodSucursal, 
CODUSUARIO = " & codUsuario & ", 
CODCLIENTE = @CodCliente,  
CUENTAH = @CuentaH, CUENTAD = @CuentaD, 
CODCOMPROBANTE = @CodComprobante, 
CODCENTRO = " & codCentro & ", 
NUMCOMPROBANTE = @NumComprobante, 
DESDETICKET = @DesdeTicket, 
HASTATICKET = @HastaTicket, 
FECCOMPROBANTE = @FecComprobante, 
TIPOIVA = @TipoIva, 
IMPORTEEXENTA = @ImporteExenta, 
IMPORTERETENCION = @ImporteRetencion, 
IMPORTEGRABADA = @ImporteGrabada, 
IMPORTEIVA = @ImporteIva, 
COTIZACION1 = @Cotizacion1, 
COTIZACION2 = @Cotizacion2, 
FECGRA = GETDATE(), 
 IMPORTEBASEIMPO = @ImporteBaseImpo, 
ANULADO = '" & Anulado & "', 
ACCION = " & Generar & ", 
EXPORTACION = " & exportacion & ", 
TIPODOCUMENTO = " & tipoDocumento & ", 
MODALIDADPAGO = " & modalidadPago & ", 
TIPOTRANSACCION = " & tipoTransaccion & " ,
LOCALES = " & LOCAL & ", 
 IMPUTAIVA = @ImputaIva,  IMPUTAIRE = @ImputaIre,  IMPUTAIRP_RSP = @ImputaIrpRsp,  NOIMPUTA = @NoImputa,  NUMCOMPROBANTEASOC  = @NumComprobanteAsoc,  NROTIMBRADOASOC   = @NroTimbradoAsoc,  NROTIMBRADO = @NroTimbrado  ,CANTCUOTAS=  " & CANTIDADCUOTA & "
 WHERE CODCONVENTAS = " & Codigo_de_Ventas & ""

            Else
                sql = ""
                ' Annulled sale: CUENTAH and CUENTAD are left out of the SET list, so the stored
                ' accounts remain as they were.
                sql = "UPDATE CONVENTAS SET 
CODMONEDA = @CodMoneda, 
CODSUCURSAL = @CodSucursal, 
CODUSUARIO = " & codUsuario & ", 
CODCLIENTE = @CodCliente,  
CODCOMPROBANTE = @CodComprobante, 
CODCENTRO = " & codCentro & ", 
NUMCOMPROBANTE = @NumComprobante, 
DESDETICKET = @DesdeTicket, 
HASTATICKET = @HastaTicket, 
FECCOMPROBANTE = @FecComprobante, 
TIPOIVA = @TipoIva, 
IMPORTEEXENTA = @ImporteExenta, 
IMPORTERETENCION = @ImporteRetencion, 
IMPORTEGRABADA = @ImporteGrabada, 
IMPORTEIVA = @ImporteIva, 
COTIZACION1 = @Cotizacion1, 
COTIZACION2 = @Cotizacion2, 
FECGRA = GETDATE(), 
 IMPORTEBASEIMPO = @ImporteBaseImpo, 
ANULADO = '" & Anulado & "', 
ACCION = " & Generar & ", 
EXPORTACION = " & exportacion & ", 
TIPODOCUMENTO = " & tipoDocumento & ", 
MODALIDADPAGO = " & modalidadPago & ", 
TIPOTRANSACCION = " & tipoTransaccion & " , 
 IMPUTAIVA = @ImputaIva,  IMPUTAIRE = @ImputaIre,  IMPUTAIRP_RSP = @ImputaIrpRsp,  NOIMPUTA = @NoImputa,  NUMCOMPROBANTEASOC  = @NumComprobanteAsoc,  NROTIMBRADOASOC   = @NroTimbradoAsoc, LOCALES = " & LOCAL & ", 
NROTIMBRADO = @NroTimbrado ,CANTCUOTAS=  " & CANTIDADCUOTA & "  
 WHERE CODCONVENTAS = " & Codigo_de_Ventas & ""

            End If

            ' The same parameter set is bound for both texts. @CuentaH and @CuentaD are simply
            ' unused by the annulled one.
            cmd.CommandText = sql
            AgregarTexto(cmd, "@CodComprobante", codComprobante)
            AgregarTexto(cmd, "@CodSucursal", codSucursal)
            AgregarTexto(cmd, "@CodMoneda", codMoneda)
            AgregarTexto(cmd, "@CodCliente", codCliente)
            AgregarTexto(cmd, "@TipoIva", tipoIva)
            AgregarCuenta(cmd, "@CuentaH", cuentaH)
            AgregarCuenta(cmd, "@CuentaD", cuentaD)
            AgregarTexto(cmd, "@NumComprobante", numComprobante)
            AgregarTexto(cmd, "@DesdeTicket", DesdeTicket)
            AgregarTexto(cmd, "@HastaTicket", HastaTicket)
            AgregarTexto(cmd, "@FecComprobante", fecComprobante)
            AgregarTexto(cmd, "@ImporteExenta", Reemplazar(importeExenta, ",", "."))
            AgregarTexto(cmd, "@ImporteRetencion", Reemplazar(importeRetencion, ",", "."))
            AgregarTexto(cmd, "@ImporteGrabada", Reemplazar(importeGrabada, ",", "."))
            AgregarTexto(cmd, "@ImporteIva", Reemplazar(importeIva, ",", "."))
            AgregarTexto(cmd, "@Cotizacion1", Reemplazar(Cotizacion1, ",", "."))
            AgregarTexto(cmd, "@Cotizacion2", Reemplazar(Cotizacion2, ",", "."))
            AgregarTexto(cmd, "@ImporteBaseImpo", Reemplazar(importeBaseImpo, ",", "."))
            AgregarTexto(cmd, "@NumComprobanteAsoc", NUMCOMPROBANTEASOC)
            AgregarTexto(cmd, "@NroTimbradoAsoc", NROTIMBRADOASOC)
            AgregarNulo(cmd, "@NroTimbrado", NROTIMBRADO)
            AgregarNulo(cmd, "@ImputaIva", imputaiva)
            AgregarNulo(cmd, "@ImputaIre", imputaire)
            AgregarNulo(cmd, "@ImputaIrpRsp", imputairp_rsp)
            AgregarNulo(cmd, "@NoImputa", noimputa)
            cmd.ExecuteNonQuery()

            ' Each helper deletes and rewrites its lines on this transactional command. A False
            ' from either one rolls back the header update as well.
            If ModificarDetalleMC(detalle_Multicuenta, Codigo_de_Ventas, myTrans, cnn, cmd) = True Then
                If ModificarDetalleMIVA(detalle_tabla_iva, Codigo_de_Ventas, myTrans, cnn, cmd) = True Then
                    myTrans.Commit()
                Else
                    myTrans.Rollback("LibroVentasModificarMC")
                    Return False
                End If
            Else
                myTrans.Rollback("LibroVentasModificarMC")
                Return False
            End If

        Catch ex As Exception
            ' An exception ends here, and closing the connection in the Finally rolls back the
            ' uncommitted work.
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The sales-book form's InsertarMIVA and ModificarMC: the first 28 arguments of the full
    ''' versions and the discount total last. The fields that form does not hold get the values
    ''' DsRecorrerDescripcionMCV shows for an empty column, and the discount is written to
    ''' CONVENTAS.DESCUENTO once the voucher is saved.
    ''' </summary>
    Public Function InsertarMIVA(ByVal CodVentas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal numComprobante As String, _
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String, _
                             ByVal importeGrabada As String, ByVal importeIva As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, _
                             ByVal codCentro As Long, ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal Anulado As Integer, ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, _
                             ByVal Generar As Integer, ByVal detalle_tabla_iva As DataTable, ByVal detalle_multicuentas As DataTable, ByVal descuento As String) As String()
        ' Fixed values for the fields the form lacks: exportacion 0, tipoDocumento 1,
        ' modalidadPago 10, tipoTransaccion 1, LOCAL 0 and 0 installments. The stamp and the four
        ' imputation flags are passed as "NULL", which AgregarNulo stores as a database NULL. Both
        ' associated fields are "".
        Dim codigo() As String = InsertarMIVA(CodVentas, codUsuario, codEmpresa, codComprobante, codSucursal, codMoneda, codCliente, cuentaH, cuentaD, numComprobante, _
                             fecComprobante, tipoIva, importeExenta, importeRetencion, importeGrabada, importeIva, Cotizacion1, Cotizacion2, importeBaseImpo, _
                             codCentro, DesdeTicket, HastaTicket, Anulado, Comentario_Debe, Comentario_Haber, Generar, detalle_tabla_iva, detalle_multicuentas, _
                             0, 1, 10, 1, 0, "NULL", 0, "NULL", "NULL", "NULL", "NULL", "", "")
        ' A failed save returns "-1", and Val("-1") is -1, so no discount is written. The discount
        ' goes through its own connection after the insert's transaction has committed.
        If Val(codigo(0)) > 0 Then GrabarDescuento(codigo(0), descuento)
        Return codigo
    End Function
    Public Function ModificarMC(ByVal Codigo_de_Ventas As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String, _
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codCliente As String, _
                             ByVal cuentaH As String, ByVal cuentaD As String, ByVal numComprobante As String, _
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String, _
                             ByVal importeGrabada As String, ByVal importeIva As String, ByVal Cotizacion1 As String, _
                             ByVal Cotizacion2 As String, ByVal importeBaseImpo As String, ByVal codCentro As Long, _
                             ByVal DesdeTicket As String, ByVal HastaTicket As String, ByVal Anulado As Integer, _
                             ByVal Comentario_Debe As String, ByVal Comentario_Haber As String, ByVal Generar As Integer, _
                             ByVal detalle_tabla_iva As DataTable, ByVal detalle_Multicuenta As DataTable, ByVal descuento As String) As Boolean
        ' Same fixed values as the insert overload. If the update fails, the discount is left
        ' alone.
        If Not ModificarMC(Codigo_de_Ventas, codUsuario, codEmpresa, codComprobante, codSucursal, codMoneda, codCliente, cuentaH, cuentaD, numComprobante, _
                             fecComprobante, tipoIva, importeExenta, importeRetencion, importeGrabada, importeIva, Cotizacion1, Cotizacion2, importeBaseImpo, _
                             codCentro, DesdeTicket, HastaTicket, Anulado, Comentario_Debe, Comentario_Haber, Generar, detalle_tabla_iva, detalle_Multicuenta, _
                             0, 1, 10, 1, 0, "NULL", 0, "NULL", "NULL", "NULL", "NULL", "", "") Then Return False
        ' Runs after the transaction has committed. An exception here reaches the caller even
        ' though the sale change is already saved.
        GrabarDescuento(Codigo_de_Ventas, descuento)
        Return True
    End Function
    ''' <summary>
    ''' Writes CONVENTAS.DESCUENTO for one sale on a fresh connection from ser. There is no catch,
    ''' so a failure is passed to the caller once the connection is closed.
    ''' </summary>
    Private Sub GrabarDescuento(ByVal CodVentas As String, ByVal descuento As String)
        cnn = ser.Abrir()
        Try
            cmd = New SqlClient.SqlCommand("UPDATE CONVENTAS SET DESCUENTO = @Descuento WHERE CODCONVENTAS = @CodVentas", cnn)
            ' An empty discount is stored as "0". Otherwise the text goes through Reemplazar with
            ' a comma and a dot, as the amounts do.
            AgregarTexto(cmd, "@Descuento", Reemplazar(If(String.IsNullOrEmpty(descuento), "0", descuento), ",", "."))
            AgregarTexto(cmd, "@CodVentas", CodVentas)
            cmd.ExecuteNonQuery()
        Finally
            cnn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns an open reader over a sale's account lines, with the same columns as
    ''' DsRecorrerDescripcionMC. The caller owns the reader, and the connection is not closed here.
    ''' </summary>
    Public Function drDetalle(ByVal codigo_de_busqueda As Long, ByVal Codigo_Empresa As Long) As SqlClient.SqlDataReader
        ser = New ABD
        cnn = ser.Abrir()
        sql = ""
        sql = " select CODCONVENTAS, CONLINEA, RTRIM (CODPLANCUENTA) AS CODCUENTA , RTRIM (IMPORTEEXENTO) AS EXENTA, RTRIM (IMPORTENETOGRAVADO) AS GRAVADA, RTRIM (TIPOMOVIMIENTO) AS CODTIPOMOV, RTRIM (COMENTARIO) AS COMENTARIO  " +
                " from   CONVENTASDETALLE   WHERE CODCONVENTAS = " & codigo_de_busqueda & " "

        Try

            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' The reader is returned while cnn is still open, so any other command on this
            ' connection has to wait until the caller closes the reader.
            dr = cmd.ExecuteReader
            Return dr

        Finally

        End Try

    End Function 'Nuevo de mc
    ''' <summary>
    ''' Binds a value as text. Nothing becomes "" because a parameter whose value is Nothing counts
    ''' as not supplied when the command runs.
    ''' </summary>
    Private Shared Sub AgregarTexto(ByVal comando As SqlClient.SqlCommand, ByVal nombre As String, ByVal valor As String)
        comando.Parameters.AddWithValue(nombre, If(valor, ""))
    End Sub
    ''' <summary>
    ''' A sale's own debit or credit account: NULL when the form holds none (0 or empty), as a
    ''' multi-account sale keeps them, for its lines carry the accounts.
    ''' </summary>
    Private Shared Sub AgregarCuenta(ByVal comando As SqlClient.SqlCommand, ByVal nombre As String, ByVal valor As String)
        ' Example: "0", "" and Nothing all give Val 0 and become NULL, while "45" is sent as "45".
        ' Val reads the leading number, so "12x" counts as non-zero and is sent as it is.
        comando.Parameters.AddWithValue(nombre, If(Val(valor) = 0, DBNull.Value, CObj(valor)))
    End Sub
    ''' <summary>
    ''' A value that the callers give as the word NULL when there is none (the stamp number, the
    ''' tax imputation flags): a NULL then, else the text.
    ''' </summary>
    Private Shared Sub AgregarNulo(ByVal comando As SqlClient.SqlCommand, ByVal nombre As String, ByVal valor As String)
        ' Only the exact uppercase word NULL is mapped. "null" or "" are sent as text, which is
        ' why ModificarMC turns an empty stamp into "NULL" first.
        comando.Parameters.AddWithValue(nombre, If(valor = "NULL", DBNull.Value, CObj(valor)))
    End Sub
    ''' <summary>
    ''' The VAT lines (MagicIVA) of one sale of the company, with their rate, coefficient and
    ''' amount.
    ''' </summary>
    Public Function DsRecorrerDescripcionCMIVA(ByVal Codigo_ConVentas As Object, ByVal codigo_empresa As Long) As DataSet
        ' Joining CONVENTAS restricts the lines to sales of the given company, so a sale code
        ' belonging to another company returns an empty table.
        cnn = ser.Abrir()
        sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, " +
              " IVA.COHEFICIENTE, MagicIVA.importe, MagicIVA.codconventas, MagicIVA.IMPUESTO " +
              " FROM MagicIVA, IVA, CONVENTAS " +
              " WHERE MagicIVA.codiva = IVA.CODIVA AND MagicIVA.CODCONVENTAS = CONVENTAS.CODCONVENTAS " +
              " AND MagicIVA.CODCONVENTAS = @CODCONVENTAS AND CONVENTAS.CODEMPRESA = @CODEMPRESA "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' The sale code is bound as the object received, so its type decides the parameter's
            ' type.
            cmd.Parameters.AddWithValue("@CODCONVENTAS", Codigo_ConVentas)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codigo_empresa)
            da = New SqlClient.SqlDataAdapter(cmd)
            ds = New DataSet
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
        Return ds
    End Function
End Class
