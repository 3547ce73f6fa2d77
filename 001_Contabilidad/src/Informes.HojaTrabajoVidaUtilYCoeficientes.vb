' Builds three fixed-asset report datasets: a revaluation and depreciation worksheet, a list of
' useful-life categories and a list of depreciation coefficients. Each function loads its table
' layout from an XML file and runs a query through class-level fields (cnn, cmd, dar, sql). It
' fills one "Detalle" row per record, then one "Cabecera" row with the company name and the detail
' count. Every call reassigns those shared fields, so one report must finish before another uses
' the same instance. The worksheet also recomputes each asset's revalued amounts and, after
' reading, writes them back to REVALUO in a single batch.
Imports BD.ABD
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Returns the dataset read from Direccion with one detail row per REVALUO record of the
    ''' company whose INICIO and FIN equal fecini and fecfin exactly. cargacoeficiente chooses
    ''' between the coefi text and each asset's stored coefficient, Deprecia_Este_Periodo chooses
    ''' the quota method, and Ver_Activos_del_Periodo decides whether assets acquired in the
    ''' starting year appear.
    ''' </summary>
    Function InfHojaTrabajo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long _
            , ByVal SucDescripcion As String, ByVal fecini As String, ByVal fecfin As String, ByVal candecimales As Integer, ByVal Desde_Centro_De_Costos As Long _
            , ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal cargacoeficiente As Boolean _
            , ByVal coefi As String, ByVal Deprecia_Este_Periodo As Boolean, ByVal Ver_Activos_del_Periodo As Boolean) As DataSet

        Dim ds As New DataSet()
        Dim Concepto As String = " "
        Dim ravaluoanterior, depreciacionacumulada, ravaluoactual, montoejercicio, depreacuanterior, diferencia, cuotadepre, depreacu, neto As Decimal
        Dim mesdepre As Integer
        Dim mes As Integer
        Dim codactivo, codrevaluo As Long
        Dim coheficiente As Decimal
        Dim dar_Report As SqlClient.SqlDataReader
        Dim Sentencia_Reval As String = ""

        ' The XML must define "Detalle" and "Cabecera" tables with the Campo and Numero columns
        ' assigned below, or those assignments fail.
        ds.ReadXml(Direccion)
        Dim str_Update As String
        Dim dr As DataRow
        Dim contador As Long
        Dim objBD As New BD.ABD

        cnn = objBD.Abrir

        sql = ""

        ' The dates travel as parameters and are cast to datetime inside SQL, so their text must
        ' be in a form the server can convert; the update batch built later reuses the same
        ' parameter names.
        sql = "declare @fecini character(10), @fecfin character(10) " & _
                " set @fecini = @pfecini set @fecfin = @pfecfin " & _
                " SELECT R.codusuario, R.codempresa, R.codsucursal, R.codrevaluo, R.codactivo, RTRIM(A.DESACTIVO) AS DESACTIVO, day(A.fecadquisicion) AS DIA, month(A.fecadquisicion) AS MES " & _
                ", year(A.fecadquisicion) AS ANHO, A.COSTO, A.fecadquisicion, " & _
                " A.cohefiactual, A.cuentaactivo, V.CANTIDADANHO, R.ravaluoanterior, R.depreciaacumulada, R.valorrevaluo, R.montoejercicio, R.depreacuanterior" & _
                ", R.diferencia, R.cuotadepre, R.depreacu, rtrim(P.desplancuenta) as desplancuenta, R.neto, R.inicio, R.fin " & _
                " FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V, PLANCUENTAS P" & _
                    " WHERE R.CODEMPRESA = " & EmpCodigo & " AND R.INICIO = cast(@fecini as datetime)" & _
                    " AND R.FIN = cast(@fecfin as datetime) AND R.CODACTIVO = A.CODACTIVO AND A.CUENTAACTIVO = P.CODPLANCUENTA AND A.CODVIDAUTIL = V.CODVIDAUTIL "

        ' Each range filter applies only when both of its ends are nonzero; a zero at either end
        ' leaves that range unrestricted.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND  " & Hasta_Centro_De_Costos & " "
        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND  " & Hasta_Sucursal & " "
        End If

        ' Ordering by account and then acquisition year, month and day fixes the order of detail
        ' rows and so the running number stored in Numero20.
        sql = sql & "ORDER BY CUENTAACTIVO, ANHO, MES, DIA "


        str_Update = " update revaluo set "
        Try
        ' Company data is read before the main query; only the form and order numbers reach the
        ' header, and they stay Nothing when no company row is found.
        dar_Report = Funcion.DatosEmpresa(EmpCodigo, SucCodigo)
        Dim ruc As Object
        Dim nroformulario As Object = Nothing
        Dim nroorden2 As Object = Nothing
        If dar_Report.Read Then


            ruc = dar_Report("RUC")
            nroformulario = dar_Report("FORMULARIONRO")
            nroorden2 = dar_Report("NROORDEN2")

        End If
        dar_Report.Close()


            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@pfecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@pfecfin", If(fecfin, ""))
            dar = cmd.ExecuteReader
            Try
                contador = 0
                While dar.Read
                    ' With Ver_Activos_del_Periodo False, assets whose acquisition year equals the
                    ' year of fecini are skipped; with it True every record is kept.
                    If (Ver_Activos_del_Periodo = False And dar("ANHO") <> CDate(fecini).Year) Or _
                        (Ver_Activos_del_Periodo = True) Then
                        dr = ds.Tables("Detalle").NewRow

                        If cargacoeficiente = True Then
                            ' Val reads only a leading number with a dot as decimal point, so
                            ' "1,05" gives 1 and non-numeric text gives a coefficient of 0.
                            coheficiente = Val(coefi)
                        Else
                            coheficiente = dar("cohefiactual")
                        End If

                        codrevaluo = dar("codrevaluo")
                        codactivo = dar("codactivo")
                        ' The previous revalued value is scaled by the coefficient, for example
                        ' 1000 at 1.05 gives 1050; every later amount on the row is based on this
                        ' scaled figure.
                        ravaluoanterior = dar("RAVALUOANTERIOR") * coheficiente
                        depreciacionacumulada = ravaluoanterior - dar("RAVALUOANTERIOR")
                        ravaluoactual = 0
                        montoejercicio = 0
                        depreacuanterior = 0
                        diferencia = 0
                        cuotadepre = 0
                        depreacu = 0
                        neto = 0
                        mesdepre = 0

                        'Si ya se depreció el activo
                        If dar("CANTIDADANHO") > 0 Then
                            'Depreciación acumulada al cierre del Ejercicio 
                            depreacuanterior = dar("depreciaacumulada") * coheficiente
                            ' diferencia is only the revaluation increment of the accumulated
                            ' depreciation: 400 at 1.05 becomes 420, a difference of 20.
                            diferencia = depreacuanterior - dar("depreciaacumulada")
                            'cuota Depreciación del Ejercicio
                            If Deprecia_Este_Periodo = True Then
                                ' mesdepre is an Integer, so the fraction is rounded on
                                ' assignment. For a 5-year life acquired in month 3, two years
                                ' before the end year, this gives 5 - 2 + 9/12 = 3.75, stored as
                                ' 4; the other branch gives 5 - 2 + 1 = 4.
                                mesdepre = (dar("CANTIDADANHO") - ((Year(fecfin) - dar("ANHO")))) + ((12 - dar("MES")) / 12)
                            Else
                                mesdepre = dar("CANTIDADANHO") - ((Year(fecfin) - dar("ANHO")))
                                mesdepre = mesdepre + 1
                            End If
                            ' A mesdepre of zero or less means the useful life has run out by the
                            ' end year; the sign of the prior accumulated depreciation then
                            ' selects between the two closing branches below.
                            If mesdepre > 0 Then
                                If Deprecia_Este_Periodo Then
                                    ' With per-period depreciation the quota is a fixed share of
                                    ' the whole life (1050 / 5 = 210); otherwise the value is
                                    ' spread over the remaining years, the current one included
                                    ' (1050 / 4 = 262.5).
                                    cuotadepre = ravaluoanterior / dar("CANTIDADANHO")
                                Else
                                    cuotadepre = ravaluoanterior / mesdepre
                                End If

                                mes = dar("MES")
                                ' In the acquisition year only the months after the acquisition
                                ' month count: an asset acquired in month 4 gets 8/12 of the
                                ' annual quota.
                                If (Year(fecfin) = dar("ANHO")) Then
                                    cuotadepre = cuotadepre * (12 - mes) / 12
                                End If

                                'Depreciación Acumulada al cierre del ejercicio
                                depreacu = depreacuanterior + cuotadepre
                                'valor neto resultante
                                neto = ravaluoanterior - cuotadepre
                                ' The label appears only when the quota consumes the whole value
                                ' exactly; any residual leaves the cell empty.
                                If neto = 0 Then
                                    dr("Campo3") = "BIEN DEPRECIADO"
                                Else
                                    dr("Campo3") = ""
                                End If

                                ' Removes the year added for the current period in the
                                ' non-depreciating calculation, so the column shows the years left
                                ' after this one.
                                If Deprecia_Este_Periodo = False Then
                                    mesdepre = mesdepre - 1
                                End If


                            ElseIf depreacuanterior < 0 Then 'Activo Depreciado

                                ' Here accumulated depreciation grows by the months up to the
                                ' acquisition month (month 3 gives 3/12 of the annual quota). Only
                                ' that accumulated figure survives, because the quota, net value
                                ' and years are zeroed right after.
                                cuotadepre = ravaluoanterior / dar("CANTIDADANHO")
                                mes = dar("MES")
                                cuotadepre = cuotadepre * mes / 12
                                'Depreciación Acumulada al cierre del ejercicio
                                depreacu = depreacuanterior + cuotadepre
                                'valor neto resultante
                                neto = ravaluoanterior - depreacu

                                dr("Campo3") = "BIEN DEPRECIADO"
                                'Todos los montos en cero (0)
                                mesdepre = 0
                                cuotadepre = 0
                                neto = 0


                            Else
                                'Todos los montos en cero (0)
                                mesdepre = 0
                                cuotadepre = 0
                                neto = 0
                                depreacu = 0

                                dr("Campo3") = "BIEN DEPRECIADO"
                            End If
                        Else
                            'valor sin nada depreciado 
                            depreacuanterior = 0
                            diferencia = 0
                            mesdepre = 0
                            cuotadepre = 0

                            ' With a life of zero years or less nothing is depreciated: the whole
                            ' scaled value is reported as accumulated depreciation, and neto stays
                            ' 0.
                            depreacu = ravaluoanterior

                            dr("Campo3") = ""
                        End If

                        dr("Campo1") = dar("DESACTIVO")
                        dr("Campo2") = dar("DESPLANCUENTA")

                        Dim fec As Date = dar("fecadquisicion")
                        dr("Campo4") = fec

                        dr("Numero1") = dar("DIA")
                        dr("Numero2") = dar("MES")
                        dr("Numero3") = dar("ANHO")
                        dr("Numero4") = dar("COSTO")
                        dr("Numero5") = dar("CANTIDADANHO")

                        ' Assets acquired in the starting year, when this period is not
                        ' depreciated, show only their previous value, coefficient and remaining
                        ' years. Every other amount is shown as zero.
                        If (Ver_Activos_del_Periodo = True And dar("ANHO") = CDate(fecini).Year) And Deprecia_Este_Periodo = False Then
                            dr("Numero6") = dar("RAVALUOANTERIOR")
                            dr("Numero7") = 0
                            dr("Numero8") = coheficiente
                            dr("Numero9") = 0
                            dr("Numero10") = 0
                            dr("Numero11") = 0
                            dr("Numero12") = 0
                            dr("Numero13") = 0
                            dr("Numero14") = 0
                            dr("Numero15") = mesdepre
                            dr("Numero16") = dar("RAVALUOANTERIOR")
                            dr("Numero17") = dar("cuentaactivo")
                        Else
                            dr("Numero6") = dar("RAVALUOANTERIOR")
                            dr("Numero7") = dar("depreciaacumulada")
                            dr("Numero8") = coheficiente
                            dr("Numero9") = ravaluoanterior
                            dr("Numero10") = montoejercicio
                            dr("Numero11") = depreacuanterior
                            dr("Numero12") = diferencia
                            dr("Numero13") = cuotadepre
                            dr("Numero14") = depreacu
                            dr("Numero15") = mesdepre
                            dr("Numero16") = neto
                            dr("Numero17") = dar("cuentaactivo")
                        End If


                        contador = contador + 1
                        ' Numero20 holds the row's position among the records that passed the
                        ' filter, starting at 1.
                        dr("Numero20") = contador
                        ds.Tables("Detalle").Rows.Add(dr)

                        ' Redondeamos los decimales 
                        ravaluoanterior = Math.Round(ravaluoanterior, candecimales)
                        depreacu = Math.Round(depreacu, candecimales)

                        ' The rounding just above happens after the report row was filled. The
                        ' report therefore shows unrounded figures, while the UPDATE stores
                        ' ravaluoanterior (as valorrevaluo) and depreacu rounded to candecimales,
                        ' and stores the other amounts as computed. Each amount passes through
                        ' Cadenas.Reemplazar with comma and dot before being spliced into the SQL
                        ' text. Each statement ends with a line break, so all assets accumulate
                        ' into one batch.
                        Sentencia_Reval = Sentencia_Reval & str_Update & " valorrevaluo = " & Global.Funcion.Cadenas.Reemplazar(ravaluoanterior, ",", ".") & _
                        ", montoejercicio =  " & Global.Funcion.Cadenas.Reemplazar(montoejercicio, ",", ".") & _
                        ", depreacuanterior =  " & Global.Funcion.Cadenas.Reemplazar(depreacuanterior, ",", ".") & _
                        ", diferencia =  " & Global.Funcion.Cadenas.Reemplazar(diferencia, ",", ".") & _
                        ", cuotadepre =  " & Global.Funcion.Cadenas.Reemplazar(cuotadepre, ",", ".") & _
                        ", depreacu =  " & Global.Funcion.Cadenas.Reemplazar(depreacu, ",", ".") & _
                        ", neto =  " & Global.Funcion.Cadenas.Reemplazar(neto, ",", ".") & _
                        " FROM REVALUO R WHERE  R.INICIO = @pfecini AND R.FIN = @pfecfin AND R.CODACTIVO = " & codactivo & " AND R.CODREVALUO = " & codrevaluo & " AND R.CODEMPRESA = " & EmpCodigo & "  " & vbCrLf

                    End If
                End While

                ' The single header row is added after the loop so that Numero1 can hold the final
                ' count of detail rows.
                dr = ds.Tables("Cabecera").NewRow

                'Nombre de la Empresa
                dr.Item("Campo1") = EmpDescripcion

                dr("Campo2") = fecini 'fecha del periodo inicial
                dr("Campo3") = fecfin 'fecha del periodo final
                ' CDate parses the period strings with the current culture; the day, month and
                ' year of each date are stored in separate columns.
                dr("Campo8") = CDate(fecini).Day
                dr("Campo9") = CDate(fecini).Month
                dr("Campo10") = CDate(fecini).Year
                dr("Campo11") = CDate(fecfin).Day
                dr("Campo12") = CDate(fecfin).Month
                dr("Campo13") = CDate(fecfin).Year

                ' RUC and contributor name are looked up from EMPRESA by company code; the RUC
                ' read from the company data earlier is not what fills this column.
                dr("Campo4") = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo, EmpCodigo) 'empresa.ruccontribuyente

                dr("Campo5") = nroformulario
                dr("Campo6") = nroorden2

                dr("Campo14") = Funcion.Descripcion_Tabla("NOMCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo, EmpCodigo)

                Dim DesSucursal_Desde As String
                Dim DesSucursal_Hasta As String
                Dim Des_Centro_desde As String
                Dim Des_Centro_hasta As String

                DesSucursal_Desde = Funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Desde_Sucursal, EmpCodigo)
                DesSucursal_Hasta = Funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Hasta_Sucursal, EmpCodigo)
                Des_Centro_desde = Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Desde_Centro_De_Costos, EmpCodigo)
                Des_Centro_hasta = Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Hasta_Centro_De_Costos, EmpCodigo)

                dr("Numero1") = contador
                ds.Tables("Cabecera").Rows.Add(dr)


                dar.Close()

                ' The batch runs only when at least one record passed the filter. It runs after
                ' the reader is closed and the header row added, on a second connection closed in
                ' its own Finally. The same period parameters make every statement match the same
                ' INICIO and FIN.
                If Sentencia_Reval <> "" Then
                    'Se abre la conexion a la BD

                    Dim objBD2 As New BD.ABD

                    cnn2 = objBD2.Abrir
                    cmd2 = New SqlCommand(Sentencia_Reval, cnn2)
                    cmd2.Parameters.AddWithValue("@pfecini", If(fecini, ""))
                    cmd2.Parameters.AddWithValue("@pfecfin", If(fecfin, ""))
                    Try
                        cmd2.ExecuteNonQuery()
                    Finally
                        cnn2.Close()
                    End Try
                End If

            Catch sqlex As SqlException
                ' Database errors inside this block are shown in a message box, and the dataset is
                ' still returned with whatever rows were added; other exceptions propagate once
                ' the connection is closed.
                MsgBox(sqlex.Message)
            Finally
                dar.Close()
                cnn.Close()
            End Try
        Finally
            cnn.Close()
        End Try
        Return ds

    End Function

    ''' <summary>
    ''' Lists the company's useful-life categories with their years and the user who recorded each,
    ''' one detail row per VIDAUTIL record.
    ''' </summary>
    Public Function InfVidaUtil(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()

        ds.ReadXml(Direccion)

        Dim dr As DataRow
        Dim contador As Long
        Dim objBD As New BD.ABD

        cnn = objBD.Abrir

        sql = ""

        sql = " SELECT V.codVidaUtil, rtrim(V.DESVIDAUTIL) as desvidautil, V.CANTIDADANHO, " & _
                "RTRIM(V.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
                " FROM VIDAUTIL V, USUARIO U" & _
                " WHERE V.CODEMPRESA = " & EmpCodigo & _
                " AND V.CODUSUARIO = U.CODUSUARIO "

        Try

            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                contador = 0
                While dar.Read

                    dr = ds.Tables("Detalle").NewRow

                    dr("Campo1") = dar("CODVIDAUTIL")
                    dr("Campo2") = dar("DESVIDAUTIL")
                    dr("Campo3") = dar("FECGRA")
                    dr("Campo4") = dar("DESUSUARIO")
                    dr("Campo5") = dar("CANTIDADANHO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    contador = contador + 1

                End While

                dr = ds.Tables("Cabecera").NewRow

                'Nombre de la Empresa
                dr.Item("Campo1") = EmpDescripcion

                ' Val returns 0 for empty or non-numeric text, so such a title size falls back to
                ' 14, which reaches the header as a number in Numero15.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If

                dr("Numero15") = Val(Tamano_Titulo)


                dr("Numero1") = contador
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception

            Finally
                ' Any exception while reading is caught without notice, so the caller may receive
                ' a dataset with only some detail rows and no header row.
                dar.Close()
                cnn.Close()
            End Try
        Finally
            cnn.Close()
        End Try
        Return ds

    End Function

    ''' <summary>
    ''' Lists the company's depreciation coefficients by year and month, turning each month number
    ''' into its Spanish name.
    ''' </summary>
    Public Function InfCoeficientes(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet

        Dim ds As New DataSet()
        ' Only column 1 of rows 1 to 12 is filled, so a month number indexes the array directly,
        ' while row 0 and column 0 stay empty.
        Dim Meses(12, 1)

        Meses(1, 1) = "Enero"
        Meses(2, 1) = "Febrero"
        Meses(3, 1) = "Marzo"
        Meses(4, 1) = "Abril"
        Meses(5, 1) = "Mayo"
        Meses(6, 1) = "Junio"
        Meses(7, 1) = "Julio"
        Meses(8, 1) = "Agosto"
        Meses(9, 1) = "Setiembre"
        Meses(10, 1) = "Octubre"
        Meses(11, 1) = "Noviembre"
        Meses(12, 1) = "Diciembre"

        ds.ReadXml(Direccion)

        Dim dr As DataRow
        Dim contador As Long
        Dim objBD As New BD.ABD

        cnn = objBD.Abrir

        sql = ""

        sql = " SELECT D.ANHODEPRE, D.MESDEPRE, D.TASADEPRE, " & _
                "RTRIM(D.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
                " FROM DEPRECIACION D, USUARIO U" & _
                " WHERE D.CODEMPRESA = " & EmpCodigo & _
                " AND D.CODUSUARIO = U.CODUSUARIO "

        Try

            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                contador = 0
                While dar.Read

                    dr = ds.Tables("Detalle").NewRow


                    dr("Campo1") = dar("ANHODEPRE")
                    ' MESDEPRE must lie between 0 and 12; a larger value raises an index error
                    ' that the empty Catch below absorbs, ending the report at that record with no
                    ' header row.
                    dr("Campo2") = Meses(dar("MESDEPRE"), 1)
                    dr("Campo3") = dar("FECGRA")
                    dr("Campo4") = dar("DESUSUARIO")
                    dr("Campo5") = dar("TASADEPRE")

                    ds.Tables("Detalle").Rows.Add(dr)
                    contador = contador + 1

                End While

                dr = ds.Tables("Cabecera").NewRow

                'Nombre de la Empresa
                dr.Item("Campo1") = EmpDescripcion

                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If

                dr("Numero15") = Val(Tamano_Titulo)


                dr("Numero1") = contador
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception

            Finally
                dar.Close()
                cnn.Close()
            End Try
        Finally
            cnn.Close()
        End Try
        Return ds

    End Function

End Class
