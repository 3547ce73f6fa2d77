' Builds report datasets for fixed-asset revaluation. Each method loads a dataset layout from an
' XML file, fills its Detalle table with one row per database record and its Cabecera table with a
' single header row, and returns the dataset. All three methods share the class-level _connection,
' cmd, _reader and sql members, so calls on one instance must not overlap. The connection is
' opened through BD.ABD and closed before the method returns. InfHojaTrabajo also recomputes each
' asset's revalued value and depreciation for the period and writes the results back to REVALUO as
' one batch of updates, while InfVidaUtil and InfCoeficientes only read and list records.
Partial Public Class Informes

#Region "CLASES"
#End Region
#Region "NUEVOS CODIGOS"

    ''' <summary>
    ''' Reads the company's REVALUO rows whose period matches fecini and fecfin exactly, computes
    ''' revaluation and depreciation figures per asset, returns them as report rows and saves the
    ''' same figures back to REVALUO. Both dates are strings that must parse with CDate and cast to
    ''' SQL datetime.
    ''' </summary>
    Public Function InfHojaTrabajo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal fecini As String, ByVal fecfin As String, ByVal candecimales As Integer, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal cargacoeficiente As Boolean, ByVal coefi As String, ByVal Deprecia_Este_Periodo As Boolean, ByVal Ver_Activos_del_Periodo As Boolean) As DataSet 'Ejercicio
        Dim Ds As New DataSet
        Dim vacio As String
        vacio = " "
        Dim ravaluo, DEPRECIAACUMULADA, RAVALUO10, cuotadepre, depreacu, neto, RAVALUO15, valorRevaluo As Decimal
        Dim codactivo, codrevaluo As Long
        Dim coeficiente2 As Decimal
        Dim dar2 As SqlClient.SqlDataReader
        Dim update2 As String = ""
        ' The file at Direccion must define the Detalle and Cabecera tables with the Campo and
        ' Numero columns filled below, or the row assignments fail.
        Ds.ReadXml(Direccion)
        Dim INSERT2 As String
        Dim Dr As DataRow
        Dim contador As Long
        Dim Abd As BD.ABD
        Abd = New BD.ABD
        _connection = Abd.Abrir
        sql = ""
        ' The period dates travel as parameters and are cast to datetime inside the batch, so
        ' R.INICIO and R.FIN must equal them exactly for a row to be returned.
        sql = "declare @fecini character(10), @fecfin character(10) " _
            & " set @fecini = @pfecini set @fecfin = @pfecfin " _
            & " SELECT R.codusuario, R.codempresa, R.codsucursal, R.codrevaluo, R.codactivo, " _
            & "RTRIM(A.DESACTIVO) AS DESACTIVO, day(A.fecadquisicion) AS DIA, month(A.fecadquisicion) AS MES, year(A.fecadquisicion) AS ANHO, " _
            & "A.COSTO, A.fecadquisicion, " _
            & " A.cohefiactual, A.cuentaactivo, " _
            & "V.CANTIDADANHO, R.ravaluoanterior, R.depreciaacumulada, R.valorrevaluo, R.montoejercicio, R.depreacuanterior, R.diferencia, R.cuotadepre, R.depreacu, " _
            & "rtrim(P.desplancuenta) as desplancuenta, R.neto, R.inicio, R.fin " _
            & " FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V, PLANCUENTAS P WHERE R.CODEMPRESA = " & EmpCodigo & " " _
            & " AND R.INICIO = cast(@fecini as datetime) AND R.FIN = cast(@fecfin as datetime) " _
            & " AND R.CODACTIVO = A.CODACTIVO " _
            & " AND A.CUENTAACTIVO = P.CODPLANCUENTA " _
            & " AND A.CODVIDAUTIL = V.CODVIDAUTIL "
        ' A cost-centre range applies only when both bounds are nonzero; a single zero bound means
        ' all cost centres.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        ' Same rule for the branch range: both bounds must be nonzero.
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' Ordering by account, then acquisition year, month and day, fixes the sequence numbers
        ' stored in Numero20.
        sql = sql & "ORDER BY CUENTAACTIVO, ANHO, MES, DIA "
        ' Each included asset adds one update statement beginning with this text; they are joined
        ' in update2 and run together after the loop.
        INSERT2 = " update revaluo set "
        Try
        ' Company data is read and its reader closed before the main query runs on _connection;
        ' the form number and order number stay Nothing if no row comes back.
        dar2 = Funcion.DatosEmpresa(EmpCodigo, SucCodigo)
        Dim RUC, FORMULARIODNRO, NROORDEN2 As Object
        If dar2.Read Then
            RUC = dar2("RUC")
            FORMULARIODNRO = dar2("FORMULARIONRO")
            NROORDEN2 = dar2("NROORDEN2")
        End If
        dar2.Close()
            cmd = New SqlClient.SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@pfecini", fecini)
            cmd.Parameters.AddWithValue("@pfecfin", fecfin)
            _reader = cmd.ExecuteReader
            Try
                contador = 0
                Dim vidaactiva As Integer
                While _reader.Read = True
                    ' With Ver_Activos_del_Periodo false, assets acquired in the same year as
                    ' fecini are left out of both the report and the updates.
                    If (Ver_Activos_del_Periodo = False And _reader!ANHO <> CDate(fecini).Year) Or Ver_Activos_del_Periodo = True Then
                        Dr = Ds.Tables("Detalle").NewRow
                        ' A coefficient typed by the user replaces each asset's cohefiactual. Val
                        ' reads a dot as the decimal point and stops at the first invalid
                        ' character, so "1.05" gives 1.05 and "1,05" gives 1.
                        If cargacoeficiente = True Then
                            coeficiente2 = Val(coefi)
                        Else
                            coeficiente2 = _reader!cohefiactual
                        End If
                        codrevaluo = _reader!codrevaluo
                        codactivo = _reader!codactivo
                        If codactivo = 459 Then
                            codactivo = 459
                        End If
                        ' Example: previous value 1,000,000 with coefficient 1.05 gives a revalued
                        ' value of 1,050,000 and a period amount of 50,000.
                        valorRevaluo = _reader!RAVALUOANTERIOR * coeficiente2 'Valor Revaluo
                        ravaluo = valorRevaluo - _reader!RAVALUOANTERIOR 'Monto Ejercicio
                        ' An asset acquired in the start year keeps its previous value, with no
                        ' increment, when this period is not depreciated.
                        If Deprecia_Este_Periodo = False And _reader!ANHO = CDate(fecini).Year Then
                            valorRevaluo = _reader!RAVALUOANTERIOR
                            ravaluo = 0
                        End If
                        ' Reset per asset so that branches which skip a figure leave zero instead
                        ' of the previous asset's value.
                        DEPRECIAACUMULADA = 0
                        RAVALUO10 = 0
                        cuotadepre = 0
                        depreacu = 0
                        neto = 0
                        RAVALUO15 = 0
                        ' Depreciation is computed only for a positive useful life in years;
                        ' otherwise the net value equals the revalued value and the depreciation
                        ' figures stay zero.
                        If _reader!CANTIDADANHO > 0 Then
                            ' The prior accumulated depreciation is revalued with the same
                            ' coefficient, and RAVALUO10 holds the increase.
                            DEPRECIAACUMULADA = _reader!depreciaacumulada * coeficiente2
                            RAVALUO10 = DEPRECIAACUMULADA - _reader!depreciaacumulada 'Cuota depre (columna h depre acu)
                            ' RAVALUO15 is the remaining life at fecfin. When depreciating, a life
                            ' of 5 with acquisition in March 2020 and fecfin in 2022 gives 5 - 2 -
                            ' 9/12 = 2.25. When not depreciating, the same case gives 5 - 2 + 1 =
                            ' 4, and the extra year is removed after the quota is set, leaving 3.
                            If Deprecia_Este_Periodo = True Then
                                RAVALUO15 = (_reader!CANTIDADANHO - (Year(CDate(fecfin)) - _reader!ANHO)) - ((12 - _reader!MES) / 12) 'CANTIDAD DE MESES EN EL EJERCICIO Y PARA LA DEPRE ACUMULADA
                            Else
                                RAVALUO15 = _reader!CANTIDADANHO - (Year(CDate(fecfin)) - _reader!ANHO)
                                RAVALUO15 = RAVALUO15 + 1
                            End If
                            ' With life left, the annual quota is the revalued value divided by
                            ' the life in years, e.g. 1,050,000 / 5 = 210,000.
                            If RAVALUO15 > 0 Then
                                cuotadepre = valorRevaluo / _reader!CANTIDADANHO  'valorRevaluo es el valor revaluo  y se inicia co este valor para el revaluo actual
                                vidaactiva = _reader!MES
                                ' In the acquisition year only the months after the acquisition
                                ' month count: March gives 210,000 x 9 / 12 = 157,500. Without
                                ' depreciation this period the quota is zero and depreacu stays
                                ' zero, so neto equals the revalued value.
                                If Year(CDate(fecfin)) = _reader!ANHO Then
                                    If Deprecia_Este_Periodo = True Then
                                        cuotadepre = (cuotadepre * (12 - vidaactiva)) / 12
                                        ' The accumulated amount plus this year's quota. The
                                        ' result is rounded to whole units.
                                        depreacu = Math.Round(DEPRECIAACUMULADA + cuotadepre, 0)
                                    Else
                                        cuotadepre = 0
                                    End If
                                Else
                                    ' Later years add a full year's quota, rounded to whole units
                                    ' as in the branch above.
                                    depreacu = Math.Round(DEPRECIAACUMULADA + cuotadepre, 0)
                                End If
                                ' Only an exact zero net value marks the asset as fully
                                ' depreciated in Campo3.
                                neto = valorRevaluo - depreacu
                                If neto = 0 Then
                                    Dr!Campo3 = "BIEN DEPRECIADO"
                                Else
                                    Dr!Campo3 = ""
                                End If
                                ' Removes the extra year added when the period is not depreciated,
                                ' so the stored remaining life is the life minus the elapsed
                                ' years.
                                If Deprecia_Este_Periodo = False Then
                                    RAVALUO15 = RAVALUO15 - 1
                                End If
                            Else
                                ' With the life used up, the last quota is MES / 12 of the annual
                                ' quota, so March gives 3/12. Whatever the subtraction gives, neto
                                ' and the remaining life are then forced to zero.
                                If DEPRECIAACUMULADA >= 0 Then
                                    cuotadepre = valorRevaluo / _reader!CANTIDADANHO  'valorRevaluo es el valor revaluo  y se inicia co este valor para el revaluo actual
                                    vidaactiva = _reader!MES
                                    cuotadepre = (cuotadepre * vidaactiva) / 12
                                    depreacu = Math.Round(DEPRECIAACUMULADA + cuotadepre, 0)
                                    neto = valorRevaluo - depreacu
                                    Dr!Campo3 = "BIEN DEPRECIADO"
                                    RAVALUO15 = 0
                                    neto = 0
                                Else
                                    ' A negative revalued accumulated depreciation zeroes every
                                    ' derived figure for the asset.
                                    RAVALUO15 = 0
                                    cuotadepre = 0
                                    depreacu = 0
                                    neto = 0
                                    Dr!Campo3 = "BIEN DEPRECIADO"
                                End If
                            End If
                        Else
                            DEPRECIAACUMULADA = 0
                            RAVALUO10 = 0
                            RAVALUO15 = 0
                            cuotadepre = 0
                            neto = valorRevaluo
                            Dr!Campo3 = ""
                        End If
                        ' These columns hold description, account name, acquisition date and its
                        ' day, month and year, cost and life, whichever branch was taken above.
                        Dr!Campo1 = _reader!DESACTIVO
                        Dr!Campo2 = _reader!DESPLANCUENTA
                        Dr!Campo4 = CDate(_reader!fecadquisicion)
                        Dr!Numero1 = _reader!DIA
                        Dr!Numero2 = _reader!MES
                        Dr!Numero3 = _reader!ANHO
                        Dr!Numero4 = _reader!COSTO
                        Dr!Numero5 = _reader!CANTIDADANHO
                        ' For start-year assets shown without depreciation, only the previous
                        ' value, coefficient and remaining life are reported, and Numero16 repeats
                        ' the previous value as the net value; the computed figures are still
                        ' written in the update below.
                        If Ver_Activos_del_Periodo = True And _reader!ANHO = CDate(fecini).Year And Deprecia_Este_Periodo = False Then
                            Dr!Numero6 = _reader!RAVALUOANTERIOR
                            Dr!Numero7 = 0
                            Dr!Numero8 = coeficiente2  'coeficiente
                            Dr!Numero9 = 0
                            Dr!Numero10 = 0
                            Dr!Numero11 = 0
                            Dr!Numero12 = 0
                            Dr!Numero13 = 0
                            Dr!Numero14 = 0
                            Dr!Numero15 = RAVALUO15
                            Dr!Numero16 = _reader!RAVALUOANTERIOR
                            Dr!Numero17 = _reader!cuentaactivo
                        Else
                            Dr!Numero6 = _reader!RAVALUOANTERIOR
                            Dr!Numero7 = _reader!depreciaacumulada
                            Dr!Numero8 = coeficiente2  'coeficiente
                            Dr!Numero9 = valorRevaluo
                            Dr!Numero10 = ravaluo
                            Dr!Numero11 = DEPRECIAACUMULADA
                            Dr!Numero12 = RAVALUO10
                            Dr!Numero13 = cuotadepre
                            Dr!Numero14 = depreacu
                            Dr!Numero15 = RAVALUO15
                            Dr!Numero16 = neto
                            Dr!Numero17 = _reader!cuentaactivo
                        End If
                        ' contador counts only included rows and ends up as the detail count in
                        ' the header.
                        contador = contador + 1
                        Dr!Numero20 = contador
                        Ds.Tables("Detalle").Rows.Add(Dr)
                        ' Rounding happens after the row is added, so the report shows the
                        ' unrounded values and only the saved values use candecimales.
                        valorRevaluo = Math.Round(valorRevaluo, candecimales)
                        depreacu = Math.Round(depreacu, candecimales)
                        ' Decimals turned into text under the current culture may use a comma, so
                        ' commas become dots to form SQL numeric literals. @fecini and @fecfin
                        ' here are the parameters bound to the update command.
                        update2 = update2 & INSERT2 & " valorrevaluo = " & Global.Funcion.Cadenas.Reemplazar(valorRevaluo, ",", ".") & ", montoejercicio =  " & Global.Funcion.Cadenas.Reemplazar(ravaluo, ",", ".") & ", depreacuanterior =  " & Global.Funcion.Cadenas.Reemplazar(DEPRECIAACUMULADA, ",", ".") & ", diferencia =  " & Global.Funcion.Cadenas.Reemplazar(RAVALUO10, ",", ".") & ", cuotadepre =  " & Global.Funcion.Cadenas.Reemplazar(cuotadepre, ",", ".") & ", depreacu =  " & Global.Funcion.Cadenas.Reemplazar(depreacu, ",", ".") & ", neto =  " & Global.Funcion.Cadenas.Reemplazar(neto, ",", ".") & " FROM REVALUO R WHERE  R.INICIO = @fecini AND R.FIN = @fecfin AND R.CODACTIVO = " & codactivo & " AND R.CODREVALUO = " & codrevaluo & " AND R.CODEMPRESA = " & EmpCodigo & "  " & vbCrLf
                    End If
                End While
                ' The single header row holds the company name, the period dates as given and
                ' split into day, month and year, the company's tax data and the detail count.
                Dr = Ds.Tables("Cabecera").NewRow
                Dr!Campo1 = EmpDescripcion
                Dr!Campo2 = fecini
                Dr!Campo3 = fecfin
                Dr!Campo8 = CDate(fecini).Day
                Dr!Campo9 = CDate(fecini).Month
                Dr!Campo10 = CDate(fecini).Year
                Dr!Campo11 = CDate(fecfin).Day
                Dr!Campo12 = CDate(fecfin).Month
                Dr!Campo13 = CDate(fecfin).Year
                Dr!Campo4 = Funcion.Descripcion_Tabla("RUCCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo, EmpCodigo)
                Dr!Campo5 = FORMULARIODNRO
                Dr!Campo6 = NROORDEN2
                Dr!Campo14 = Funcion.Descripcion_Tabla("NOMCONTRIBUYENTE", "EMPRESA", "CODEMPRESA", EmpCodigo, EmpCodigo)
                Dim sucDESDE As String = Funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Desde_Sucursal, EmpCodigo)
                Dim sucHASTA As String = Funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Hasta_Sucursal, EmpCodigo)
                Dim ccDESDE As String = Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Desde_Centro_De_Costos, EmpCodigo)
                Dim ccHASTA As String = Funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Hasta_Centro_De_Costos, EmpCodigo)
                Dr!Numero1 = contador
                Ds.Tables("Cabecera").Rows.Add(Dr)
                ' The reader is finished before the update batch runs on its own connection.
                _reader.Close()
                If update2 <> "" Then
                    Dim Abd2 As New BD.ABD
                    _detailConnection = Abd2.Abrir
                    ' All accumulated statements run as one batch, and the second connection is
                    ' closed even if the batch fails.
                    _detailCommand = New SqlClient.SqlCommand(update2, _detailConnection)
                    _detailCommand.Parameters.AddWithValue("@fecini", fecini)
                    _detailCommand.Parameters.AddWithValue("@fecfin", fecfin)
                    Try
                        _detailCommand.ExecuteNonQuery()
                    Finally
                        _detailConnection.Close()
                    End Try
                End If
            Catch myerror As SqlClient.SqlException
                ' A database error is shown in a message box and the dataset is still returned
                ' with whatever rows were added.
                MsgBox(myerror.Message)
            Finally
                _reader.Close()
                _connection.Close()
            End Try
        Finally
            ' Also closes the connection when the company lookup fails before the inner block is
            ' reached.
            _connection.Close()
        End Try

        Return Ds
    End Function

    ''' <summary>
    ''' Lists the company's useful-life categories with the user who recorded each, plus a header
    ''' with the company name, the title size and the row count.
    ''' </summary>
    Public Function InfVidaUtil(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim Dr As DataRow
        Dim contador As Long
        Dim Abd As BD.ABD
        Abd = New BD.ABD
        _connection = Abd.Abrir
        sql = ""
        sql = " SELECT V.codVidaUtil, rtrim(V.DESVIDAUTIL) as desvidautil, V.CANTIDADANHO, RTRIM(V.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " _
            & " FROM VIDAUTIL V, USUARIO U WHERE V.CODEMPRESA = " & EmpCodigo & " AND V.CODUSUARIO = U.CODUSUARIO "
        Try
            cmd = New SqlClient.SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            ' Any exception in the loop is absorbed by the empty Catch, and the dataset then comes
            ' back without its header row; the reader and connection are still closed.
            Try
                contador = 0
                While _reader.Read = True
                    Dr = Ds.Tables("Detalle").NewRow
                    Dr!Campo1 = _reader!CODVIDAUTIL
                    Dr!Campo2 = _reader!DESVIDAUTIL
                    Dr!Campo3 = _reader!FECGRA
                    Dr!Campo4 = _reader!DESUSUARIO
                    Dr!Campo5 = _reader!CANTIDADANHO
                    Ds.Tables("Detalle").Rows.Add(Dr)
                    contador = contador + 1
                End While
                Dr = Ds.Tables("Cabecera").NewRow
                Dr!Campo1 = EmpDescripcion
                ' A title size that Val reads as zero, including non-numeric text, falls back to
                ' 14.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                Dr!Numero15 = Val(Tamano_Titulo)
                Dr!Numero1 = contador
                Ds.Tables("Cabecera").Rows.Add(Dr)
            Catch
            Finally
                _reader.Close()
                _connection.Close()
            End Try
        Finally
        End Try
        Return Ds
    End Function

    ''' <summary>
    ''' Lists the company's depreciation rates by year and month with the recording user, and adds a
    ''' header built as in InfVidaUtil.
    ''' </summary>
    Public Function InfCoeficientes(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        ' Month names sit at indices 1 to 12 of the second column. MESDEPRE 0 yields no name, and
        ' a value above 12 throws, which the empty Catch below absorbs, ending the listing without
        ' a header row.
        Dim Meses(12, 1) As Object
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
        Ds.ReadXml(Direccion)
        Dim Dr As DataRow
        Dim contador As Long
        Dim Abd As BD.ABD
        Abd = New BD.ABD
        _connection = Abd.Abrir
        sql = ""
        sql = " SELECT D.ANHODEPRE, D.MESDEPRE, D.TASADEPRE, RTRIM(D.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " _
            & " FROM DEPRECIACION D, USUARIO U WHERE D.CODEMPRESA = " & EmpCodigo & " AND D.CODUSUARIO = U.CODUSUARIO "
        Try
            cmd = New SqlClient.SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                contador = 0
                While _reader.Read = True
                    Dr = Ds.Tables("Detalle").NewRow
                    Dr!Campo1 = _reader!ANHODEPRE
                    Dr!Campo2 = Meses(_reader!MESDEPRE, 1)
                    Dr!Campo3 = _reader!FECGRA
                    Dr!Campo4 = _reader!DESUSUARIO
                    Dr!Campo5 = _reader!TASADEPRE
                    Ds.Tables("Detalle").Rows.Add(Dr)
                    contador = contador + 1
                End While
                Dr = Ds.Tables("Cabecera").NewRow
                Dr!Campo1 = EmpDescripcion
                ' Same fallback to a title size of 14 as in InfVidaUtil.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                Dr!Numero15 = Val(Tamano_Titulo)
                Dr!Numero1 = contador
                Ds.Tables("Cabecera").Rows.Add(Dr)
            Catch
            Finally
                _reader.Close()
                _connection.Close()
            End Try
        Finally
        End Try
        Return Ds
    End Function


#End Region
End Class
