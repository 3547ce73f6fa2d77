' Builds report DataSets for a chart of accounts, a model chart, a journal-entry control listing
' and a journal book. Each function loads the report's table layout from the XML file at
' Direccion, adds one header row, then runs a SQL Server query and copies each result row into the
' detail table. The connection (cnn from ser.Abrir), command, reader, SQL text and, in the two
' journal reports, ds are not locals, so every call reuses the same cmd, dar and sql, and reopens
' cnn and closes it in Finally blocks. The two chart reports address tables by position (0 header,
' 1 detail) and indent descriptions by level afterwards. The two journal reports replace the
' shared ds, address tables by name and convert amounts between currencies row by row.
Imports Funcion
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Clases y Procedimientos Privadas"

#End Region
    ''' <summary>
    ''' Returns the company's accounts whose subcuenta is non-zero, ordered by the padded account
    ''' key. Table 0 of the XML layout takes the header. Table 1 must have CodCuenta, DesCuenta,
    ''' SubCuenta, DesSubCuenta, Orden, Imputable and Nivel columns.
    ''' </summary>
    Public Function InfPlanCompendio(ByVal Direccion As String, _
                                                                    ByVal EmpCodigo As Long, _
                                                                    ByVal EmpDescripcion As String, _
                                                                    ByVal SucCodigo As Long, _
                                                                    ByVal SucDescripcion As String, _
                                                                    ByVal Tamano_Titulo As String) As DataSet


        Dim ds As New DataSet
        Dim i As Integer
        Dim k As Long
        Dim dr As DataRow
        Dim l As Long

        ' ReadXml takes the layout, and any rows in the file, from Direccion; its schema decides
        ' the column types that the assignments below convert into.
        ds.ReadXml(Direccion)

        l = 0
        ' The body runs exactly once (l goes from 0 to 1), so table 0 gets a single header row.
        While l <= 0
            dr = ds.Tables(0).NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            ' A blank or non-numeric title size makes Val return 0, so 14 is used instead;
            ' assigning 14 to the String parameter stores "14", which Val then reads back as 14.
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion
            ds.Tables(0).Rows.Add(dr)
            l = l + 1
        End While

        k = 0
        cnn = ser.Abrir

        sql = ""

        ' Cuenta pads numplancuenta with zeros so that text order follows the hierarchy. One digit
        ' gets 12 zeros, 3 digits 10, 5 digits 8 and 7 digits 6, so all reach 13 characters; 10
        ' digits stay as they are. For example "1" becomes "1000000000000" and "101" becomes
        ' "1010000000000", so 1 sorts before 101. Any other length matches no WHEN, so Cuenta is
        ' NULL and those rows sort first. Orden and Imputable become space-padded Sí or No for a
        ' value of 1 or any other value.
        sql = "select codplancuenta, numplancuenta, case len(numplancuenta) when 1 then cast(numplancuenta as varchar(18)) + '000000000000'" & _
              " when 3 then cast(numplancuenta as varchar(18)) + '0000000000' when 5 then cast(numplancuenta as varchar(18)) + '00000000'" & _
              " when 7 then cast(numplancuenta as varchar(18)) + '000000' when 10 then cast(numplancuenta as varchar(18)) + '' end as Cuenta," & _
              " '    ' + cast(nivelcuenta as varchar(1)) as NivelCuenta, rtrim(desplancuenta) as desplancuenta, case tipocuenta when 1 then '   Sí'" & _
              " else '   No' end as Orden,  case asentable when 1 then '      Sí' else '      No' end as Imputable,  subcuenta, rtrim(dessubcuenta) as dessubcuenta from plancuentas" & _
              " where codempresa = " & EmpCodigo & " AND SUBCUENTA <> 0 order by Cuenta"

        Try
            cmd = New SqlCommand(sql, cnn)
            ' If ExecuteReader throws, the inner Try is never entered, so only the outer Finally
            ' runs and the exception reaches the caller.
            dar = cmd.ExecuteReader
            Try
                k = 0
                While dar.Read
                    dr = ds.Tables(1).NewRow

                    ' CodCuenta receives the raw account number; the padded Cuenta key is used
                    ' only for ordering.
                    dr("CodCuenta") = dar("NumPlanCuenta")
                    dr("DesCuenta") = dar("DesPlanCuenta")
                    dr("SubCuenta") = dar("Subcuenta")
                    dr("DesSubCuenta") = dar("dessubcuenta")
                    dr("Orden") = dar("Orden")
                    dr("Imputable") = dar("Imputable")
                    dr("Nivel") = dar("NivelCuenta")
                    ds.Tables(1).Rows.Add(dr)
                    k = k + 1
                End While
            Catch ex As Exception
                ' A read error is shown in a message box and swallowed, so the method still
                ' returns the rows copied before the failure.
                MsgBox(ex.ToString)
            Finally
                ' The reader and connection are closed whether or not reading ends early.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            ' Closing again here covers the path where the reader was never created.
            cnn.Close()
        End Try

        i = 0
        ' Descriptions are indented by level: 3, 7, 11 and 15 spaces for levels 2 to 5, each level
        ' adding four. Level 1 and any other Nivel value are left as read.
        For i = 0 To ds.Tables(1).Rows.Count - 1
            Select Case ds.Tables(1).Rows(i).Item("Nivel")
                Case 2
                    ds.Tables(1).Rows(i).Item("DesCuenta") = "   " & ds.Tables(1).Rows(i).Item("DesCuenta")

                Case 3

                    ds.Tables(1).Rows(i).Item("DesCuenta") = "       " & ds.Tables(1).Rows(i).Item("DesCuenta")

                Case 4

                    ds.Tables(1).Rows(i).Item("DesCuenta") = "           " & ds.Tables(1).Rows(i).Item("DesCuenta")

                Case 5

                    ds.Tables(1).Rows(i).Item("DesCuenta") = "               " & ds.Tables(1).Rows(i).Item("DesCuenta")

            End Select
        Next

        Return ds
    End Function

    ''' <summary>
    ''' Follows the same flow as InfPlanCompendio, but reads the accounts of model Codigo_de_Modelo
    ''' from planes. The header's EmpCodigo and EmpDescripcion carry the model's code and
    ''' description. No subaccount columns are read, so the detail table needs only CodCuenta,
    ''' DesCuenta, Orden, Imputable and Nivel.
    ''' </summary>
    Public Function InfPlanDeCuentasModelo(ByVal Direccion As String,
                                                                    ByVal EmpCodigo As Long,
                                                                    ByVal EmpDescripcion As String,
                                                                    ByVal SucCodigo As Long,
                                                                    ByVal SucDescripcion As String,
                                                                    ByVal Codigo_de_Modelo As Long,
                                                                    ByVal Descripcion_Modelo As String,
                                                                    ByVal Tamano_Titulo As String) As DataSet


        Dim ds As New DataSet
        Dim i As Integer
        Dim k As Long
        Dim dr As DataRow
        Dim l As Long

        ds.ReadXml(Direccion)

        l = 0
        While l <= 0
            dr = ds.Tables(0).NewRow
            dr("EmpCodigo") = Codigo_de_Modelo
            dr("EmpDescripcion") = Descripcion_Modelo
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion
            ds.Tables(0).Rows.Add(dr)
            l = l + 1
        End While

        k = 0
        cnn = ser.Abrir

        sql = ""

        ' Every model column is aliased to the name InfPlanCompendio uses, so the copy and indent
        ' code below matches it. Cuenta follows the same 1/3/5/7/10 length padding, and the model
        ' filter is the only WHERE condition.
        sql = "select codplancuentamod as codplancuenta, numplancuentamod as numplancuenta, " & _
             " case len(numplancuentamod) when 1 then cast(numplancuentamod as varchar(18)) + '000000000000' " & _
             "when 3 then cast(numplancuentamod as varchar(18)) + '0000000000' when 5 then cast(numplancuentamod as varchar(18)) + '00000000' " & _
             "when 7 then cast(numplancuentamod as varchar(18)) + '000000' when 10 then cast(numplancuentamod as varchar(18)) + '' end as Cuenta, " & _
             " '    ' + cast(nivelcuentamod as varchar(1)) as NivelCuenta, " & _
             "rtrim(desplancuentamod) as desplancuenta, " & _
             " case tipocuentamod when 1 then '   Sí' " & _
             "else '   No' end as Orden,  " & _
             " case asentablemod when 1 then '      Sí' else '      No' end as Imputable from planes " & _
             " where codmodelo = " & Codigo_de_Modelo & "  order by Cuenta "

        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                k = 0
                While dar.Read
                    dr = ds.Tables(1).NewRow

                    dr("CodCuenta") = dar("NumPlanCuenta")
                    dr("DesCuenta") = dar("DesPlanCuenta")
                    dr("Orden") = dar("Orden")
                    dr("Imputable") = dar("Imputable")
                    dr("Nivel") = dar("NivelCuenta")
                    ds.Tables(1).Rows.Add(dr)
                    k = k + 1
                End While
            Catch ex As Exception
                ' As in InfPlanCompendio, a read error is shown and swallowed, and whatever rows
                ' were copied are returned.
                MsgBox(ex.ToString)
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try

        i = 0
        ' Same indentation as the compendium: 3, 7, 11 and 15 spaces for levels 2 to 5.
        For i = 0 To ds.Tables(1).Rows.Count - 1
            Select Case ds.Tables(1).Rows(i).Item("Nivel")
                Case 2
                    ds.Tables(1).Rows(i).Item("DesCuenta") = "   " & ds.Tables(1).Rows(i).Item("DesCuenta")
                Case 3
                    ds.Tables(1).Rows(i).Item("DesCuenta") = "       " & ds.Tables(1).Rows(i).Item("DesCuenta")
                Case 4
                    ds.Tables(1).Rows(i).Item("DesCuenta") = "           " & ds.Tables(1).Rows(i).Item("DesCuenta")
                Case 5
                    ds.Tables(1).Rows(i).Item("DesCuenta") = "               " & ds.Tables(1).Rows(i).Item("DesCuenta")
            End Select
        Next

        Return ds

    End Function
    ''' <summary>
    ''' Lists journal entry lines for the company within a range chosen by Criterio. Mode 1 filters
    ''' by entry number between Desde and Hasta, and also by entry date between Desde_Fecha and
    ''' Hasta_Fecha. Mode 2 filters by entry date between Desde and Hasta, and mode 3 by recording
    ''' date (FECGRA). Debit and credit are converted to the report currency either with
    ''' FactorCambio or with the entry's rates.
    ''' </summary>
    Public Function InfControlDeAsientos(ByVal Direccion As String,
                                        ByVal EmpCodigo As Long,
                                        ByVal EmpDescripcion As String,
                                        ByVal SucCodigo As Long,
                                        ByVal SucDescripcion As String,
                                        ByVal Criterio As Short,
                                        ByVal Desde As String,
                                        ByVal Hasta As String,
                                        ByVal Desde_Centro_De_Costos As Long,
                                        ByVal Hasta_Centro_De_Costos As Long,
                                        ByVal Desde_Sucursal As Long,
                                        ByVal Hasta_Sucursal As Long,
                                        ByVal Tamano_Titulo As String,
                                        Optional ByVal Desde_Fecha As String = "",
                                        Optional ByVal Hasta_Fecha As String = "",
                                        Optional ByVal FactorCambio As Integer = 0,
                                        Optional ByVal MonInforme As Integer = 1,
                                        Optional ByVal MonPrincipal As Integer = 0,
                                        Optional ByVal MonSecundaria As Integer = 0,
                                        Optional ByVal Redondeo As Integer = 0) As DataSet

        Dim i, Moneda As Integer
        Dim dr As DataRow
        Dim j As Long
        Dim k, criterio_ordenamiento As String
        Dim CodMoneda As Decimal
        Dim Cotizacion1 As Decimal
        Dim Cotizacion2 As Decimal
        Dim Criterio_Fecha As String
        Dim Monto As Decimal

        ' ds is the shared field, so it must not be Nothing here. The DataSet it held, including
        ' one returned by an earlier call on this instance, is disposed and replaced.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)


        j = 0
        While j <= 0
            dr = ds.Tables("Cabecera").NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion

            ' A Criterio outside 1 to 3 leaves the header's Criterio unset; below, it also adds no
            ' range condition and no ORDER BY.
            Select Case Criterio
                Case 1
                    dr("Criterio") = "Nro. de Asiento"
                Case 2
                    dr("Criterio") = "Fecha de Asiento"
                Case 3
                    dr("Criterio") = "Fecha de Grabación"
            End Select
            dr("Desde") = Desde
            dr("Hasta") = Hasta
            ds.Tables("Cabecera").Rows.Add(dr)
            j = j + 1
        End While

        i = 0
        cnn = ser.Abrir
        ' k is still empty here, so Criterio_Fecha holds only the date condition. Cost-center,
        ' branch and entry-number conditions are appended to k later and never reach the
        ' subqueries that reuse Criterio_Fecha.
        k = ""
        Select Case Criterio
            Case 1
                ' Mode 1 takes its date range from Desde_Fecha and Hasta_Fecha, because Desde and
                ' Hasta carry entry numbers in that mode. Style 103 reads FECHAASIENTO as
                ' dd/mm/yyyy.
                Criterio_Fecha = k & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))"
            Case 2
                Criterio_Fecha = k & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
            Case 3
                ' FECGRA is turned into 10-character date text and cast back, so it is compared by
                ' its date without the time of day.
                Criterio_Fecha = k & " AND (CAST(CONVERT(char(10), ASIE.FECGRA, 103) AS DATETIME)) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
        End Select


        sql = ""

        ' cotizacion3 and cotizacion4 average the rates over every detail line of main-currency
        ' entries for the company inside the same date condition, ignoring cost center and branch.
        ' STR(x,12,0) returns the product as right-aligned text rounded to whole units; a value
        ' needing more than 12 characters comes back as asterisks.
        sql = " SELECT CONVERT(char(10),ISNULL ((ASIE.FECHAASIENTO),0), 103) AS FECHAASIENTO, " & _
        "  (d.codasiento) as codasiento, " & _
        " (asie.numasiento) as numasiento, " & _
        "(asie.codmoneda) as codmoneda, " & _
        "ISNULL (asie.cotizacion1,0) AS cotizacion1, " & _
        "ISNULL (asie.cotizacion2,0) AS cotizacion2, " & _
        "d.coddetasiento, " & _
        "p.numplancuenta, " & _
        "isnull(p.subcuenta,0) as subcuenta, " & _
        "isnull(rtrim(p.dessubcuenta),'') as dessubcuenta, " & _
        " rtrim(p.desplancuenta) as desplancuenta," & _
        "ISNULL ((select AVG (cotizacion1) " & _
        " from detasiento d, plancuentas p, asientos asie " & _
        " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento " & _
        "and asie.codmoneda = " & MonPrincipal & " " & _
        " and asie.codempresa = " & EmpCodigo & " " & Criterio_Fecha & " ),0) as cotizacion3, " & _
        " ISNULL ((select AVG (cotizacion2) from detasiento d, plancuentas p, asientos asie " & _
        " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento " & _
        "and asie.codmoneda = " & MonPrincipal & " " & _
        " and asie.codempresa = " & EmpCodigo & " " & Criterio_Fecha & " ),0)" & _
        " as cotizacion4, " & _
        " rtrim(d.comentario) as comentario," & _
        "str((d.imported * asie.cotizacion1),12,0)  as importedinforme," & _
        " d.imported," & _
        "str ((d.importeh * asie.cotizacion1),12,0) as importehinforme ,d.importeh " & _
        " from detasiento d, plancuentas p, asientos asie " & _
        " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento  " & _
        "and asie.codempresa = " & EmpCodigo & " "

        ' Each range applies only when both of its bounds are non-zero; a single zero bound drops
        ' that filter entirely.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            k = k & " AND asie.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            k = k & " AND asie.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If


        criterio_ordenamiento = ""
        Select Case Criterio
            Case 1
                ' Desde and Hasta are sent as text and cast to BIGINT here, so they must hold
                ' whole numbers in mode 1. In modes 2 and 3 they must be text that SQL Server can
                ' cast to DATETIME.
                k = k & " AND ASIE.NUMASIENTO BETWEEN CAST(@Desde AS BIGINT) AND CAST(@Hasta AS BIGINT) "
                criterio_ordenamiento = criterio_ordenamiento & "  ORDER BY asie.numasiento, CONVERT(DATETIME, asie.fechaasiento, 103), d.coddetasiento"
            Case 2
                criterio_ordenamiento = criterio_ordenamiento & "  ORDER BY CONVERT(DATETIME, asie.fechaasiento, 103), asie.numasiento, d.coddetasiento"
            Case 3
                ' Style 112 gives yyyymmdd text, which sorts in calendar order.
                criterio_ordenamiento = criterio_ordenamiento & "  ORDER BY CONVERT(char(10), ASIE.FECGRA, 112), asie.numasiento, d.coddetasiento"
        End Select

        ' Assembly order is the base query, then k (cost center, branch, entry number), then the
        ' date condition, then ORDER BY, so every condition follows the base WHERE with AND.
        sql = sql & k & Criterio_Fecha & criterio_ordenamiento

        Try
            cmd = New SqlCommand(sql, cnn)
            ' If() turns a Nothing argument into an empty string, so all four parameters carry a
            ' value in every mode, even the ones the chosen condition does not reference.
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            dar = cmd.ExecuteReader
            Try
                i = 0
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Fecha") = dar("fechaasiento")
                    dr("NroAsiento") = dar("numasiento")
                    dr("Linea") = dar("coddetasiento")
                    dr("Codigo") = dar("numplancuenta")
                    dr("Descripcion") = dar("desplancuenta")
                    dr("DetalleAsiento") = dar("comentario")

                    'Si el Usuario Quiere Dividir los Montos Entonces:

                    If FactorCambio <> 0 Then
                        ' With a factor set, the informe amounts are divided by FactorCambio.
                        ' These are imported or importeh times the entry's cotizacion1, rounded by
                        ' STR and returned as text. The stored amounts are used instead only when
                        ' the entry is already in the report currency and that currency is not the
                        ' secondary one. For example, imported 150 with cotizacion1 7000 gives "
                        ' 1050000", and a FactorCambio of 1000 yields a Debito of 1050.
                        If MonInforme = dar("CODMONEDA") Then
                            'Si la Moneda del Asiento es igual a la Moneda Secundaria Entonces:
                            If MonSecundaria = dar("CODMONEDA") Then
                                dr("Debito") = dar("importedinforme") / FactorCambio
                                dr("Haber") = dar("importehinforme") / FactorCambio

                            Else
                                'Caso Contrario si es Moneda Principal no se modifica el Monto.
                                dr("Debito") = dar("imported")
                                dr("Haber") = dar("importeh")
                            End If
                        Else
                            'Si Desea ver el Total en Moneda Secundaria Entonces:
                            dr("Debito") = dar("importedinforme") / FactorCambio
                            dr("Haber") = dar("importehinforme") / FactorCambio
                        End If

                    Else
                        ' Without a factor, the divisor Cotizacion1 actually holds the entry's
                        ' cotizacion2. It falls back to cotizacion4, the averaged rate, when the
                        ' entry's value is zero or was null.
                        CodMoneda = dar("CODMONEDA")
                        Cotizacion1 = dar("COTIZACION2")

                        If Cotizacion1 = 0 Then
                            Cotizacion1 = dar("cotizacion4")
                        End If
                        ' Entries in the report currency keep their stored amounts. Entries in the
                        ' secondary currency take amount times cotizacion1, and any other entry
                        ' takes that product divided by Cotizacion1. For example, imported 200,
                        ' cotizacion1 1 and cotizacion2 5 give "200" / 5 = 40.
                        If MonInforme = dar("CODMONEDA") Then
                            dr("Debito") = dar("imported")
                            dr("Haber") = dar("importeh")

                        Else
                            'Calculo de Moneda Secundaria
                            If MonSecundaria = CodMoneda Then
                                dr("Debito") = dar("importedinforme")
                                dr("Haber") = dar("importehinforme")
                            Else
                                dr("Debito") = dar("importedinforme") / Cotizacion1
                                dr("Haber") = dar("importehinforme") / Cotizacion1
                            End If

                        End If

                    End If
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
            Catch
                ' Unlike the chart reports, a read or conversion error reaches the caller after
                ' Finally closes the reader and connection.
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Produces a journal book with the same Criterio modes, ranges and ordering as
    ''' InfControlDeAsientos. The header is filled from the company's tax data, and each debit and
    ''' credit goes through CalculoMoneda. A TipoDePlan of "BID" lists plan accounts; any other
    ''' value lists subaccounts.
    ''' </summary>
    Public Function InfLibroDiarioPNUD(ByVal Direccion As String, _
                                ByVal EmpCodigo As Long, _
                                ByVal EmpDescripcion As String, _
                                ByVal SucCodigo As Long, _
                                ByVal SucDescripcion As String, _
                                ByVal Criterio As Short, _
                                ByVal Desde As String, _
                                ByVal Hasta As String, _
                                ByVal Desde_Centro_De_Costos As Long, _
                                ByVal Hasta_Centro_De_Costos As Long, _
                                ByVal Desde_Sucursal As Long, _
                                ByVal Hasta_Sucursal As Long, _
                                ByVal Tamano_Titulo As String, _
                                Optional ByVal Desde_Fecha As String = "", _
                                Optional ByVal Hasta_Fecha As String = "", _
                                Optional ByVal MostrarCabecera As Boolean = True, _
                                Optional ByVal Moneda_del_informe As Integer = 0, _
                                Optional ByVal Moneda_Principal As Integer = 0, _
                                Optional ByVal Moneda_Secundaria As Integer = 0, _
                                Optional ByVal Redondear As Integer = 0, _
                                Optional ByVal TipoDePlan As String = "BID") As DataSet

        Dim i As Integer
        Dim dr As DataRow
        Dim j As Long
        Dim CodMoneda, Cotizacion1, Cotizacion2 As Decimal
        Dim Actual As Date
        Dim Monto As Decimal

        j = 0
        ' The connection is opened before the header loop because building the header runs its own
        ' query.
        cnn = ser.Abrir
        ds.Dispose()

        ds = New DataSet
        ds.ReadXml(Direccion)

        j = 0
        While j <= 0
            dr = ds.Tables("Cabecera").NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion

            Select Case Criterio
                Case 1
                    dr("Criterio") = "Nro. de Asiento"
                Case 2
                    dr("Criterio") = "Fecha de Asiento"
                Case 3
                    dr("Criterio") = "Fecha de Grabación"
            End Select
            dr("Desde") = Desde
            dr("Hasta") = Hasta

            sql = ""

            ' Joins empresa with conparametro for the company, but only NOMCONTRIBUYENTE and
            ' RUCCONTRIBUYENTE are used. They replace the EmpDescripcion passed in and fill RUC.
            ' With several matching rows the last one read wins; with none, the caller's
            ' description stays and RUC is left unset.
            sql = " SELECT                                    " & _
                  " RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,          " & _
                  " RTRIM(isnull(e.nomcontribuyente,   ''))       AS NOMCONTRIBUYENTE,     " & _
                  " RTRIM(isnull(e.ruccontribuyente,   ''))       AS RUCCONTRIBUYENTE,     " & _
                  " RTRIM(isnull(e.nomrepresentante,   ''))       AS NOMREPRESENTANTE,     " & _
                  " RTRIM(isnull(e.rucrepresentante,   ''))       AS RUCREPRESENTANTE,     " & _
                  " RTRIM(isnull(c.nomcontador,        ''))       AS NOMCONTADOR,          " & _
                  " RTRIM(isnull(c.ruccontador,        ''))       AS RUCONTADOR,           " & _
                  " RTRIM(isnull(c.formularionro,      ''))       AS FORMULARIONRO,        " & _
                  " RTRIM(isnull(c.nroorden2,          ''))       AS NROORDEN,             " & _
                  " RTRIM(isnull(c.inicio,             ''))       AS INICIO,               " & _
                  " RTRIM(isnull(c.fin,                ''))       AS FIN                   " & _
                  " FROM empresa e, conparametro c                                         " & _
                  " WHERE e.codempresa =  c.codempresa                                     " & _
                  " AND e.codempresa = " & EmpCodigo & "                                   "
            ' Both Catch blocks are empty, so any failure of this lookup is ignored and the header
            ' keeps the values taken from the arguments.
            Try
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try

                    While dar.Read
                        dr("EmpDescripcion") = dar("NOMCONTRIBUYENTE")
                        dr("RUC") = dar("RUCCONTRIBUYENTE")
                    End While
                    ' The reader is closed before the detail query opens another on the same
                    ' connection.
                    dar.Close()
                Catch

                End Try
            Catch

            End Try

            ' Numero10 is 1 when MostrarCabecera is False and 0 otherwise; Numero11 is always 0.
            If MostrarCabecera = False Then
                dr("Numero10") = 1
            Else
                dr("Numero10") = 0
            End If
            dr("Numero11") = 0
            ds.Tables("Cabecera").Rows.Add(dr)
            j = j + 1
        End While

        sql = ""
        ' Unlike InfControlDeAsientos, no converted amounts or averaged rates are selected. The
        ' raw imported and importeh values and the entry's two rates are converted per line
        ' instead.
        sql = "SELECT CONVERT(char(10), ASIE.FECHAASIENTO, 103) AS FECHAASIENTO, " _
              & "d.codasiento, asie.numasiento, asie.codmoneda, asie.cotizacion1, " _
              & "asie.cotizacion2, " _
              & "d.coddetasiento, p.numplancuenta, isnull(p.subcuenta,0) as subcuenta, " _
              & "isnull(rtrim(p.dessubcuenta),'') as dessubcuenta," _
              & "rtrim(p.desplancuenta) as desplancuenta, " _
              & "rtrim(d.comentario) as comentario, d.imported, d.importeh from detasiento d, plancuentas p, asientos asie " _
              & "where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento  " _
              & "and asie.codempresa = " & EmpCodigo & " "

        ' Here the date condition comes before the cost-center and branch filters; since all are
        ' joined with AND, the order does not change which lines are returned.
        Select Case Criterio
            Case 1
                sql = sql & "  AND ASIE.NUMASIENTO BETWEEN CAST(@Desde AS BIGINT) AND CAST(@Hasta AS BIGINT) "
                sql = sql & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))"
            Case 2
                sql = sql & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
            Case 3
                sql = sql & " AND (CAST(CONVERT(char(10), ASIE.FECGRA, 103) AS DATETIME)) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
        End Select

        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND asie.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND asie.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        Select Case Criterio
            Case 1
                sql = sql & "  ORDER BY asie.numasiento, CONVERT(DATETIME, asie.fechaasiento, 103), d.coddetasiento"
            Case 2
                sql = sql & "  ORDER BY CONVERT(DATETIME, asie.fechaasiento, 103), asie.numasiento, d.coddetasiento"
            Case 3
                sql = sql & "  ORDER BY CONVERT(char(10), ASIE.FECGRA, 112), asie.numasiento, d.coddetasiento"
        End Select

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            dar = cmd.ExecuteReader
            Try
                i = 0
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Fecha") = dar("fechaasiento")
                    dr("NroAsiento") = dar("numasiento")
                    dr("Linea") = dar("coddetasiento")
                    ' Any TipoDePlan other than "BID" shows subcuenta and dessubcuenta, which the
                    ' query turns into 0 and '' when null.
                    If TipoDePlan = "BID" Then
                        dr("Codigo") = dar("numplancuenta")
                        dr("Descripcion") = dar("desplancuenta")
                    Else
                        dr("Codigo") = dar("SUBCUENTA")
                        dr("Descripcion") = dar("DESSUBCUENTA")
                    End If

                    dr("DetalleAsiento") = dar("comentario")

                    ' The entry currency, both rates, Redondear and the three currency codes go to
                    ' CalculoMoneda. It is called once with the debit and once with the credit of
                    ' each line.
                    CodMoneda = dar("CODMONEDA")
                    Cotizacion1 = dar("COTIZACION1")
                    Cotizacion2 = dar("COTIZACION2")

                    'Calculo de los montos en el asiento
                    Monto = 0
                    Monto = dar("imported")
                    dr("Debito") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, Monto, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)

                    Monto = 0
                    Monto = dar("importeh")
                    dr("Haber") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, Monto, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
            Catch
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try

        Return ds
    End Function

End Class
