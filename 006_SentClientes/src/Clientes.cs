/*
 * Reads and writes customer rows in the CLIENTES table through connections obtained from
 * ser.Abrir(). Each write method follows the same steps: open a connection, start a named
 * ReadCommitted transaction, bind every value as a parameter through ValorTexto or ValorNumero,
 * execute, commit, and close the connection in finally. On failure it rolls back and returns 0 or
 * false. The read methods build their SQL by concatenating numeric codes and fill a DataSet or
 * DataTable. The connection, transaction, SQL text and timestamp live in instance fields that
 * every call overwrites, so two calls running at once on the same instance would share them.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using Microsoft.VisualBasic;
using BD;
using Funcion;

namespace SentClientes
{
    public class Clientes
    {
        /// <summary>
        /// Source of connections: Abrir is called at the start of every method, and dtZona hands
        /// its connection back through Cerrar.
        /// </summary>
        BD.ABD ser;
        /// <summary>
        /// Supplies MaximoMas1, which Insertar uses to compute the next CODCLIENTE.
        /// </summary>
        Funcion.Funcion sentFuncion;
        Funcion.Cadenas sentFuncion2;
        
        /// <summary>
        /// Holds the SQL text of whichever call ran last; each method assigns it before use.
        /// </summary>
        string sql;
        SqlCommand cmd;
        DataSet ds;
        SqlDataReader dr;
        DataTable dt;
        SqlDataAdapter da;
        SqlConnection cnn;
        Funcion.Funcion max;
        SqlTransaction myTrans;
        /// <summary>
        /// Text form of the moment of the last write. Insertar and Modificar bind it to FECGRA.
        /// </summary>
        string strFecha = "";
        DateTime fecha;
        DateTime b;


        /// <summary>
        /// Only creates the helper objects; no connection is opened until a method runs.
        /// </summary>
        public Clientes()
        {
            ser = new BD.ABD();
            sentFuncion = new Funcion.Funcion();
            sentFuncion2 = new Funcion.Cadenas();
            max = new Funcion.Funcion();
        }

        /// <summary>
        /// Turns null into an empty string so every text parameter carries a value. In SqlClient, a
        /// parameter whose Value is null counts as not supplied and makes the command fail.
        /// Example: a null fax is stored as "", and "abc" is stored as "abc".
        /// </summary>
        private static object ValorTexto(string valor)
        {
            return valor ?? "";
        }

        /// <summary>
        /// Turns the marker text "NULL" into DBNull.Value so the column is stored as SQL NULL. Any
        /// other string goes through as text, and SQL Server converts it to the column's type; for
        /// example "1500.50" for LIMCREDITO is converted by the server.
        /// </summary>
        private static object ValorNumero(string valor)
        {
            if (valor == "NULL")
                return DBNull.Value;
            return valor;
        }

        /// <summary>
        /// Inserts one customer with a newly computed CODCLIENTE and returns that code, or 0 when
        /// the insert fails and is rolled back.
        /// </summary>
        public int Insertar(string numcliente, string nombre, string apellido, int usugra, int codempresa, string codplancuenta, string codzona,
            int codcobrador, int codvendedor, int codtipocliente, string numcedula, string ruc, string direccion, string dirEnvio, string telefono, string celular, string fax, string email, string web,
            string limcredito, string fechaingreso, string porcentaje, string observacion, int diasVencimiento, string condicionVenta, string codidentificacion)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            long cod;
            SqlCommand comando = cnn.CreateCommand();
            // The next key is taken from the table on the same connection, before the transaction
            // below is started.
            cod = sentFuncion.MaximoMas1("codcliente", "Clientes", cnn);
            // An empty table gives 0; the first customer is 1, as in the other data classes.
            if (cod == 0)
                cod = 1;

            // A value of "0" or "0.00" means no account and becomes the NULL marker. This
            // conversion runs before the try block, so empty or non-numeric text throws straight
            // to the caller.
            if (Convert.ToDouble(codplancuenta) == 0)
                codplancuenta = "NULL";

            // The current time is turned into text with the current culture. FECGRA therefore gets a
            // string that SQL Server must parse, and that parse depends on the server's date settings.
            b = System.DateTime.Now;
            strFecha = Convert.ToString(b);

            // The transaction is named so that the Rollback call in the catch block can refer to
            // the same name.
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ClientesInsertar");
            // SqlClient rejects a command on a connection with a pending local transaction unless
            // the command is enlisted in it, so both properties are set before executing.
            comando.Connection = cnn;
            comando.Transaction = myTrans;

            //Validacion de los valores null que vienen del form
            if (porcentaje.Trim() == "")
                porcentaje = Convert.ToString(0);
            // Only the exact text "0" counts as no zone; "00" or " 0" are passed to the server
            // unchanged.
            if (codzona == "0")
                codzona = "NULL";
            try
            {
                sql = "";
                sql = "INSERT INTO CLIENTES(CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, CODUSUARIO, " +
                "CODEMPRESA, CODPLANCUENTA, CODZONA, CODCOBRADOR, CODVENDEDOR, CODTIPOCLIENTE, " +
                "NUMCEDULA, RUC, DIRECCION, DIRENVIO, TELEFONO, CELULAR, FAX, EMAIL, WEB, LIMCREDITO, " +
                "FECHAINGRESO, FECGRA, PORCENTAJE, OBSERVACION, DIASVENCIMIENTO, CONDICIONVENTA, CODIDENTIFICACION) " +
                " VALUES (@codcliente, @numcliente, @nombre, @apellido, @codusuario, @codempresa, @codplancuenta, @codzona, " +
                "@codcobrador, @codvendedor, @codtipocliente, @numcedula, @ruc, @direccion, @direnvio, @telefono, @celular, @fax, " +
                "@email, @web, @limcredito, @fechaingreso, @fecgra, @porcentaje, @observacion, @diasvencimiento, @condicionventa, @codidentificacion)";

                comando.CommandText = sql;
                // Cod is a long, so it is bound as a bigint and SQL Server converts it to the
                // column type.
                comando.Parameters.AddWithValue("@codcliente", cod);
                comando.Parameters.AddWithValue("@numcliente", ValorTexto(numcliente));
                comando.Parameters.AddWithValue("@nombre", ValorTexto(nombre));
                comando.Parameters.AddWithValue("@apellido", ValorTexto(apellido));
                comando.Parameters.AddWithValue("@codusuario", usugra);
                comando.Parameters.AddWithValue("@codempresa", codempresa);
                comando.Parameters.AddWithValue("@codplancuenta", ValorNumero(codplancuenta));
                comando.Parameters.AddWithValue("@codzona", ValorNumero(codzona));
                comando.Parameters.AddWithValue("@codcobrador", codcobrador);
                comando.Parameters.AddWithValue("@codvendedor", codvendedor);
                comando.Parameters.AddWithValue("@codtipocliente", codtipocliente);
                comando.Parameters.AddWithValue("@numcedula", ValorTexto(numcedula));
                comando.Parameters.AddWithValue("@ruc", ValorTexto(ruc));
                comando.Parameters.AddWithValue("@direccion", ValorTexto(direccion));
                comando.Parameters.AddWithValue("@direnvio", ValorTexto(dirEnvio));
                comando.Parameters.AddWithValue("@telefono", ValorTexto(telefono));
                comando.Parameters.AddWithValue("@celular", ValorTexto(celular));
                comando.Parameters.AddWithValue("@fax", ValorTexto(fax));
                comando.Parameters.AddWithValue("@email", ValorTexto(email));
                comando.Parameters.AddWithValue("@web", ValorTexto(web));
                // Limcredito stays text, and SQL Server converts it; the marker "NULL" stores
                // NULL.
                comando.Parameters.AddWithValue("@limcredito", ValorNumero(limcredito));
                comando.Parameters.AddWithValue("@fechaingreso", ValorTexto(fechaingreso));
                comando.Parameters.AddWithValue("@fecgra", ValorTexto(strFecha));
                comando.Parameters.AddWithValue("@porcentaje", ValorNumero(porcentaje));
                comando.Parameters.AddWithValue("@observacion", ValorTexto(observacion));
                comando.Parameters.AddWithValue("@diasvencimiento", diasVencimiento);
                comando.Parameters.AddWithValue("@condicionventa", ValorTexto(condicionVenta));
                comando.Parameters.AddWithValue("@codidentificacion", ValorTexto(codidentificacion));
                // The INSERT runs inside the transaction. Nothing becomes visible to other
                // connections until Commit on the next line.
                comando.ExecuteNonQuery();
                myTrans.Commit();
                // The checked cast throws OverflowException when the key exceeds int.MaxValue, so
                // a key of 2147483648 would not be silently truncated.
                return checked((int)cod);
            }
            catch (Exception ex)
            {
                // The full exception text is shown to the user before the rollback; Eliminar and
                // Modificar fail without any message.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
                try
                {

                    // If Rollback itself throws a SqlException, it is caught below and the method
                    // still returns 0. Exceptions of other types from Rollback leave the method.
                    myTrans.Rollback("ClientesInsertar");
                }
                catch (SqlException ex2)
                {
                    if (myTrans.Connection != null)
                    {
                        return 0;
                    }
                }
                return 0;
            }
            finally
            {
                // Runs on every path, including the returns inside try and catch, so the
                // connection opened above is closed.
                cnn.Close();
            }
        }

        /// <summary>
        /// Deletes the customer whose CODCLIENTE matches the trimmed key. It returns true once the
        /// command commits, even when no row matched, since the affected-row count is not checked.
        /// A null key throws inside try, is rolled back and yields false.
        /// </summary>
        public bool Eliminar(string valor_de_la_clave_primaria)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            SqlCommand comando = cnn.CreateCommand();

            b = System.DateTime.Now;
            strFecha = Convert.ToString(b);

            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ClientesEliminar");
            comando.Connection = cnn;
            comando.Transaction = myTrans;
            try
            {
                sql = "";
                sql = "DELETE FROM clientes WHERE codcliente = @codcliente";
                comando.CommandText = sql;
                // The key is bound as text, and the server converts it for the comparison with
                // CODCLIENTE. Example: " 42 " is sent as "42".
                comando.Parameters.AddWithValue("@codcliente", valor_de_la_clave_primaria.Trim());
                comando.ExecuteNonQuery();
                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    // Uses the same name given to BeginTransaction above.
                    myTrans.Rollback("ClientesEliminar");
                }
                catch (SqlException ex2)
                {
                    if (myTrans.Connection != null)
                    {
                        return false;
                    }
                }
                return false;
            }
            finally
            {
                cnn.Close();
            }
        }

        /// <summary>
        /// Rewrites the columns listed in the SET clause for the row whose CODCLIENTE equals
        /// codcliente, stamping FECGRA with the current time. Returns true after commit and false
        /// after a rollback.
        /// </summary>
        public bool Modificar(int codcliente, string numcliente, string nombre, string apellido, int usugra, int codempresa, string codplancuenta, string codzona,
            int codcobrador, int codvendedor, int codtipocliente, string numcedula, string ruc, string direccion, string dirEnvio, string telefono, string celular, string fax, string email, string web,
            string limcredito, string fechaingreso, string porcentaje, string observacion, int diasVencimiento, string condicionVenta, string codidentificacion)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            SqlCommand comando = cnn.CreateCommand();

            b = System.DateTime.Now;
            strFecha = Convert.ToString(b);
            // The transaction starts before the checks below, so the values are normalised while
            // it is already open.
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ClientesModificar");
            comando.Connection = cnn;
            comando.Transaction = myTrans;
            // This conversion sits outside the try block, so a non-numeric account code throws to
            // the caller instead of returning false.
            if (Convert.ToDouble(codplancuenta) == 0)
                codplancuenta = "NULL";
            if (porcentaje.Trim() == "")
                porcentaje = Convert.ToString(0);
            if (codzona == "0")
                codzona = "NULL";
            try
            {
                sql = "";
                sql = "UPDATE CLIENTES SET NOMBRE = @nombre, APELLIDO = @apellido"
                + ", CODUSUARIO = @codusuario"
                + ", CODEMPRESA = @codempresa"
                + ", CODPLANCUENTA = @codplancuenta"
                + ", CODZONA = @codzona, CODCOBRADOR = @codcobrador"
                + ", CODVENDEDOR = @codvendedor, CODTIPOCLIENTE = @codtipocliente"
                + ", NUMCEDULA = @numcedula, RUC = @ruc, DIRECCION = @direccion, DIRENVIO = @direnvio, TELEFONO = @telefono"
                + ", CELULAR = @celular, FAX = @fax, EMAIL = @email, WEB = @web,  LIMCREDITO =  @limcredito, FECHAINGRESO = @fechaingreso, FECGRA = @fecgra, codidentificacion = @codidentificacion"
                 + ",PORCENTAJE = @porcentaje, OBSERVACION = @observacion, DIASVENCIMIENTO = @diasvencimiento"
                 + ", CONDICIONVENTA = @condicionventa WHERE CODCLIENTE = @codcliente";

                comando.CommandText = sql;
                comando.Parameters.AddWithValue("@nombre", ValorTexto(nombre));
                comando.Parameters.AddWithValue("@apellido", ValorTexto(apellido));
                comando.Parameters.AddWithValue("@codusuario", usugra);
                comando.Parameters.AddWithValue("@codempresa", codempresa);
                comando.Parameters.AddWithValue("@codplancuenta", ValorNumero(codplancuenta));
                comando.Parameters.AddWithValue("@codzona", ValorNumero(codzona));
                comando.Parameters.AddWithValue("@codcobrador", codcobrador);
                comando.Parameters.AddWithValue("@codvendedor", codvendedor);
                comando.Parameters.AddWithValue("@codtipocliente", codtipocliente);
                comando.Parameters.AddWithValue("@numcedula", ValorTexto(numcedula));
                comando.Parameters.AddWithValue("@ruc", ValorTexto(ruc));
                comando.Parameters.AddWithValue("@direccion", ValorTexto(direccion));
                comando.Parameters.AddWithValue("@direnvio", ValorTexto(dirEnvio));
                comando.Parameters.AddWithValue("@telefono", ValorTexto(telefono));
                comando.Parameters.AddWithValue("@celular", ValorTexto(celular));
                comando.Parameters.AddWithValue("@fax", ValorTexto(fax));
                comando.Parameters.AddWithValue("@email", ValorTexto(email));
                comando.Parameters.AddWithValue("@web", ValorTexto(web));
                comando.Parameters.AddWithValue("@limcredito", ValorNumero(limcredito));
                comando.Parameters.AddWithValue("@fechaingreso", ValorTexto(fechaingreso));
                comando.Parameters.AddWithValue("@fecgra", ValorTexto(strFecha));
                // Here codidentificacion goes through ValorNumero, so the text "NULL" clears the
                // column on update. Insertar binds the same value with ValorTexto, so there it is
                // stored as text.
                comando.Parameters.AddWithValue("@codidentificacion", ValorNumero(codidentificacion));
                comando.Parameters.AddWithValue("@porcentaje", ValorNumero(porcentaje));
                comando.Parameters.AddWithValue("@observacion", ValorTexto(observacion));
                comando.Parameters.AddWithValue("@diasvencimiento", diasVencimiento);
                comando.Parameters.AddWithValue("@condicionventa", ValorTexto(condicionVenta));
                // Parameters are matched by name, not by position, so binding the key last still
                // fills the WHERE clause.
                comando.Parameters.AddWithValue("@codcliente", codcliente);
                comando.ExecuteNonQuery();
                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    myTrans.Rollback("ClientesModificar");
                }
                catch (SqlException ex2)
                {
                    if (myTrans.Connection != null)
                    {
                        return false;
                    }
                }
                return false;
            }
            finally
            {
                cnn.Close();
            }
        }

        /// <summary>
        /// Returns a DataSet with one table holding the CODCLIENTE of every customer of the
        /// company. The number is concatenated into the SQL, and there is no ORDER BY, so the row
        /// order is whatever the server returns.
        /// </summary>
        public DataSet DsRecorrerCodigo(long CodigoEmpresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            // A long formats as plain digits, so the WHERE clause needs no quotes; for example 7
            // gives CODEMPRESA = 7.
            da = new SqlDataAdapter("SELECT CODCLIENTE FROM CLIENTES WHERE " +
            " CODEMPRESA = " + Convert.ToString(CodigoEmpresa) + "",
             cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }

        public DataSet DsRecorrerDescripcion(long codigo_de_busqueda, long codigo_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            // FECHAINGRESO is formatted with style 103, giving text such as 05/03/2021 in
            // dd/mm/yyyy order, while FECGRA is returned as stored.
            sql = " DECLARE @EMPRE NUMERIC(9) " +
                " SET @EMPRE = " + Convert.ToString(codigo_empresa) + " " +
                " " +
                " SELECT C.CODCLIENTE, C.CODUSUARIO, C.CODEMPRESA, " +
                " ISNULL(C.CODPLANCUENTA, 0) AS CODPLANCUENTA, ISNULL(" +
                " (SELECT RTRIM(PLA.NUMPLANCUENTA) FROM PLANCUENTAS PLA " +
                " WHERE PLA.CODPLANCUENTA = C.CODPLANCUENTA " +
                " AND PLA.CODEMPRESA = @EMPRE), '') AS NUMPLANCUENTA,  " +
                " ISNULL(" +
                " (SELECT RTRIM(PLA.DESPLANCUENTA) FROM PLANCUENTAS PLA" +
                " WHERE PLA.CODPLANCUENTA = C.CODPLANCUENTA " +
                " AND PLA.CODEMPRESA = @EMPRE), '') AS DESPLANCUENTA," +
                " ISNULL(C.CODZONA, 0) AS CODZONA, ISNULL(C.CODIDENTIFICACION, 0) AS CODIDENTIFICACION, ISNULL(" +
                " (SELECT RTRIM(ZO.NUMZONA)  FROM ZONA ZO " +
                " WHERE ZO.CODZONA = C.CODZONA AND ZO.CODEMPRESA = @EMPRE), '') AS NUMZONA," +
                " ISNULL(" +
                " (SELECT RTRIM(ZO.DESZONA) FROM ZONA ZO " +
                " WHERE ZO.CODZONA = C.CODZONA AND ZO.CODEMPRESA = @EMPRE), '') AS DESZONA," +
                " " +
                " ISNULL(C.CODCOBRADOR, 0) AS CODCOBRADOR, " +
                " ISNULL( " +
                " (SELECT RTRIM(CO.NUMCOBRADOR) FROM COBRADOR CO " +
                " WHERE CO.CODCOBRADOR = C.CODCOBRADOR AND CO.CODEMPRESA = @EMPRE), '') AS NUMCOBRADOR," +
                " ISNULL(" +
                " (SELECT RTRIM(CO.DESCOBRADOR) FROM COBRADOR CO " +
                " WHERE CO.CODCOBRADOR = C.CODCOBRADOR AND CO.CODEMPRESA = @EMPRE), '') AS DESCOBRADOR," +
                " " +
                " ISNULL(C.CODVENDEDOR, 0) AS CODVENDEDOR, " +
                " ISNULL((SELECT RTRIM(VE.NUMVENDEDOR) FROM VENDEDOR VE " +
                " WHERE VE.CODVENDEDOR = C.CODVENDEDOR AND VE.CODEMPRESA = @EMPRE), '') AS NUMVENDEDOR, " +
                " ISNULL((SELECT RTRIM(VE.DESVENDEDOR) FROM VENDEDOR VE " +
                " WHERE VE.CODVENDEDOR = C.CODVENDEDOR AND VE.CODEMPRESA = @EMPRE), '') AS DESVENDEDOR, " +
                " " +
                " ISNULL(C.CODTIPOCLIENTE, 0) AS CODTIPOCLIENTE, ISNULL( " +
                " (SELECT RTRIM(TI.NUMTIPOCLIENTE) FROM TIPOCLIENTE TI " +
                " WHERE TI.CODTIPOCLIENTE = C.CODTIPOCLIENTE AND TI.CODEMPRESA = @EMPRE), '') AS NUMTIPOCLIENTE, ISNULL(" +
                " (SELECT RTRIM(TI.DESTIPOCLIENTE) FROM TIPOCLIENTE TI " +
                " WHERE TI.CODTIPOCLIENTE = C.CODTIPOCLIENTE AND TI.CODEMPRESA = @EMPRE), '') AS DESTIPOCLIENTE," +
                " RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(C.NOMBRE) AS NOMBRE, RTRIM(C.APELLIDO) AS APELLIDO, " +
                " RTRIM(C.NUMCEDULA) AS NUMCEDULA, RTRIM(C.RUC) AS RUC, RTRIM(C.DIRECCION) AS DIRECCION, RTRIM(C.DIRENVIO) AS DIRENVIO, RTRIM(C.TELEFONO) AS TELEFONO, " +
                " RTRIM(C.CELULAR) AS CELULAR, RTRIM(C.FAX) AS FAX, RTRIM(C.EMAIL) AS EMAIL, RTRIM(C.WEB) AS WEB, " +
                " C.LIMCREDITO AS LIMCREDITO, RTRIM(CONVERT(VARCHAR(10),C.FECHAINGRESO,103)) AS FECHAINGRESO,  C.FECGRA, C.PORCENTAJE AS PORCENTAJE, " +
                " RTRIM(C.OBSERVACION) AS OBSERVACION, DIASVENCIMIENTO AS DIASVENCIMIENTO, RTRIM(CONDICIONVENTA) AS CONDICIONVENTA" +

                " FROM CLIENTES C " +
                " WHERE C.CODEMPRESA = @EMPRE AND C.CODCLIENTE = " + Convert.ToString(codigo_de_busqueda) + "";
            // Because the SQL fills the company variable before the SELECT, the batch returns a
            // single result set, so the DataSet holds one table.
            da = new SqlDataAdapter(sql, cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }

        /// <summary>
        /// Builds a table named ZONA with DESCRIPCION and CODIGO columns, ordered by zone name, for
        /// the given company. The inner joins leave out any zone that lacks a city, department or
        /// country row. A description reads zone / country / department / city.
        /// </summary>
        public DataTable dtZona(long codEmpresa)
        {
            dt = new DataTable("ZONA");
            cmd = new SqlCommand();
            // The connection is opened outside the try block, so a failure in Abrir reaches the
            // caller rather than the message box.
            cnn = ser.Abrir();
            sql = "";
            sql = "SELECT (RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)) AS DESCRIPCION, Z.CODZONA AS CODIGO FROM ZONA Z" +
                " INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " +
                " INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " +
                " WHERE Z.CODEMPRESA = " + Convert.ToString(codEmpresa) + " ORDER BY Z.DESZONA";

            try
            {
                cmd.Connection = cnn;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                da.Fill(dt);
            }
            catch (Exception ex)
            {
                // On error the user sees the exception, and the table is still returned, possibly
                // empty or partly filled.
                Interaction.MsgBox(ex.ToString());
            }
            finally
            {
                // The connection is passed by reference to Cerrar, so that helper can act on the
                // field itself.
                ser.Cerrar(ref cnn);
            }
            return dt;
        }
    }
}
