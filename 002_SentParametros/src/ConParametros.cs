/*
 * Reads and writes each company's row in CONPARAMETRO, which holds fourteen account codes,
 * tax-form identifiers, a working month and eight tax-category values, plus lookups for models and
 * plans. Each method gets a connection from BD.ABD.Abrir, runs one SQL statement, and closes the
 * connection itself, except BuscarParametro, which leaves closing to the returned reader. Insertar
 * takes a new key from Funcion.MaximoMas1 and returns it. Modificar and ModificarFecha select rows
 * by CODEMPRESA, and Eliminar deletes by CODCONPARAMETRO. Errors raised while the write statements
 * run come back as false or 0, while the read methods let exceptions propagate.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;

namespace SentParametros
{

    /// <summary>
    /// Several methods store their connection, adapter, DataSet, command, reader and SQL text in
    /// the shared fields below, so each call on an instance overwrites what the previous call left
    /// there. Modificar, ModificarFecha and Insertar use locals of the same names instead.
    /// </summary>
    public class ConParametros
    {
        /// <summary>
        /// Source of connections. The methods run commands on what Abrir returns without calling
        /// Open, so they rely on it coming back already open.
        /// </summary>
        private BD.ABD ser;
        private Funcion.Funcion sentFuncion;
        private string sql;
        private SqlCommand cmd;
        private DataSet ds;
        private SqlDataReader dr;
        private SqlDataAdapter da;
        private SqlConnection cnn;
        private long codParam;
        private string strFecha;
        private DateTime fecha;
        private DateTime b;

        /// <summary>
        /// Only builds the helpers. No connection is opened until a method runs.
        /// </summary>
        public ConParametros()
        {
            ser = new BD.ABD();
            sentFuncion = new Funcion.Funcion();
        }
        #region Eliminar
        /// <summary>
        /// Deletes the row whose CODCONPARAMETRO equals the trimmed key text. It returns true
        /// whenever the DELETE executes, even if no row matched, because the affected-row count is
        /// not read. It returns false if anything inside the try throws; a null key fails at Trim
        /// and also yields false.
        /// </summary>
        public bool Eliminar(string valor_de_la_clave_primaria)
        {
            // Abrir is called before the try, so a failure to open the connection throws to the
            // caller instead of returning false.
            cnn = ser.Abrir();
            sql = "";
            try
            {
                sql = "DELETE FROM CONPARAMETRO WHERE CODCONPARAMETRO = @CODCONPARAMETRO";
                cmd = new SqlCommand(sql, cnn);
                // The key is bound as a parameter after Trim, so " 5 " and "5" select the same
                // row.
                cmd.Parameters.AddWithValue("@CODCONPARAMETRO", valor_de_la_clave_primaria.Trim());
                cmd.ExecuteNonQuery();
                cnn.Close();
                return true;
            }
            catch (Exception)
            {
                // There is no finally block, so the catch closes the connection itself. Both exits
                // must keep their Close.
                cnn.Close();
                return false;
            }
        }
        #endregion Eliminar

        #region Modificar
        /// <summary>
        /// Overwrites every stored column of the company's parameter rows in one UPDATE. The four
        /// numeric ids are written into the SQL text, and the text values are bound as parameters.
        /// It returns true when the statement runs, even if no row has that CODEMPRESA, and false
        /// on any exception inside the try. It never creates a row; Insertar does that.
        /// </summary>
        [Description("Contiene la cuenta contable rellenada con 0 en caso que no se haya rellenado")]
        [DefaultValue(0)]
        [Localizable(true)]
        [Category("Appearance")]
        [Browsable(true)]
        public bool Modificar
            (string cuenta_ivadebe,
            string cuenta_ivahaber,
            string cuenta_compra,
            string cuenta_venta,
            string cuenta_resultado,
            string cuenta_revaluo,
            string cuenta_depreciacion,
            string cuenta_depreAcumulada,
            string cuenta_temporal1,
            string cuenta_temporal2,
            string cuenta_temporal3,
            string cuenta_temporal4,
            string cuenta_ventagravada,
            string cuenta_ventaexenta,
            long usuario,
            long empresa,
            long sucursal,
            long modelo,
            string nombre_empresa,
            string nombre_contador,
            string ruc_representante,
            string ruc_contribuyente,
            string ruc_contador,
            string Inicio,
            string Fin,
            string FormularioNro,
            string nroorden,
            string Mes_De_Trabajo,
            string iva_compras,
            string ire_compras,
            string irp_rsp_compras,
            string noimputa_compras,
            string iva_ventas,
            string ire_ventas,
            string irp_rsp_ventas,
            string noimputa_ventas)
        {
            // These locals hide the instance fields of the same names, so this method leaves the
            // instance's cnn and ser as they were.
            SqlConnection cnn;
            BD.ABD ser = new BD.ABD();
            cnn = new SqlConnection();
            // Opening happens before the try, so a connection failure reaches the caller as an
            // exception rather than a false result.
            cnn = ser.Abrir();
            string sql;
            // The current time is inlined as a quoted literal in the form yyyyMMdd HH:mm:ss,
            // which SQL Server reads the same way whatever its date settings.
            string strFecha = DateAndTime.Now.ToString("yyyyMMdd HH:mm:ss", CultureInfo.InvariantCulture);
            try
            {

                sql = "";
                // For example, usuario 7 and empresa 3 produce "CODUSUARIO = 7 … CODEMPRESA = 3 …
                // WHERE CODEMPRESA = '3'". The company code is written both in SET and in WHERE
                // with the same value, so the matched rows keep their company. Every row carrying
                // that company code receives the same values.
                sql = "UPDATE CONPARAMETRO SET " +
                " CUENTAIVADEBE          = @CUENTAIVADEBE            " +
                ", CUENTAIVAHABER         = @CUENTAIVAHABER           " +
                ", CUENTACOMPRA           = @CUENTACOMPRA             " +
                ", CUENTAVENTA            = @CUENTAVENTA              " +
                ", CUENTARESULTADO        = @CUENTARESULTADO          " +
                ", CUENTAREVALUO          = @CUENTAREVALUO            " +
                ", CUENTADEPRECIACION     = @CUENTADEPRECIACION       " +
                ", CUENTADEPREACUMULADA   = @CUENTADEPREACUMULADA     " +
                ", CUENTATEMPORAL1        = @CUENTATEMPORAL1          " +
                ", CUENTATEMPORAL2        = @CUENTATEMPORAL2          " +
                ", CUENTATEMPORAL3        = @CUENTATEMPORAL3          " +
                ", CUENTATEMPORAL4        = @CUENTATEMPORAL4          " +
                ", CUENTAVENTAGRAVADA     = @CUENTAVENTAGRAVADA       " +
                ", CUENTAVENTAEXENTA      = @CUENTAVENTAEXENTA        " +
                ", CODUSUARIO             = " + usuario + "                   " +
                ", CODEMPRESA             = " + empresa + "                   " +
                ", CODSUCURSAL            = " + sucursal + "                  " +
                ", CODMODELO              = " + modelo + "                    " +
                ", NOMEMPRESA             = @NOMEMPRESA          " +
                ", NOMCONTADOR            = @NOMCONTADOR         " +
                ", RUCREPRESENTANTE       = @RUCREPRESENTANTE       " +
                ", RUCCONTRIBUYENTE       = @RUCCONTRIBUYENTE       " +
                ", RUCCONTADOR            = @RUCCONTADOR            " +
                ", INICIO                 = @INICIO                  " +
                ", FIN                    = @FIN                     " +
                ", MES                    = @MES            " +
                ", FORMULARIONRO          = @FORMULARIONRO           " +
                ", NROORDEN2              = @NROORDEN2                " +
                ", IVA_COMPRAS            = @IVA_COMPRAS             " +
                ", IRE_COMPRAS            = @IRE_COMPRAS             " +
                ", IRP_RSP_COMPRAS        = @IRP_RSP_COMPRAS         " +
                ", NOIMPUTA_COMPRAS       = @NOIMPUTA_COMPRAS        " +
                ", IVA_VENTAS             = @IVA_VENTAS              " +
                ", IRE_VENTAS             = @IRE_VENTAS              " +
                ", IRP_RSP_VENTAS         = @IRP_RSP_VENTAS          " +
                ", NOIMPUTA_VENTAS        = @NOIMPUTA_VENTAS         " +
                ", FECGRA                 = '" + strFecha + "'                 " +
                "WHERE CODEMPRESA  = '" + empresa + "'";

                // Each @name in the text needs a parameter of exactly that name. A placeholder
                // left without one makes ExecuteNonQuery throw, and the method then returns false.
                SqlCommand cmd = new SqlCommand(sql, cnn);
                // The fourteen account strings are bound as given, without ?? "". A null one is
                // treated as an unsupplied parameter, which makes the command throw and the method
                // return false.
                cmd.Parameters.AddWithValue("@CUENTAIVADEBE", cuenta_ivadebe);
                cmd.Parameters.AddWithValue("@CUENTAIVAHABER", cuenta_ivahaber);
                cmd.Parameters.AddWithValue("@CUENTACOMPRA", cuenta_compra);
                cmd.Parameters.AddWithValue("@CUENTAVENTA", cuenta_venta);
                cmd.Parameters.AddWithValue("@CUENTARESULTADO", cuenta_resultado);
                cmd.Parameters.AddWithValue("@CUENTAREVALUO", cuenta_revaluo);
                cmd.Parameters.AddWithValue("@CUENTADEPRECIACION", cuenta_depreciacion);
                cmd.Parameters.AddWithValue("@CUENTADEPREACUMULADA", cuenta_depreAcumulada);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL1", cuenta_temporal1);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL2", cuenta_temporal2);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL3", cuenta_temporal3);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL4", cuenta_temporal4);
                // The thirteenth and fourteenth accounts are the taxed and exempt sales accounts
                // (CUENTAVENTAGRAVADA and CUENTAVENTAEXENTA), which callers pass in those places.
                cmd.Parameters.AddWithValue("@CUENTAVENTAGRAVADA", cuenta_ventagravada);
                cmd.Parameters.AddWithValue("@CUENTAVENTAEXENTA", cuenta_ventaexenta);
                // Coalescing to "" keeps each of these parameters supplied when the caller passes
                // null, so the column stores an empty string, not NULL.
                cmd.Parameters.AddWithValue("@NOMEMPRESA", nombre_empresa ?? "");
                cmd.Parameters.AddWithValue("@NOMCONTADOR", nombre_contador ?? "");
                cmd.Parameters.AddWithValue("@RUCREPRESENTANTE", ruc_representante ?? "");
                cmd.Parameters.AddWithValue("@RUCCONTRIBUYENTE", ruc_contribuyente ?? "");
                cmd.Parameters.AddWithValue("@RUCCONTADOR", ruc_contador ?? "");
                cmd.Parameters.AddWithValue("@INICIO", Inicio ?? "");
                cmd.Parameters.AddWithValue("@FIN", Fin ?? "");
                // Unlike its neighbours, Mes_De_Trabajo is not coalesced, so a null month leaves
                // @MES unsupplied and ends in false.
                cmd.Parameters.AddWithValue("@MES", Mes_De_Trabajo);
                cmd.Parameters.AddWithValue("@FORMULARIONRO", FormularioNro ?? "");
                cmd.Parameters.AddWithValue("@NROORDEN2", nroorden ?? "");
                cmd.Parameters.AddWithValue("@IVA_COMPRAS", iva_compras ?? "");
                cmd.Parameters.AddWithValue("@IRE_COMPRAS", ire_compras ?? "");
                cmd.Parameters.AddWithValue("@IRP_RSP_COMPRAS", irp_rsp_compras ?? "");
                cmd.Parameters.AddWithValue("@NOIMPUTA_COMPRAS", noimputa_compras ?? "");
                cmd.Parameters.AddWithValue("@IVA_VENTAS", iva_ventas ?? "");
                cmd.Parameters.AddWithValue("@IRE_VENTAS", ire_ventas ?? "");
                cmd.Parameters.AddWithValue("@IRP_RSP_VENTAS", irp_rsp_ventas ?? "");
                cmd.Parameters.AddWithValue("@NOIMPUTA_VENTAS", noimputa_ventas ?? "");
                // The affected-row count is ignored. An unknown company runs the UPDATE on zero
                // rows and still reports true.
                cmd.ExecuteNonQuery();
                cnn.Close();
                return true;
            }
            catch (Exception ex)
            {
                // The exception is not passed on. The caller only sees false after the connection
                // is closed.
                cnn.Close();
                return false;
            }

        }
        #endregion Modificar

        #region ModificarFecha
        /// <summary>
        /// Changes only INICIO, FIN and FECGRA for one company, and follows the same true or false
        /// contract as Modificar. Here FECGRA comes from the server clock through GETDATE(), while
        /// Modificar and Insertar send the application machine's time as text.
        /// </summary>
        public bool ModificarFecha(long Codigo_De_Empresa, string Inicio, string Fin)
        {
            SqlConnection cnn;
            BD.ABD ser = new BD.ABD();
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            string sql;
            string strFecha = DateAndTime.Now.ToString("yyyyMMdd HH:mm:ss", CultureInfo.InvariantCulture);
            try
            {

                sql = "";
                // For Codigo_De_Empresa 12 the statement ends "WHERE CODEMPRESA  = '12'". Every
                // row of that company gets the same INICIO and FIN.
                sql = "UPDATE CONPARAMETRO SET " +
                "INICIO                 = @INICIO                  " +
                ", FIN                    = @FIN                     " +
                ", FECGRA                 = GETDATE()                 " +
                "WHERE CODEMPRESA  = '" + Codigo_De_Empresa + "'";

                SqlCommand cmd = new SqlCommand(sql, cnn);
                // Null bounds are stored as empty strings, so a missing date clears the column
                // rather than failing.
                cmd.Parameters.AddWithValue("@INICIO", Inicio ?? "");
                cmd.Parameters.AddWithValue("@FIN", Fin ?? "");
                cmd.ExecuteNonQuery();
                cnn.Close();
                return true;
            }
            catch (Exception ex)
            {
                cnn.Close();
                return false;
            }

        }
        #endregion ModificarFecha

        #region Insertar
        public long Insertar
            (string cuenta_ivadebe,
            string cuenta_ivahaber,
            string cuenta_compra,
            string cuenta_venta,
            string cuenta_resultado,
            string cuenta_revaluo,
            string cuenta_depreciacion,
            string cuenta_depreAcumulada,
            string cuenta_temporal1,
            string cuenta_temporal2,
            string cuenta_temporal3,
            string cuenta_temporal4,
            string cuenta_ventagravada,
            string cuenta_ventaexenta,
            int usuario,
            int empresa,
            int sucursal,
            string modelo,
            string nombre_empresa,
            string nombre_contador,
            string ruc_representante,
            string ruc_contribuyente,
            string ruc_contador,
            string Inicio,
            string Fin,
            string FormularioNro,
            string nroorden,
            string Mes_De_Trabajo,
            string iva_compras,
            string ire_compras,
            string irp_rsp_compras,
            string noimputa_compras,
            string iva_ventas,
            string ire_ventas,
            string irp_rsp_ventas,
            string noimputa_ventas)
        {
            // Declared as object, so each use casts it to SqlConnection, and the catch closes it
            // through a late-bound Close call.
            object cnn = new SqlConnection();
            BD.ABD ser = new BD.ABD();
            long max;
            Funcion.Funcion sentFuncion = new Funcion.Funcion();
            string strFecha;

            // Opening the connection and computing the key both happen before the try. Failures in
            // either one throw to the caller instead of returning 0.
            cnn = ser.Abrir();
            // The value returned here becomes the new row's CODCONPARAMETRO. A result of 0 is
            // replaced by 1, so a successful insert never returns 0.
            max = sentFuncion.MaximoMas1("CODCONPARAMETRO",
                                                "CONPARAMETRO",
                                                (SqlConnection)cnn);
            if (max == 0)
                max = 1;

 
            // The same invariant yyyyMMdd HH:mm:ss text as in Modificar, written into the VALUES
            // list as a quoted literal for FECGRA.
            strFecha = DateAndTime.Now.ToString("yyyyMMdd HH:mm:ss", CultureInfo.InvariantCulture);

            try
            {
                string sql;
                sql = "";
                // The 38 columns here must line up one for one with the VALUES list built next.
                // The order ends with FECGRA, MES, the four sales values and then the four
                // purchase values, and the VALUES list follows that order too.
                sql = "INSERT INTO CONPARAMETRO" +
                "(CODCONPARAMETRO" +
                ", CUENTAIVADEBE" +
                ", CUENTAIVAHABER" +
                ", CUENTACOMPRA" +
                ", CUENTAVENTA" +
                ", CUENTARESULTADO" +
                ", CUENTAREVALUO" +
                ", CUENTADEPRECIACION" +
                ", CUENTADEPREACUMULADA" +
                ", CUENTATEMPORAL1" +
                ", CUENTATEMPORAL2" +
                ", CUENTATEMPORAL3" +
                ", CUENTATEMPORAL4" +
                ",CUENTAVENTAGRAVADA" +
                ",CUENTAVENTAEXENTA" +
                ", CODUSUARIO" +
                ", CODEMPRESA" +
                ", CODSUCURSAL" +
                ", CODMODELO" +
                ", NOMEMPRESA" +
                ", NOMCONTADOR" +
                ", RUCREPRESENTANTE" +
                ", RUCCONTRIBUYENTE" +
                ", RUCCONTADOR" +
                ", INICIO" +
                ", FIN" +
                ", FORMULARIONRO" +
                ", NROORDEN2" +
                    ", FECGRA" +
                    ", MES" +
                    ", IVA_VENTAS" +
                    ", IRE_VENTAS" +
                    ", IRP_RSP_VENTAS" +
                    ", NOIMPUTA_VENTAS" +
                    ", IVA_COMPRAS" +
                    ", IRE_COMPRAS" +
                    ", IRP_RSP_COMPRAS" +
                    ", NOIMPUTA_COMPRAS"
                ;

                // The key goes in unquoted, and the three ids go in as quoted literals. For max 5,
                // usuario 7, empresa 3 and sucursal 2 the text begins "VALUES (5, @CUENTAIVADEBE,
                // …" and later continues ", '7', '3', '2', @CODMODELO".
                sql = sql +
                ")" +
                " VALUES (" +
                max +
                ", @CUENTAIVADEBE" +
                ", @CUENTAIVAHABER" +
                ",@CUENTACOMPRA" +
                ", @CUENTAVENTA" +
                ", @CUENTARESULTADO" +
                ", @CUENTAREVALUO" +
                ", @CUENTADEPRECIACION" +
                ", @CUENTADEPREACUMULADA" +
                ", @CUENTATEMPORAL1" +
                ", @CUENTATEMPORAL2" +
                ",@CUENTATEMPORAL3" +
                ",@CUENTATEMPORAL4" +
                ",@CUENTAVENTAGRAVADA" +
                ",@CUENTAVENTAEXENTA" +
                ", '" + usuario + "'" +
                ", '" + empresa + "'" +
                ", '" + sucursal + "'" +
                ", @CODMODELO" +
                ",   @NOMEMPRESA" +
                ", @NOMCONTADOR" +
                ", @RUCREPRESENTANTE" +
                ", @RUCCONTRIBUYENTE" +
                ", @RUCCONTADOR" +
                ", @INICIO" +
                ", @FIN" +
                ", @FORMULARIONRO" +
                ", @NROORDEN2" +
                  ", '" + strFecha + "'" +
                  ", @MES" +
                  ", @IVA_VENTAS" +
                  ", @IRE_VENTAS" +
                  ", @IRP_RSP_VENTAS" +
                  ", @NOIMPUTA_VENTAS" +
                  ", @IVA_COMPRAS" +
                  ", @IRE_COMPRAS" +
                  ", @IRP_RSP_COMPRAS" +
                  ", @NOIMPUTA_COMPRAS" +
                  " )";

                // Accounts, @CODMODELO, @MES and the tax values are bound without ?? "". A null in
                // any of them leaves that parameter unsupplied, execution throws, and the method
                // returns 0.
                SqlCommand cmd = new SqlCommand(sql, (SqlConnection)cnn);
                cmd.Parameters.AddWithValue("@CUENTAIVADEBE", cuenta_ivadebe);
                cmd.Parameters.AddWithValue("@CUENTAIVAHABER", cuenta_ivahaber);
                cmd.Parameters.AddWithValue("@CUENTACOMPRA", cuenta_compra);
                cmd.Parameters.AddWithValue("@CUENTAVENTA", cuenta_venta);
                cmd.Parameters.AddWithValue("@CUENTARESULTADO", cuenta_resultado);
                cmd.Parameters.AddWithValue("@CUENTAREVALUO", cuenta_revaluo);
                cmd.Parameters.AddWithValue("@CUENTADEPRECIACION", cuenta_depreciacion);
                cmd.Parameters.AddWithValue("@CUENTADEPREACUMULADA", cuenta_depreAcumulada);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL1", cuenta_temporal1);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL2", cuenta_temporal2);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL3", cuenta_temporal3);
                cmd.Parameters.AddWithValue("@CUENTATEMPORAL4", cuenta_temporal4);
                cmd.Parameters.AddWithValue("@CUENTAVENTAGRAVADA", cuenta_ventagravada);
                cmd.Parameters.AddWithValue("@CUENTAVENTAEXENTA", cuenta_ventaexenta);
                cmd.Parameters.AddWithValue("@CODMODELO", modelo);
                cmd.Parameters.AddWithValue("@NOMEMPRESA", nombre_empresa ?? "");
                cmd.Parameters.AddWithValue("@NOMCONTADOR", nombre_contador ?? "");
                cmd.Parameters.AddWithValue("@RUCREPRESENTANTE", ruc_representante ?? "");
                cmd.Parameters.AddWithValue("@RUCCONTRIBUYENTE", ruc_contribuyente ?? "");
                cmd.Parameters.AddWithValue("@RUCCONTADOR", ruc_contador ?? "");
                cmd.Parameters.AddWithValue("@INICIO", Inicio ?? "");
                cmd.Parameters.AddWithValue("@FIN", Fin ?? "");
                cmd.Parameters.AddWithValue("@FORMULARIONRO", FormularioNro ?? "");
                cmd.Parameters.AddWithValue("@NROORDEN2", nroorden ?? "");
                cmd.Parameters.AddWithValue("@MES", Mes_De_Trabajo);
                // Unlike in Modificar, the eight tax values have no empty-string fallback.
                cmd.Parameters.AddWithValue("@IVA_VENTAS", iva_ventas);
                cmd.Parameters.AddWithValue("@IRE_VENTAS", ire_ventas);
                cmd.Parameters.AddWithValue("@IRP_RSP_VENTAS", irp_rsp_ventas);
                cmd.Parameters.AddWithValue("@NOIMPUTA_VENTAS", noimputa_ventas);
                cmd.Parameters.AddWithValue("@IVA_COMPRAS", iva_compras);
                cmd.Parameters.AddWithValue("@IRE_COMPRAS", ire_compras);
                cmd.Parameters.AddWithValue("@IRP_RSP_COMPRAS", irp_rsp_compras);
                cmd.Parameters.AddWithValue("@NOIMPUTA_COMPRAS", noimputa_compras);
                // Callers (the company wizard) pass the text NULL for what they leave empty.
                foreach (SqlParameter p in cmd.Parameters)
                    if ("NULL".Equals(p.Value)) p.Value = DBNull.Value;
                // The loop before this line matches only a string value exactly equal to
                // upper-case NULL. string.Equals is case-sensitive and rejects non-strings, so
                // "null" or " NULL" are stored as text while "NULL" becomes SQL NULL.
                cmd.ExecuteNonQuery();

               
                ((SqlConnection)cnn).Close();
                // The key that was inserted is returned so the caller can refer to the new row.
                return max;

            }
            catch (Exception ex)
            {
                // Returning 0 signals failure. Successful inserts never return 0 because a zero
                // key was already turned into 1.
                NewLateBinding.LateCall(cnn, (System.Type)null, "Close", new object[0], (string[])null, (System.Type[])null, (bool[])null, true); return 0;
            }
        }
        #endregion Insertar


        #region ComBoBoxModelo
        /// <summary>
        /// Lists every MODELO row as CODMODELO with a right-trimmed DESMODELO, for binding to a
        /// selector. There is no try, so opening or filling errors reach the caller.
        /// </summary>
        public DataSet ComBoBoxModelo()
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            // Fill leaves an already-open connection open, which is why the explicit Close below
            // is needed.
            da = new SqlDataAdapter("SELECT CODMODELO, rtrim(DESMODELO) as DESMODELO FROM MODELO", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }

        #endregion ComBoBoxModelo


        #region DsRecorrerCodigo
        /// <summary>
        /// Returns the CODPLANCUENTAMOD column of every PLANES row, unfiltered, in a new DataSet.
        /// </summary>
        public DataSet DsRecorrerCodigo()
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT CODPLANCUENTAMOD FROM PLANES",
                                    cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        #endregion DsRecorrerCodigo

        #region DsRecuperarRegistro
        /// <summary>
        /// Fills a DataSet with every column of the company's CONPARAMETRO rows. An unknown company
        /// gives a table with no rows rather than a null result.
        /// </summary>
        public DataSet DsRecuperarRegistro(long codigo_de_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            // Conversions.ToString turns the long into plain digits, so company 12 gives "WHERE
            // CODEMPRESA = 12".
            string sql = "SELECT * FROM CONPARAMETRO WHERE CODEMPRESA = " + Conversions.ToString(codigo_de_empresa);
            da = new SqlDataAdapter(sql, cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        #endregion DsRecuperarRegistro

        #region DsRecuperarRegistro Detallado
        /// <summary>
        /// Builds a display-ready view of one company's parameters, resolving stored codes into
        /// account numbers and names.
        /// </summary>
        public DataSet DsRecuperarRegistroDetallado(long codigo_de_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            sql = "";
            // Each of the fourteen account columns is resolved to PLANCUENTAS.numplancuenta
            // through a correlated subquery, returned as cuenta1 to cuenta14 in the same order as
            // the account parameters of Modificar and Insertar. An unmatched code yields NULL, and
            // a code matching several plan rows makes the query fail. Representative and
            // contributor names and RUCs come from EMPRESA rather than CONPARAMETRO. Tax values
            // default to 0 through isnull, and NROORDEN2 is renamed NROORDEN. The join on EMPRESA
            // drops the parameter row if no company row exists.
            sql = "select (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaivadebe = PLA.codplancuenta) as cuenta1, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaivahaber = PLA.codplancuenta) as cuenta2, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentacompra = PLA.codplancuenta) as cuenta3, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaventa = PLA.codplancuenta) as cuenta4, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaresultado = PLA.codplancuenta) as cuenta5, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentarevaluo = PLA.codplancuenta) as cuenta6, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentadepreciacion = PLA.codplancuenta) as cuenta7, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentadepreacumulada = PLA.codplancuenta) as cuenta8, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentatemporal1 = PLA.codplancuenta) as cuenta9, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentatemporal2 = PLA.codplancuenta) as cuenta10, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentatemporal3 = PLA.codplancuenta) as cuenta11, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentatemporal4 = PLA.codplancuenta) as cuenta12, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaventagravada = PLA.codplancuenta) as cuenta13, (select PLA.numplancuenta from PLANCUENTAS PLA where pa.cuentaventaexenta  = PLA.codplancuenta) as cuenta14, (select rtrim(EMP.DESEMPRESA) from EMPRESA EMP where pa.CODEMPRESA = EMP.codempresa) as empresa, (select rtrim(SUC.DESSUCURSAL) from SUCURSAL SUC where pa.CODSUCURSAL = SUC.codsucursal) as sucursal,  pa.CODMODELO AS CODMODELO, (select rtrim(MOD.DESMODELO) from MODELO MOD where pa.CODMODELO = MOD.codmodelo) as modelo, rtrim(NOMEMPRESA) AS NOMEMPRESA, rtrim(NOMCONTADOR) AS NOMCONTADOR, rtrim(e.nomrepresentante) as NOMREPRESENTANTE, rtrim(e.RUCREPRESENTANTE) as RUCREPRESENTANTE, rtrim(e.nomcontribuyente) as NOMCONTRIBUYENTE, rtrim(e.RUCCONTRIBUYENTE) AS RUCCONTRIBUYENTE, rtrim(RUCCONTADOR) AS RUCCONTADOR, rtrim(INICIO) AS INICIO, rtrim(FIN) AS FIN,  MES, rtrim(ULTIMOASIENTO) AS ULTIMOASIENTO,  isnull(IVA_COMPRAS,0) AS IVA_COMPRAS, isnull(IRE_COMPRAS,0) AS IRE_COMPRAS, isnull(IRP_RSP_COMPRAS,0) AS IRP_RSP_COMPRAS, isnull(NOIMPUTA_COMPRAS,0) AS NOIMPUTA_COMPRAS, isnull(IVA_VENTAS,0) AS IVA_VENTAS, isnull(IRE_VENTAS,0) AS IRE_VENTAS, isnull(IRP_RSP_VENTAS,0) AS IRP_RSP_VENTAS, isnull(NOIMPUTA_VENTAS,0) AS NOIMPUTA_VENTAS, rtrim(FORMULARIONRO) AS FORMULARIONRO, rtrim(NROORDEN2) AS NROORDEN from conparametro PA, empresa e where pa.codempresa = " + Conversions.ToString(codigo_de_empresa) + " and e.codempresa = pa.codempresa";

            da = new SqlDataAdapter();
            da = new SqlDataAdapter(sql,
                                    cnn);
            ds = new DataSet();
            // Fill runs the whole query on the open connection. The DataSet is also kept in the ds
            // field until the next call replaces it.
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        #endregion DsRecuperarRegistroDetallado

        #region SqlDataReader nuevo BuscarParametro
        /// <summary>
        /// Returns a live reader over the company's parameter row. The caller owns it and must
        /// close or dispose it to release the connection.
        /// </summary>
        public SqlDataReader BuscarParametro(long Codigo_Empresa)
        {
            // A new ABD replaces the one built in the constructor. Abrir is outside the try, so an
            // opening failure throws to the caller.
            ser = new BD.ABD();
            cnn = ser.Abrir();
            sql = "";

            // Text identity columns are passed through ISNULL and RTRIM, so readers get "" instead
            // of DBNull for them. The tax-category columns are not selected here. For company 4
            // the query ends "WHERE CODEMPRESA = 4".
            sql = " SELECT     CODCONPARAMETRO, CUENTAIVADEBE, CUENTAIVAHABER, CUENTACOMPRA, CUENTAVENTA, CUENTARESULTADO, FIN, PERIODOMES, " +
                        " CUENTAREVALUO, CUENTADEPRECIACION, CUENTADEPREACUMULADA, CUENTATEMPORAL1, CUENTATEMPORAL2, CUENTATEMPORAL3, " +
                        " CUENTATEMPORAL4, FORMULARIONRO, NROORDEN2, CODUSUARIO, CODEMPRESA, CODSUCURSAL, CODMODELO, RTRIM(ISNULL(NOMEMPRESA, " +
                        " '')) AS NOMEMPRESA, RTRIM(ISNULL(NOMCONTADOR, '')) AS NOMCONTADOR, RTRIM(ISNULL(RUCREPRESENTANTE, '')) AS RUCREPRESENTANTE, " +
                        " RTRIM(ISNULL(RUCCONTRIBUYENTE, '')) AS RUCCONTRIBUYENTE, RTRIM(ISNULL(RUCCONTADOR, '')) AS RUCCONTADOR, INICIO, MES, FECGRA, " +
                        " ULTIMOASIENTO " +
                        " FROM         CONPARAMETRO WHERE CODEMPRESA = " + Codigo_Empresa + "";
            try
            {

                cmd = new SqlCommand(sql,
                                    cnn);
                // With CloseConnection, closing the reader also closes cnn. That is why this
                // method does not close the connection itself.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
                return dr;
            }
            catch (Exception ex)
            {

            }
            // default is null for SqlDataReader and is reached only when creating or executing the
            // command throws, so callers must check for null before reading.
            return default;
        }
        #endregion SqlDataReader nuevo BuscarParametro
    }
}
