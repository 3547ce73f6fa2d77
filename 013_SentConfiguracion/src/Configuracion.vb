' Reads and writes a company's configuration row in the CONFIGURACION table on SQL Server, and
' reads the company's VENTASCONFIG settings. Insertar and Modificar build their SQL the same way.
' A numeric argument that is zero, or a text argument that is empty, becomes the literal word NULL
' in the statement. Any other value is attached as a command parameter by Parametro, and the name
' it returns is spliced into the statement in its place. Every method takes its connection from
' ser.Abrir and keeps the connection, command, adapter and reader in instance fields that each
' call overwrites. The Ds methods return filled DataSets after closing the connection, while the
' two Buscar methods return open readers that the caller must close.
Imports System.Data.SqlClient
Imports System.Globalization

Public Class Configuracion

    ''' <summary>
    ''' Supplies the connections. Every method assigns the result of ser.Abrir to cnn and runs
    ''' commands on it without calling Open, so that result has to come back already open.
    ''' BuscarConfiguracion and BuscarConfiguracionStock replace this instance with a new one before
    ''' they use it.
    ''' </summary>
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Used only by Insertar. The value MaximoMas1 returns for the CODCONFIGURACION column of
    ''' CONFIGURACION, on the current connection, becomes the new row's key.
    ''' </summary>
    Dim max As New Funcion.Funcion

    ''' <summary>
    ''' Working fields shared by all methods. Each call reassigns the fields it uses before reading
    ''' them, so no method depends on what an earlier call left behind. Because the fields belong to
    ''' the instance, calls on one instance must not overlap, or they would replace each other's
    ''' connection and command.
    ''' </summary>
    Dim sql As String
    Dim cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Private codPlanes As Long
    ''' <summary>
    ''' Text form of b, quoted into the FECGRA column by both Insertar and Modificar.
    ''' </summary>
    Dim strFecha As String
    Dim fecha As Date
    ''' <summary>
    ''' Set to Now at the start of each Insertar or Modificar. It is only used to produce strFecha.
    ''' </summary>
    Private b As Date

    Private Function Parametro(ByVal comando As SqlCommand, ByVal nombre As String, ByVal valor As Object) As String
        comando.Parameters.AddWithValue(nombre, valor)
        Return nombre
    End Function

   ''' <summary>
   ''' Adds one configuration row and returns its new key, or 0 when anything inside the Try throws.
   ''' The incoming codConfiguracion is overwritten by the MaximoMas1 result before it is used.
   ''' Numeric settings go through Val, while text settings (products, colors, date format) become
   ''' NULL only when exactly empty. codigo_usuario and codigo_empresa are written into the SQL as
   ''' plain numbers, with no NULL check. Abrir and MaximoMas1 run before the Try, so an exception
   ''' from either reaches the caller instead of turning into 0.
   ''' </summary>
   Public Function Insertar(ByVal codConfiguracion As Long, _
   ByVal codigo_usuario As Integer, ByVal codigo_empresa As Long, ByVal canDecimalesImporte As String, ByVal canDecimalesCantidad As String, _
   ByVal Moneda1 As String, ByVal Moneda2 As String, ByVal Producto1 As String, ByVal Producto2 As String, _
   ByVal Producto3 As String, ByVal Producto4 As String, ByVal Producto5 As String, ByVal CalcIva As String, _
   ByVal CalcDesc As String, ByVal PorcenDesc As String, ByVal ConCostopp As String, ByVal Costuc As String, _
   ByVal Color1 As String, ByVal Color2 As String, ByVal Color3 As String, ByVal Color4 As String, ByVal Color5 As String, _
   ByVal Color6 As String, ByVal Color7 As String, ByVal Color8 As String, ByVal Color9 As String, ByVal Color10 As String, _
   ByVal Tamano1 As String, ByVal Tamano2 As String, ByVal Tamano3 As String, ByVal Tamano4 As String, ByVal Tamano5 As String, ByVal Tamano6 As String, ByVal FormatoFecha As String, _
   ByVal ConCompras As String, ByVal ConVentas As String, ByVal ConCaja As String, ByVal ConCobros As String, ByVal ConPagos As String, ByVal ConBancos As String, _
   ByVal ConDevo As String, ByVal ConTransfer As String, ByVal ConAjuste As String, ByVal ConTarje As String, ByVal ConDebito As String, ByVal ConCredito As String, _
   ByVal ConRetenPro As String, ByVal ConRetenCli As String, ByVal CueDifCamPago As String, ByVal CueDifCamCobro As String) As Long

        cnn = New SqlConnection
        cnn = ser.Abrir
        ' This result is the key written to CODCONFIGURACION and returned to the caller when the
        ' insert succeeds.
        codConfiguracion = max.MaximoMas1("CODCONFIGURACION", "CONFIGURACION", cnn)
        ' A result of 0 is replaced by 1. A key of 0 would be indistinguishable from this method's
        ' failure return.
        If codConfiguracion = 0 Then codConfiguracion = 1
        ' strFecha turns the current time into text under the current culture, and that text is
        ' quoted into FECGRA. The server has to accept that format.
        b = Now
        strFecha = b
        Try
            ' The command starts with empty text. Parameters are attached while each argument is
            ' examined, and CommandText is set only after the whole statement has been assembled.
            cmd = New SqlCommand("", cnn)
            ' Val reads the leading number of the text and returns 0 when there is none, so "",
            ' "abc" and "0" all store NULL here. Example: "2" gives the parameter value 2.0. "1.5"
            ' gives 1.5, but "1,5" gives 1 because Val stops at the comma.
            If Val(canDecimalesImporte) = 0 Then
                canDecimalesImporte = "NULL"
            Else
                canDecimalesImporte = Parametro(cmd, "@CANDECIMALESIMPORTE", Val(canDecimalesImporte))
            End If
            If Val(canDecimalesCantidad) = 0 Then
                canDecimalesCantidad = "NULL"
            Else
                canDecimalesCantidad = Parametro(cmd, "@CANDECIMALESCANTIDAD", Val(canDecimalesCantidad))
            End If
            ' A zero currency code is stored as NULL. The read queries then show a blank MONEDA
            ' value, because no MONEDA row matches a NULL code.
            If Val(Moneda1) = 0 Then
                Moneda1 = "NULL"
            Else
                Moneda1 = Parametro(cmd, "@MONEDA1", Val(Moneda1))
            End If
            If Val(Moneda2) = 0 Then
                Moneda2 = "NULL"
            Else
                Moneda2 = Parametro(cmd, "@MONEDA2", Val(Moneda2))
            End If
            ' Text settings are compared only with the empty string. A value made of spaces is not
            ' empty, so it is stored as given through its parameter.
            If Producto1 = "" Then
                Producto1 = "NULL"
            Else
                Producto1 = Parametro(cmd, "@PRODUCTO1", Producto1)
            End If
            If Producto2 = "" Then
                Producto2 = "NULL"
            Else
                Producto2 = Parametro(cmd, "@PRODUCTO2", Producto2)
            End If
            If Producto3 = "" Then
                Producto3 = "NULL"
            Else
                Producto3 = Parametro(cmd, "@PRODUCTO3", Producto3)
            End If
            If Producto4 = "" Then
                Producto4 = "NULL"
            Else
                Producto4 = Parametro(cmd, "@PRODUCTO4", Producto4)
            End If
            If Producto5 = "" Then
                Producto5 = "NULL"
            Else
                Producto5 = Parametro(cmd, "@PRODUCTO5", Producto5)
            End If
            If Val(CalcIva) = 0 Then
                CalcIva = "NULL"
            Else
                CalcIva = Parametro(cmd, "@CALCIVA", Val(CalcIva))
            End If
            If Val(CalcDesc) = 0 Then
                CalcDesc = "NULL"
            Else
                CalcDesc = Parametro(cmd, "@CALCDESC", Val(CalcDesc))
            End If
            ' Because of the Val rule, a discount percentage of 0 cannot be stored as 0; it
            ' becomes NULL. The read queries in this class return a NULL PORCENDESC as 0, so both
            ' read back the same.
            If Val(PorcenDesc) = 0 Then
                PorcenDesc = "NULL"
            Else
                PorcenDesc = Parametro(cmd, "@PORCENDESC", Val(PorcenDesc))
            End If
            If Val(ConCostopp) = 0 Then
                ConCostopp = "NULL"
            Else
                ' The argument ConCostopp fills the COSTOPP column under the name @COSTOPP.
                ' Parameter names only need to be unique and to match the text spliced into the
                ' SQL; they do not have to match the argument names.
                ConCostopp = Parametro(cmd, "@COSTOPP", Val(ConCostopp))
            End If
            If Val(Costuc) = 0 Then
                Costuc = "NULL"
            Else
                Costuc = Parametro(cmd, "@COSTOUC", Val(Costuc))
            End If
            ' Colors are stored as given. The read queries trim trailing spaces from them and
            ' return a blank for NULL.
            If Color1 = "" Then
                Color1 = "NULL"
            Else
                Color1 = Parametro(cmd, "@COLOR1", Color1)
            End If
            If Color2 = "" Then
                Color2 = "NULL"
            Else
                Color2 = Parametro(cmd, "@COLOR2", Color2)
            End If
            If Color3 = "" Then
                Color3 = "NULL"
            Else
                Color3 = Parametro(cmd, "@COLOR3", Color3)
            End If
            If Color4 = "" Then
                Color4 = "NULL"
            Else
                Color4 = Parametro(cmd, "@COLOR4", Color4)
            End If
            If Color5 = "" Then
                Color5 = "NULL"
            Else
                Color5 = Parametro(cmd, "@COLOR5", Color5)
            End If
            If Color6 = "" Then
                Color6 = "NULL"
            Else
                Color6 = Parametro(cmd, "@COLOR6", Color6)
            End If
            If Color7 = "" Then
                Color7 = "NULL"
            Else
                Color7 = Parametro(cmd, "@COLOR7", Color7)
            End If
            If Color8 = "" Then
                Color8 = "NULL"
            Else
                Color8 = Parametro(cmd, "@COLOR8", Color8)
            End If
            If Color9 = "" Then
                Color9 = "NULL"
            Else
                Color9 = Parametro(cmd, "@COLOR9", Color9)
            End If
            If Color10 = "" Then
                Color10 = "NULL"
            Else
                Color10 = Parametro(cmd, "@COLOR10", Color10)
            End If
            ' A size of 0 is stored as NULL, and the read queries in this class report a NULL size
            ' as 8.
            If Val(Tamano1) = 0 Then
                Tamano1 = "NULL"
            Else
                Tamano1 = Parametro(cmd, "@TAMANO1", Val(Tamano1))
            End If
            If Val(Tamano2) = 0 Then
                Tamano2 = "NULL"
            Else
                Tamano2 = Parametro(cmd, "@TAMANO2", Val(Tamano2))
            End If
            If Val(Tamano3) = 0 Then
                Tamano3 = "NULL"
            Else
                Tamano3 = Parametro(cmd, "@TAMANO3", Val(Tamano3))
            End If
            If Val(Tamano4) = 0 Then
                Tamano4 = "NULL"
            Else
                Tamano4 = Parametro(cmd, "@TAMANO4", Val(Tamano4))
            End If
            If Val(Tamano5) = 0 Then
                Tamano5 = "NULL"
            Else
                Tamano5 = Parametro(cmd, "@TAMANO5", Val(Tamano5))
            End If
            If Val(Tamano6) = 0 Then
                Tamano6 = "NULL"
            Else
                Tamano6 = Parametro(cmd, "@TAMANO6", Val(Tamano6))
            End If
            ' An empty date format is stored as NULL. Unlike most columns, the read queries apply
            ' no default to FORMATOFECHA, so callers see a NULL here as DBNull.
            If FormatoFecha = "" Then
                FormatoFecha = "NULL"
            Else
                FormatoFecha = Parametro(cmd, "@FORMATOFECHA", FormatoFecha)
            End If
            ' The CON settings from here on follow the Val rule. The read queries return NULL in
            ' any of them as 0, so storing 0 and storing nothing read back alike.
            If Val(ConCompras) = 0 Then
                ConCompras = "NULL"
            Else
                ConCompras = Parametro(cmd, "@CONCOMPRAS", Val(ConCompras))
            End If
            If Val(ConVentas) = 0 Then
                ConVentas = "NULL"
            Else
                ConVentas = Parametro(cmd, "@CONVENTAS", Val(ConVentas))
            End If
            If Val(ConCaja) = 0 Then
                ConCaja = "NULL"
            Else
                ConCaja = Parametro(cmd, "@CONCAJA", Val(ConCaja))
            End If
            If Val(ConCobros) = 0 Then
                ConCobros = "NULL"
            Else
                ConCobros = Parametro(cmd, "@CONCOBROS", Val(ConCobros))
            End If
            If Val(ConPagos) = 0 Then
                ConPagos = "NULL"
            Else
                ConPagos = Parametro(cmd, "@CONPAGOS", Val(ConPagos))
            End If
            If Val(ConBancos) = 0 Then
                ConBancos = "NULL"
            Else
                ConBancos = Parametro(cmd, "@CONBANCOS", Val(ConBancos))
            End If
            If Val(ConDevo) = 0 Then
                ConDevo = "NULL"
            Else
                ConDevo = Parametro(cmd, "@CONDEVO", Val(ConDevo))
            End If
            If Val(ConTransfer) = 0 Then
                ConTransfer = "NULL"
            Else
                ConTransfer = Parametro(cmd, "@CONTRANSFER", Val(ConTransfer))
            End If
            If Val(ConAjuste) = 0 Then
                ConAjuste = "NULL"
            Else
                ConAjuste = Parametro(cmd, "@CONAJUSTE", Val(ConAjuste))
            End If
            If Val(ConTarje) = 0 Then
                ConTarje = "NULL"
            Else
                ConTarje = Parametro(cmd, "@CONTARJE", Val(ConTarje))
            End If
            If Val(ConDebito) = 0 Then
                ConDebito = "NULL"
            Else
                ' ConDebito and ConCredito go to the columns CONNDEBITO and CONNCREDITO, which
                ' have a double N in both the parameter names and the column list.
                ConDebito = Parametro(cmd, "@CONNDEBITO", Val(ConDebito))
            End If
            If Val(ConCredito) = 0 Then
                ConCredito = "NULL"
            Else
                ConCredito = Parametro(cmd, "@CONNCREDITO", Val(ConCredito))
            End If
            If Val(ConRetenPro) = 0 Then
                ConRetenPro = "NULL"
            Else
                ConRetenPro = Parametro(cmd, "@CONRETENPRO", Val(ConRetenPro))
            End If
            If Val(ConRetenCli) = 0 Then
                ConRetenCli = "NULL"
            Else
                ConRetenCli = Parametro(cmd, "@CONRETENCLI", Val(ConRetenCli))
            End If

            ' These two codes are matched against PLANCUENTAS.CODPLANCUENTA by the read queries in
            ' this class, which also return the matched account's number and description.
            If Val(CueDifCamPago) = 0 Then
                CueDifCamPago = "NULL"
            Else
                CueDifCamPago = Parametro(cmd, "@CUEDIFCAMPAGO", Val(CueDifCamPago))
            End If
            If Val(CueDifCamCobro) = 0 Then
                CueDifCamCobro = "NULL"
            Else
                CueDifCamCobro = Parametro(cmd, "@CUEDIFCAMCOBRO", Val(CueDifCamCobro))
            End If

            sql = ""
            ' The column list and the VALUES list must stay in the same order, because each value
            ' is matched to its column by position. FECGRA's quoted timestamp sits between
            ' FORMATOFECHA and CONCOMPRAS. Apart from the first three numbers and the timestamp,
            ' every value is either the word NULL or a name returned by Parametro. Adding a column
            ' therefore means adding it at the same position in both lists.
            sql = "INSERT INTO CONFIGURACION(CODCONFIGURACION, CODUSUARIO, CODEMPRESA, CANDECIMALESIMPORTE, CANDECIMALESCANTIDAD, " & _
            "MONEDA1, MONEDA2, PRODUCTO1, PRODUCTO2, PRODUCTO3, PRODUCTO4, PRODUCTO5, CALCIVA, CALCDESC, PORCENDESC, " & _
            "COSTOPP, COSTOUC, COLOR1, COLOR2, COLOR3, COLOR4, COLOR5, COLOR6, COLOR7, COLOR8, COLOR9, COLOR10, " & _
            "TAMANO1, TAMANO2, TAMANO3, TAMANO4, TAMANO5, TAMANO6, FORMATOFECHA, FECGRA, " & _
            "CONCOMPRAS, CONVENTAS, CONCAJA, CONCOBROS, CONPAGOS, CONBANCOS, CONDEVO, CONTRANSFER, CONAJUSTE, CONTARJE, " & _
            "CONNDEBITO, CONNCREDITO, CONRETENPRO, CONRETENCLI, CUEDIFCAMPAGO, CUEDIFCAMCOBRO) VALUES (" & _
            codConfiguracion & ", " & codigo_usuario & ", " & codigo_empresa & ", " & canDecimalesImporte & ", " & canDecimalesCantidad & ", " & _
            Moneda1 & ", " & Moneda2 & ", " & Producto1 & ", " & Producto2 & "," & Producto3 & ", " & Producto4 & ", " & Producto5 & "," & CalcIva & ", " & CalcDesc & ", " & PorcenDesc & ", " & _
            ConCostopp & ", " & Costuc & ", " & Color1 & ", " & Color2 & ", " & Color3 & ", " & Color4 & ", " & Color5 & ", " & _
            Color6 & ", " & Color7 & ", " & Color8 & ", " & Color9 & ", " & Color10 & ", " & _
            Tamano1 & ", " & Tamano2 & ", " & Tamano3 & ", " & Tamano4 & ", " & Tamano5 & ", " & Tamano6 & ", " & FormatoFecha & ",'" & strFecha & "', " & ConCompras & ", " & ConVentas & ", " & _
            ConCaja & ", " & ConCobros & ", " & ConPagos & ", " & ConBancos & ", " & ConDevo & ", " & ConTransfer & ", " & _
            ConAjuste & ", " & ConTarje & ", " & ConDebito & ", " & ConCredito & ", " & ConRetenPro & ", " & ConRetenCli & ", " & _
            CueDifCamPago & ", " & CueDifCamCobro & ")"
            ' The text can only be set now, because it contains the names Parametro returned.
            ' Those parameters are already attached to cmd.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch
            ' Any failure, whether a conversion or an SQL error, ends here. The exception is
            ' discarded, so the caller only sees 0.
            Return 0
        Finally
            ' Finally also runs after the Return in Catch, so the connection is closed on both
            ' outcomes.
            cnn.Close()
        End Try
        ' Reached only when the insert ran without an exception.
        Return codConfiguracion
    End Function

    ''' <summary>
    ''' The company wizard's Insertar: the same arguments without Producto4 and Producto5, which
    ''' are stored as NULL.
    ''' </summary>
    Public Function Insertar(ByVal codConfiguracion As Long, _
    ByVal codigo_usuario As Integer, ByVal codigo_empresa As Long, ByVal canDecimalesImporte As String, ByVal canDecimalesCantidad As String, _
    ByVal Moneda1 As String, ByVal Moneda2 As String, ByVal Producto1 As String, ByVal Producto2 As String, _
    ByVal Producto3 As String, ByVal CalcIva As String, _
    ByVal CalcDesc As String, ByVal PorcenDesc As String, ByVal ConCostopp As String, ByVal Costuc As String, _
    ByVal Color1 As String, ByVal Color2 As String, ByVal Color3 As String, ByVal Color4 As String, ByVal Color5 As String, _
    ByVal Color6 As String, ByVal Color7 As String, ByVal Color8 As String, ByVal Color9 As String, ByVal Color10 As String, _
    ByVal Tamano1 As String, ByVal Tamano2 As String, ByVal Tamano3 As String, ByVal Tamano4 As String, ByVal Tamano5 As String, ByVal Tamano6 As String, ByVal FormatoFecha As String, _
    ByVal ConCompras As String, ByVal ConVentas As String, ByVal ConCaja As String, ByVal ConCobros As String, ByVal ConPagos As String, ByVal ConBancos As String, _
    ByVal ConDevo As String, ByVal ConTransfer As String, ByVal ConAjuste As String, ByVal ConTarje As String, ByVal ConDebito As String, ByVal ConCredito As String, _
    ByVal ConRetenPro As String, ByVal ConRetenCli As String, ByVal CueDifCamPago As String, ByVal CueDifCamCobro As String) As Long
        ' Passes empty strings, not "NULL", for Producto4 and Producto5. The full overload turns
        ' exactly empty text into the NULL keyword, so both columns are written as NULL. The new
        ' key, or 0, is passed back unchanged.
        Return Insertar(codConfiguracion, codigo_usuario, codigo_empresa, canDecimalesImporte, canDecimalesCantidad, Moneda1, Moneda2, Producto1, Producto2, _
            Producto3, "", "", CalcIva, CalcDesc, PorcenDesc, ConCostopp, Costuc, Color1, Color2, Color3, Color4, Color5, _
            Color6, Color7, Color8, Color9, Color10, Tamano1, Tamano2, Tamano3, Tamano4, Tamano5, Tamano6, FormatoFecha, _
            ConCompras, ConVentas, ConCaja, ConCobros, ConPagos, ConBancos, ConDevo, ConTransfer, ConAjuste, ConTarje, ConDebito, ConCredito, _
            ConRetenPro, ConRetenCli, CueDifCamPago, CueDifCamCobro)
    End Function

    ''' <summary>
    ''' Deletes the row whose CODCONFIGURACION equals the trimmed text, which is sent as a
    ''' parameter. True means only that the statement ran: a key with no matching row still returns
    ''' True. Any exception during the delete returns False. Abrir runs before the Try, so a failure
    ''' there reaches the caller.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = ser.Abrir()
        sql = ""
        Try
            sql = "DELETE FROM CONFIGURACION WHERE CODCONFIGURACION = @CODCONFIGURACION"
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CODCONFIGURACION", valor_de_la_clave_primaria.Trim)
            cmd.ExecuteNonQuery()
        Catch e As Exception
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rewrites every configurable column of the row with key codConfiguracion, refreshes FECGRA
    ''' and sets CODCLIENTE from ClienteGeneral. CODEMPRESA is left unchanged. Returns True when the
    ''' statement ran, even if no row had that key, and False on any exception. Unlike Insertar, the
    ''' numeric checks compare the string directly with 0, which converts the whole text to a
    ''' number. "0" and "0.0" become NULL, but empty or non-numeric text throws inside the Try, so a
    ''' single such argument makes the whole update return False.
    ''' </summary>
    Public Function Modificar(ByVal codConfiguracion As Long, _
    ByVal codigo_usuario As Integer, ByVal codigo_empresa As Long, ByVal canDecimalesImporte As String, ByVal canDecimalesCantidad As String, _
    ByVal Moneda1 As String, ByVal Moneda2 As String, ByVal Producto1 As String, ByVal Producto2 As String, _
    ByVal Producto3 As String, ByVal Producto4 As String, ByVal Producto5 As String, ByVal CalcIva As String, _
    ByVal CalcDesc As String, ByVal PorcenDesc As String, ByVal ConCostopp As String, ByVal Costuc As String, _
    ByVal Color1 As String, ByVal Color2 As String, ByVal Color3 As String, ByVal Color4 As String, ByVal Color5 As String, _
    ByVal Color6 As String, ByVal Color7 As String, ByVal Color8 As String, ByVal Color9 As String, ByVal Color10 As String, _
    ByVal Tamano1 As String, ByVal Tamano2 As String, ByVal Tamano3 As String, ByVal Tamano4 As String, ByVal Tamano5 As String, ByVal Tamano6 As String, ByVal FormatoFecha As String, _
    ByVal ConCompras As String, ByVal ConVentas As String, ByVal ConCaja As String, ByVal ConCobros As String, ByVal ConPagos As String, ByVal ConBancos As String, _
    ByVal ConDevo As String, ByVal ConTransfer As String, ByVal ConAjuste As String, ByVal ConTarje As String, ByVal ConDebito As String, ByVal ConCredito As String, _
    ByVal ConRetenPro As String, ByVal ConRetenCli As String, ByVal CueDifCamPago As String, ByVal CueDifCamCobro As String, ByVal ClienteGeneral As String) As Boolean

        cnn = New SqlConnection
        cnn = ser.Abrir
        ' The timestamp is turned into text as in Insertar.
        b = Now
        strFecha = b
        Try
            cmd = New SqlCommand("", cnn)
            ' The test converts the whole string, while the stored value still comes from Val.
            ' Example: "2" passes the test and is sent as 2.0. "" cannot be converted, so Catch
            ' returns False before any SQL runs, where Insertar would have stored NULL.
            If canDecimalesImporte = 0 Then
                canDecimalesImporte = "NULL"
            Else
                canDecimalesImporte = Parametro(cmd, "@CANDECIMALESIMPORTE", Val(canDecimalesImporte))
            End If
            If canDecimalesCantidad = 0 Then
                canDecimalesCantidad = "NULL"
            Else
                canDecimalesCantidad = Parametro(cmd, "@CANDECIMALESCANTIDAD", Val(canDecimalesCantidad))
            End If
            If Moneda1 = 0 Then
                Moneda1 = "NULL"
            Else
                Moneda1 = Parametro(cmd, "@MONEDA1", Val(Moneda1))
            End If
            If Moneda2 = 0 Then
                Moneda2 = "NULL"
            Else
                Moneda2 = Parametro(cmd, "@MONEDA2", Val(Moneda2))
            End If
            If Producto1 = "" Then
                Producto1 = "NULL"
            Else
                Producto1 = Parametro(cmd, "@PRODUCTO1", Producto1)
            End If
            If Producto2 = "" Then
                Producto2 = "NULL"
            Else
                Producto2 = Parametro(cmd, "@PRODUCTO2", Producto2)
            End If
            If Producto3 = "" Then
                Producto3 = "NULL"
            Else
                Producto3 = Parametro(cmd, "@PRODUCTO3", Producto3)
            End If
            If Producto4 = "" Then
                Producto4 = "NULL"
            Else
                Producto4 = Parametro(cmd, "@PRODUCTO4", Producto4)
            End If
            If Producto5 = "" Then
                Producto5 = "NULL"
            Else
                Producto5 = Parametro(cmd, "@PRODUCTO5", Producto5)
            End If
            If CalcIva = 0 Then
                CalcIva = "NULL"
            Else
                CalcIva = Parametro(cmd, "@CALCIVA", Val(CalcIva))
            End If
            If CalcDesc = 0 Then
                CalcDesc = "NULL"
            Else
                CalcDesc = Parametro(cmd, "@CALCDESC", Val(CalcDesc))
            End If
            If PorcenDesc = 0 Then
                PorcenDesc = "NULL"
            Else
                PorcenDesc = Parametro(cmd, "@PORCENDESC", Val(PorcenDesc))
            End If
            If ConCostopp = 0 Then
                ConCostopp = "NULL"
            Else
                ConCostopp = Parametro(cmd, "@COSTOPP", Val(ConCostopp))
            End If
            If Costuc = 0 Then
                Costuc = "NULL"
            Else
                Costuc = Parametro(cmd, "@COSTOUC", Val(Costuc))
            End If
            If Color1 = "" Then
                Color1 = "NULL"
            Else
                Color1 = Parametro(cmd, "@COLOR1", Color1)
            End If
            If Color2 = "" Then
                Color2 = "NULL"
            Else
                Color2 = Parametro(cmd, "@COLOR2", Color2)
            End If
            If Color3 = "" Then
                Color3 = "NULL"
            Else
                Color3 = Parametro(cmd, "@COLOR3", Color3)
            End If
            If Color4 = "" Then
                Color4 = "NULL"
            Else
                Color4 = Parametro(cmd, "@COLOR4", Color4)
            End If
            If Color5 = "" Then
                Color5 = "NULL"
            Else
                Color5 = Parametro(cmd, "@COLOR5", Color5)
            End If
            If Color6 = "" Then
                Color6 = "NULL"
            Else
                Color6 = Parametro(cmd, "@COLOR6", Color6)
            End If
            If Color7 = "" Then
                Color7 = "NULL"
            Else
                Color7 = Parametro(cmd, "@COLOR7", Color7)
            End If
            If Color8 = "" Then
                Color8 = "NULL"
            Else
                Color8 = Parametro(cmd, "@COLOR8", Color8)
            End If
            If Color9 = "" Then
                Color9 = "NULL"
            Else
                Color9 = Parametro(cmd, "@COLOR9", Color9)
            End If
            If Color10 = "" Then
                Color10 = "NULL"
            Else
                Color10 = Parametro(cmd, "@COLOR10", Color10)
            End If
            If Tamano1 = 0 Then
                Tamano1 = "NULL"
            Else
                Tamano1 = Parametro(cmd, "@TAMANO1", Val(Tamano1))
            End If
            If Tamano2 = 0 Then
                Tamano2 = "NULL"
            Else
                Tamano2 = Parametro(cmd, "@TAMANO2", Val(Tamano2))
            End If
            If Tamano3 = 0 Then
                Tamano3 = "NULL"
            Else
                Tamano3 = Parametro(cmd, "@TAMANO3", Val(Tamano3))
            End If
            If Tamano4 = 0 Then
                Tamano4 = "NULL"
            Else
                Tamano4 = Parametro(cmd, "@TAMANO4", Val(Tamano4))
            End If
            If Tamano5 = 0 Then
                Tamano5 = "NULL"
            Else
                Tamano5 = Parametro(cmd, "@TAMANO5", Val(Tamano5))
            End If
            If Tamano6 = 0 Then
                Tamano6 = "NULL"
            Else
                Tamano6 = Parametro(cmd, "@TAMANO6", Val(Tamano6))
            End If
            If FormatoFecha = "" Then
                FormatoFecha = "NULL"
            Else
                FormatoFecha = Parametro(cmd, "@FORMATOFECHA", FormatoFecha)
            End If
            If ConCompras = 0 Then
                ConCompras = "NULL"
            Else
                ConCompras = Parametro(cmd, "@CONCOMPRAS", Val(ConCompras))
            End If
            If ConVentas = 0 Then
                ConVentas = "NULL"
            Else
                ConVentas = Parametro(cmd, "@CONVENTAS", Val(ConVentas))
            End If
            If ConCaja = 0 Then
                ConCaja = "NULL"
            Else
                ConCaja = Parametro(cmd, "@CONCAJA", Val(ConCaja))
            End If
            If ConCobros = 0 Then
                ConCobros = "NULL"
            Else
                ConCobros = Parametro(cmd, "@CONCOBROS", Val(ConCobros))
            End If
            If ConPagos = 0 Then
                ConPagos = "NULL"
            Else
                ConPagos = Parametro(cmd, "@CONPAGOS", Val(ConPagos))
            End If
            If ConBancos = 0 Then
                ConBancos = "NULL"
            Else
                ConBancos = Parametro(cmd, "@CONBANCOS", Val(ConBancos))
            End If
            If ConDevo = 0 Then
                ConDevo = "NULL"
            Else
                ConDevo = Parametro(cmd, "@CONDEVO", Val(ConDevo))
            End If
            If ConTransfer = 0 Then
                ConTransfer = "NULL"
            Else
                ConTransfer = Parametro(cmd, "@CONTRANSFER", Val(ConTransfer))
            End If
            If ConAjuste = 0 Then
                ConAjuste = "NULL"
            Else
                ConAjuste = Parametro(cmd, "@CONAJUSTE", Val(ConAjuste))
            End If
            If ConTarje = 0 Then
                ConTarje = "NULL"
            Else
                ConTarje = Parametro(cmd, "@CONTARJE", Val(ConTarje))
            End If
            If ConDebito = 0 Then
                ConDebito = "NULL"
            Else
                ConDebito = Parametro(cmd, "@CONNDEBITO", Val(ConDebito))
            End If
            If ConCredito = 0 Then
                ConCredito = "NULL"
            Else
                ConCredito = Parametro(cmd, "@CONNCREDITO", Val(ConCredito))
            End If
            If ConRetenPro = 0 Then
                ConRetenPro = "NULL"
            Else
                ConRetenPro = Parametro(cmd, "@CONRETENPRO", Val(ConRetenPro))
            End If
            If ConRetenCli = 0 Then
                ConRetenCli = "NULL"
            Else
                ConRetenCli = Parametro(cmd, "@CONRETENCLI", Val(ConRetenCli))
            End If

            If CueDifCamPago = 0 Then
                CueDifCamPago = "NULL"
            Else
                CueDifCamPago = Parametro(cmd, "@CUEDIFCAMPAGO", Val(CueDifCamPago))
            End If
            If CueDifCamCobro = 0 Then
                CueDifCamCobro = "NULL"
            Else
                CueDifCamCobro = Parametro(cmd, "@CUEDIFCAMCOBRO", Val(CueDifCamCobro))
            End If
            ' ClienteGeneral is stored in CODCLIENTE. A value of 0 writes NULL, which
            ' DsRecorrerDescripcion reads back as CODCLIENTE 0 with an empty NUMCLIENTE and
            ' NOMBRECLIENTE.
            If ClienteGeneral = 0 Then
                ClienteGeneral = "NULL"
            Else
                ClienteGeneral = Parametro(cmd, "@CODCLIENTE", Val(ClienteGeneral))
            End If
            sql = ""
            ' Unlike Insertar's positional lists, the SET pairs may appear in any order.
            ' codigo_usuario and codConfiguracion are concatenated as numbers, and the WHERE
            ' clause limits the update to that one key.
            sql = "UPDATE CONFIGURACION SET " & _
            "CODUSUARIO = " & codigo_usuario & ", CANDECIMALESIMPORTE = " & canDecimalesImporte & ", " & _
            "CANDECIMALESCANTIDAD = " & canDecimalesCantidad & ", MONEDA1  = " & Moneda1 & " ,  MONEDA2 = " & Moneda2 & " , PRODUCTO1  = " & Producto1 & ", " & _
            "PRODUCTO2 = " & Producto2 & " , PRODUCTO3 = " & Producto3 & ", PRODUCTO4 = " & Producto4 & ", PRODUCTO5 = " & Producto5 & ", CALCIVA = " & CalcIva & ", " & _
            "CALCDESC = " & CalcDesc & " , PORCENDESC = " & PorcenDesc & ", COSTOPP = " & ConCostopp & ", " & _
            "COSTOUC = " & Costuc & " , COLOR1 = " & Color1 & ", COLOR2 = " & Color2 & ", COLOR3 = " & Color3 & ", COLOR4 = " & Color4 & ", COLOR5 = " & Color5 & ", COLOR6 = " & Color6 & ", COLOR7 = " & Color7 & ", COLOR8 = " & Color8 & ", COLOR9 = " & Color9 & ", COLOR10 = " & Color10 & " , " & _
            "TAMANO1 = " & Tamano1 & ", TAMANO2 = " & Tamano2 & ", TAMANO3 = " & Tamano3 & ", TAMANO4 = " & Tamano4 & ", TAMANO5 = " & Tamano5 & ", " & _
            "TAMANO6 =" & Tamano6 & ", FORMATOFECHA = " & FormatoFecha & ", FECGRA = '" & strFecha & "', CUEDIFCAMPAGO = " & CueDifCamPago & ", CUEDIFCAMCOBRO = " & CueDifCamCobro & ", " & _
            "CONCOMPRAS = " & ConCompras & " , CONVENTAS = " & ConVentas & ", CONCAJA = " & ConCaja & ", CONCOBROS = " & ConCobros & ", " & _
            "CONPAGOS = " & ConPagos & ", CONBANCOS = " & ConBancos & ", CONDEVO = " & ConDevo & ", CONTRANSFER = " & ConTransfer & " , " & _
            "CONAJUSTE = " & ConAjuste & ", CONTARJE = " & ConTarje & ", CONNDEBITO = " & ConDebito & ", CONNCREDITO = " & ConCredito & ", CONRETENPRO = " & ConRetenPro & ", CONRETENCLI = " & ConRetenCli & ", CODCLIENTE = " & ClienteGeneral & " " & _
            "WHERE CODCONFIGURACION = " & codConfiguracion
            ' Set after all parameters have been attached, as in Insertar.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch
            ' Any exception, including the string-to-number conversions above, is reported only as
            ' False.
            Return False
        Finally
            ' Runs on both the True and the False paths, closing the connection.
            cnn.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns a DataSet whose first table lists CODCONFIGURACION for every row of the company. The
    ''' table is empty when the company has none. There is no Try, so exceptions from Abrir or Fill
    ''' reach the caller.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT CODCONFIGURACION FROM CONFIGURACION WHERE CODEMPRESA = " & codigo_empresa, cnn)
        ds = New DataSet
        ' Fill leaves the connection in the state it found it, so the explicit Close that follows
        ' is what releases it.
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns the company's configuration rows in a display-ready shape. If anything fails, it
    ''' shows the exception text in a message box and returns Nothing.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        Try

            cnn = New SqlConnection
            cnn = ser.Abrir
            da = New SqlDataAdapter
            sql = ""
            ' Most columns pass through isnull and rtrim, so NULLs come back as defaults: 0 for
            ' flags and accounts, a blank for text, 8 for sizes. RTRIM also turns numeric columns
            ' into text, so a CALCIVA of 1 is read as "1", and the blank default ' ' trims to an
            ' empty string. MONEDA1 and MONEDA2 return the NUMMONEDA of the MONEDA row matched by
            ' the stored code, not the code itself. The client columns look up CLIENTES by
            ' CODCLIENTE and join NOMBRE and APELLIDO with a space.
            sql = "SELECT C.CODCONFIGURACION, ISNULL(C.CODEMPRESA, 0) AS CODEMPRESA, rtrim(isnull(C.CANDECIMALESIMPORTE,0)) as CANDECIMALESIMPORTE , isnull(C.CANDECIMALESCANTIDAD, 0) as CANDECIMALESCANTIDAD, " & _
                    " rtrim(isnull(C.PRODUCTO1, ' ')) as PRODUCTO1, rtrim(isnull(C.PRODUCTO2, ' ')) as PRODUCTO2, rtrim(isnull(C.PRODUCTO3, ' ')) as PRODUCTO3, " & _
                    " rtrim(isnull(C.PRODUCTO4, ' ')) as PRODUCTO4, rtrim(isnull(C.PRODUCTO5, ' ')) as PRODUCTO5, " & _
                    "rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA11 FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA), ' ')) AS MONEDA1, " & _
                    " rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA11 FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA), ' ')) AS MONEDA1, " & _
                    " rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA12 FROM MONEDA M WHERE C.MONEDA2 = M.CODMONEDA), ' ')) AS MONEDA2, " & _
                    " rtrim(isnull(C.CALCIVA, 0)) as CALCIVA, rtrim(isnull(C. CALCDESC, 0)) as CALCDESC, rtrim(isnull(C.PORCENDESC, 0 )) as PORCENDESC, " & _
                    "  rtrim(isnull(C.COSTOPP, 0)) as COSTOPP, rtrim(isnull(C.COSTOUC, 0)) as COSTOUC, rtrim(isnull(C.COLOR1, ' ')) as COLOR1, " & _
                    " rtrim(isnull(C.COLOR2, ' ')) as COLOR2, rtrim(isnull(C.COLOR3, ' ')) as COLOR3, rtrim(isnull(C.COLOR4, ' ')) as COLOR4, " & _
                    " rtrim(isnull(C.COLOR5, ' ')) as COLOR5, rtrim(isnull(C.COLOR6, ' ')) as COLOR6, rtrim(isnull(C.COLOR7, ' ')) as COLOR7, rtrim(isnull(C.COLOR8, ' ')) as COLOR8, rtrim(isnull(C.COLOR9, ' ')) as COLOR9, rtrim(isnull(C.COLOR10, ' ')) as COLOR10, " & _
                    " rtrim(isnull(C.TAMANO1, 8)) as TAMANO1, rtrim(isnull(C.TAMANO2, 8)) as TAMANO2, rtrim(isnull(C.TAMANO3, 8)) as TAMANO3, rtrim(isnull(C.TAMANO4, 8)) as TAMANO4, rtrim(isnull(C.TAMANO5, 8)) as TAMANO5, rtrim(isnull(C.TAMANO6, 8)) as TAMANO6, rtrim(C.FORMATOFECHA) as FORMATOFECHA, " & _
                    "rtrim(isnull(C.CONCOMPRAS, 0)) as CONCOMPRAS, rtrim(isnull(C.CONVENTAS, 0)) as CONVENTAS, " & _
                    " rtrim(isnull(C.CONCAJA, 0)) as CONCAJA, rtrim(isnull(C.CONCOBROS, 0)) as CONCOBROS, rtrim(isnull(C.CONPAGOS, 0)) as CONPAGOS, " & _
                    "rtrim(isnull(C.CONBANCOS, 0)) as CONBANCOS, rtrim(isnull(C.CONDEVO, 0)) as CONDEVO, rtrim(isnull(C.CONTRANSFER, 0)) as CONTRANSFER, rtrim(isnull(C.CONAJUSTE, 0)) as CONAJUSTE, rtrim(isnull(C.CONTARJE, 0)) as CONTARJE, " & _
                    "rtrim(isnull(C.CONNDEBITO, 0)) as CONNDEBITO, rtrim(isnull(C.CONNCREDITO, 0)) AS CONNCREDITO, rtrim(isnull(C.CONRETENPRO, 0)) AS CONRETENPRO, rtrim(isnull(C.CONRETENCLI, 0)) AS CONRETENCLI, " & _
                    " rtrim(isnull((SELECT RTRIM(PLA.CODPLANCUENTA) AS CodCuenta1 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), 0))  AS CUEDIFCAMPAGO, " & _
                      "  rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta1 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), 0))  AS NUMDIFCAMPAGO, " & _
                     " rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), ' '))  AS DesDIFCAMPAGO, " & _
                     " rtrim(isnull((SELECT RTRIM(PLA.CODPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), 0)) AS CUEDIFCAMCOBRO," & _
                     " rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), 0)) AS NUMDIFCAMCOBRO, " & _
                      "rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), ' '))  AS DesDIFCAMCOBRO, " & _
                     "  ISNULL(C.CODCLIENTE,0) AS CODCLIENTE , " & _
                      "rtrim(isnull((SELECT RTRIM(CL.NUMCLIENTE) FROM CLIENTES CL WHERE C.CODCLIENTE = CL.CODCLIENTE), '')) AS NUMCLIENTE, " & _
                      "rtrim(isnull((SELECT RTRIM(NOMBRE) + ' ' + RTRIM(APELLIDO) FROM CLIENTES CL WHERE C.CODCLIENTE = CL.CODCLIENTE), ''))  AS NOMBRECLIENTE " & _
                      "  FROM CONFIGURACION C WHERE C.CODEMPRESA = " & codigo_empresa

            ' Each scalar subquery in the text must match at most one row. Otherwise the server
            ' raises an error during Fill, which ends in the message box below.
            da = New SqlDataAdapter(sql, cnn)
            ds = New DataSet
            ' Fill adds one table, named Table by default, holding one row per configuration of
            ' the company.
            da.Fill(ds)
            cnn.Close()
            Return ds

        Catch ex As Exception
            ' After the message box the function ends without a Return, so the caller receives
            ' Nothing and has to check for it.
            MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns an open SqlDataReader over the configuration row plus company accounting parameters.
    ''' Closing the reader closes its connection. Returns Nothing when the command throws.
    ''' </summary>
    Public Function BuscarConfiguracion(ByVal Codigo_Empresa As Long) As SqlDataReader
        ' A fresh connection provider replaces the field before the connection is taken.
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT C.CODCONFIGURACION, ISNULL(C.CODEMPRESA, 0) AS CODEMPRESA, rtrim(isnull(C.CANDECIMALESIMPORTE,0)) as CANDECIMALESIMPORTE , isnull(C.CANDECIMALESCANTIDAD, 0) as CANDECIMALESCANTIDAD, " & _
                    " rtrim(isnull(C.PRODUCTO1, ' ')) as PRODUCTO1, rtrim(isnull(C.PRODUCTO2, ' ')) as PRODUCTO2, rtrim(isnull(C.PRODUCTO3, ' ')) as PRODUCTO3, " & _
                    "rtrim(isnull(C.PRODUCTO4, ' ')) as PRODUCTO4, rtrim(isnull(C.PRODUCTO5, ' ')) as PRODUCTO5, " & _
                    "rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA11 FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA), ' ')) AS MONEDA1, " & _
                    " rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA11 FROM MONEDA M WHERE C.MONEDA1 = M.CODMONEDA), ' ')) AS MONEDA1, " & _
                    " rtrim(isnull((SELECT RTRIM(M.NUMMONEDA) AS MONEDA12 FROM MONEDA M WHERE C.MONEDA2 = M.CODMONEDA), ' ')) AS MONEDA2, " & _
                    " rtrim(isnull(C.CALCIVA, 0)) as CALCIVA, rtrim(isnull(C. CALCDESC, 0)) as CALCDESC, rtrim(isnull(C.PORCENDESC, 0 )) as PORCENDESC, " & _
                    "  rtrim(isnull(C.COSTOPP, 0)) as COSTOPP, rtrim(isnull(C.COSTOUC, 0)) as COSTOUC, rtrim(isnull(C.COLOR1, ' ')) as COLOR1, " & _
                    " rtrim(isnull(C.COLOR2, ' ')) as COLOR2, rtrim(isnull(C.COLOR3, ' ')) as COLOR3, rtrim(isnull(C.COLOR4, ' ')) as COLOR4, " & _
                    " rtrim(isnull(C.COLOR5, ' ')) as COLOR5, rtrim(isnull(C.COLOR6, ' ')) as COLOR6, rtrim(isnull(C.COLOR7, ' ')) as COLOR7, rtrim(isnull(C.COLOR8, ' ')) as COLOR8, rtrim(isnull(C.COLOR9, ' ')) as COLOR9, rtrim(isnull(C.COLOR10, ' ')) as COLOR10, " & _
                    " rtrim(isnull(C.TAMANO1, 8)) as TAMANO1, rtrim(isnull(C.TAMANO2, 8)) as TAMANO2, rtrim(isnull(C.TAMANO3, 8)) as TAMANO3, rtrim(isnull(C.TAMANO4, 8)) as TAMANO4, rtrim(isnull(C.TAMANO5, 8)) as TAMANO5, rtrim(isnull(C.TAMANO6, 8)) as TAMANO6, rtrim(C.FORMATOFECHA) as FORMATOFECHA, " & _
                    "rtrim(isnull(C.CONCOMPRAS, 0)) as CONCOMPRAS, rtrim(isnull(C.CONVENTAS, 0)) as CONVENTAS, " & _
                    " rtrim(isnull(C.CONCAJA, 0)) as CONCAJA, rtrim(isnull(C.CONCOBROS, 0)) as CONCOBROS, rtrim(isnull(C.CONPAGOS, 0)) as CONPAGOS, " & _
                    "rtrim(isnull(C.CONBANCOS, 0)) as CONBANCOS, rtrim(isnull(C.CONDEVO, 0)) as CONDEVO, rtrim(isnull(C.CONTRANSFER, 0)) as CONTRANSFER, rtrim(isnull(C.CONAJUSTE, 0)) as CONAJUSTE, rtrim(isnull(C.CONTARJE, 0)) as CONTARJE, " & _
                    "rtrim(isnull(C.CONNDEBITO, 0)) as CONNDEBITO, rtrim(isnull(C.CONNCREDITO, 0)) AS CONNCREDITO, rtrim(isnull(C.CONRETENPRO, 0)) AS CONRETENPRO, rtrim(isnull(C.CONRETENCLI, 0)) AS CONRETENCLI, " & _
                    " rtrim(isnull((SELECT RTRIM(PLA.CODPLANCUENTA) AS CodCuenta1 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), 0))  AS CUEDIFCAMPAGO, " & _
                      "  rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta1 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), 0))  AS NUMDIFCAMPAGO, " & _
                     " rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMPAGO = PLA.CODPLANCUENTA), ' '))  AS DesDIFCAMPAGO, " & _
                     " rtrim(isnull((SELECT RTRIM(PLA.CODPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), 0)) AS CUEDIFCAMCOBRO," & _
                     " rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), 0)) AS NUMDIFCAMCOBRO, " & _
                      "rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion FROM PLANCUENTAS PLA WHERE C.CUEDIFCAMCOBRO = PLA.CODPLANCUENTA), ' '))  AS DesDIFCAMCOBRO, " & _
                    "   ISNULL((SELECT FORMATOCUENTA FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_Empresa & "),'') AS FORMATOCUENTA, " & _
                    "ISNULL((SELECT CONVERT(VARCHAR(10),INICIO,103) FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_Empresa & "),'') AS INICIOPERIODOFISCAL, " & _
                    "ISNULL((SELECT CONVERT(VARCHAR(10),FIN,103) FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_Empresa & "),'') AS FINPERIODOFISCAL, " & _
                    "ISNULL((SELECT MES FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS MESTRABAJO, " & _
                     " ISNULL((SELECT ACTIVO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS ACTIVO, " & _
                    "ISNULL((SELECT PASIVO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS PASIVO, " & _
                    "ISNULL((SELECT PATRIMONIO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS PATRIMONIO, " & _
                    "ISNULL((SELECT INGRESOS FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS INGRESOS, " & _
                    "ISNULL((SELECT EGRESOS FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS EGRESOS, " & _
                    "ISNULL((SELECT RESULTADO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS RESULTADO, " & _
                    "ISNULL((SELECT FUTURO1 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS FUTURO1, " & _
                    "ISNULL((SELECT FUTURO2 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS FUTURO2, " & _
                    "ISNULL((SELECT FUTURO3 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS FUTURO3, " & _
                    "/*ISNULL((SELECT SALDOACTIVO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOACTIVO, " & _
                     "ISNULL((SELECT SALDOPASIVO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOPASIVO, " & _
                     "ISNULL((SELECT SALDOINGRESOS FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOINGRESOS, " & _
                     "ISNULL((SELECT SALDOEGRESOS FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOEGRESOS, " & _
                     "ISNULL((SELECT SALDOPATRIMONIO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOPATRIMONIO, " & _
                     "ISNULL((SELECT SALDORESULTADO FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDORESULTADO, " & _
                     "ISNULL((SELECT SALDOFUTURO1 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOFUTURO1, " & _
                     "ISNULL((SELECT SALDOFUTURO2 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOFUTURO2, " & _
                     "ISNULL((SELECT SALDOFUTURO3 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS SALDOFUTURO3, */" & _
                     "ISNULL((SELECT CUENTARESULTADO FROM CONPARAMETRO WHERE CODEMPRESA = " & Codigo_Empresa & "),0) AS CUENTARESULTADO " & _
                    " FROM CONFIGURACION C WHERE C.CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)


            ' The reader is positioned before the first row. The caller's first Read reaches the
            ' company's configuration row, and Read returns False when the company has none.
            Return dr

        Catch ex As Exception

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over the company's VENTASCONFIG row, with NULL settings read as 0.
    ''' The command runs without CommandBehavior.CloseConnection, so closing the reader does not
    ''' close cnn; the connection stays in the cnn field until a later call on this instance
    ''' reassigns it. An exception from the command is swallowed by the empty Catch, and the
    ''' function then returns Nothing.
    ''' </summary>
    Public Function BuscarConfiguracionStock(ByVal Codigo_Empresa As Long) As SqlDataReader
        ser = New BD.ABD
        cnn = ser.Abrir()
        sql = ""
        ' Two aliases differ from their columns: CLIENTE is read as CLIENTES and CARGAEXPRES as
        ' CARGA, so callers must use the alias names. CODCONFIG and CODEMPRESA come back with no
        ' ISNULL default.
        sql = "SELECT V.CODCONFIG, V.CODEMPRESA, ISNULL(V.VENCIMIENTOFACTURA, 0) AS VENCIMIENTOFACTURA, " & _
              " ISNULL(V.PORCIENTODESCUENTO, 0) AS PORCIENTODESCUENTO, " & _
              " ISNULL(V.CONTROLLIMITE, 0) AS CONTROLLIMITE, " & _
              " ISNULL(V.MODIFICAPRECIO, 0) AS MODIFICAPRECIO, " & _
              " ISNULL(V.STOCKNEGATIVO, 0) AS STOCKNEGATIVO, " & _
              " ISNULL(V.SIMCARD,0) AS SIMCARD, ISNULL(V.TARJETAS,0) AS TARJETAS, ISNULL(V.ESN,0) AS ESN, " & _
              "ISNULL(V.CLIENTE, 0) AS CLIENTES, " & _
              "ISNULL(V.CARGAEXPRES,0) AS CARGA, " & _
              "ISNULL(V.MANOOBRA,0) AS MANOOBRA, " & _
              "ISNULL(V.RANGOCOMPROBANTE,0) AS RANGOCOMPROBANTE, " & _
              "ISNULL(V.RANGOTICKET,0) AS RANGOTICKET " & _
              "FROM VENTASCONFIG V WHERE V.CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            ' The reader starts before the first row. The caller's first Read reaches the
            ' company's row, or returns False when VENTASCONFIG has no row for it.
            dr = cmd.ExecuteReader
            Return dr

        Catch ex As Exception

        Finally

        End Try
    End Function
End Class
