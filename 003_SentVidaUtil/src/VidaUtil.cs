using System;
using System.Data;

using System.Data.SqlClient;

using BD;
using Funcion;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data.Common;
using System.Globalization;

namespace SentVidaUtil
{
    public class VidaUtil
    {

        // Declaramos las variables de nuestra libreria
        // MAX = Funcion que nos devuelve valores maximos de una tabla
        private string sql;
        /// <summary>
        /// The fields hold per-call state such as the connection, command and transaction, so a
        /// single instance must not be used by concurrent calls.
        /// </summary>
        private BD.ABD ser;
        private Funcion.Funcion max;
        private System.Data.SqlClient.SqlCommand cmd;
        private System.Data.DataSet ds;
        private System.Data.SqlClient.SqlDataReader dr;
        private System.Data.SqlClient.SqlDataAdapter da;
        private System.Data.SqlClient.SqlConnection cnn;
        private System.Data.SqlClient.SqlTransaction myTrans;
        private long codvidautil;
        private DateTime fecha, b;

        // Creamos el constructor de la clase
        public VidaUtil()
        {
            // Instanciamos la conexion a la base de datos
            ser = new BD.ABD();
            // Instanciamos la funcion maxima
            max = new Funcion.Funcion();
        }

        /// <summary>
        /// Returns the new code, or 0 if anything fails inside the try. The code comes from
        /// MaximoMas1 on the same connection before the transaction starts, so it is read outside
        /// the transaction. A result of 0 from that call is changed to 1, which means 0 is never a
        /// valid returned code. The checked cast throws OverflowException inside the try if the
        /// code exceeds int.MaxValue; the catch turns that into a return of 0 after rolling back
        /// the row that was already inserted.
        /// </summary>
        public int Insertar
        (
        int usugra,
        int codempresa,
        string desvidautil,
        int cantidadanho,
        string porcentajeVR)
        {
            // Obtenemos la conexion
            cnn = new System.Data.SqlClient.SqlConnection();
            // Establecemos la conexion con la base de datos
            cnn = ser.Abrir();
            // Creamos el comando Sql
            cmd = cnn.CreateCommand();
            // Removes "." as a thousands separator, then turns the "," decimal mark into "." so
            // the text reaches the database in invariant form. Example: "1.234,5" becomes "1234,5"
            // and then "1234.5". The order matters: swapping the two lines would delete the
            // decimal point as well. A value already written with "." as decimal, such as "12.5",
            // loses the point and becomes "125". A null porcentajeVR throws here, before any
            // transaction is opened.
            porcentajeVR = porcentajeVR.Replace(".", "");
            porcentajeVR = porcentajeVR.Replace(",", ".");
            // Obtenemos el maximo de la tabla mas 1
            codvidautil = max.MaximoMas1("codVidaUtil", "VidaUtil", cnn);
            // Verificamos que el maximo no devuelto por nuestra funcion maximo mas 1
            if (codvidautil == 0)
                codvidautil = 1;
            // Creamos el objeto de tipo fecha con la fecha actual
            b = DateAndTime.Now;
            // Iniciamos la transaccion
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VidaUtilInsertar");
            // Asignamos la transaccion al comando sql
            cmd.Connection = cnn;
            // The command must be enlisted in the transaction. SqlClient refuses to run a command
            // on a connection that has a pending local transaction unless the command carries it.
            cmd.Transaction = myTrans;
            // Control de errores
            try
            {
                // Limpiamos
                sql = "";
                // Armamos la consulta sql
                sql = "INSERT INTO VidaUtil" +
                "(codVidaUtil, DESVIDAUTIL, CODUSUARIO, CODEMPRESA, CANTIDADANHO, FECGRA, PORCENTAJEVALORRESIDUAL)"
                + " VALUES (@codVidaUtil, @desvidautil, @usugra, @codempresa, @cantidadanho, @fecgra, @porcentajeVR)";
                // Asociamos la consulta al comando sql
                cmd.CommandText = sql;
                // Cargamos los parametros de la consulta
                cmd.Parameters.AddWithValue("@codVidaUtil", codvidautil);
                // A null description is stored as an empty string, because AddWithValue with null
                // would leave the parameter without a value and the command would fail.
                cmd.Parameters.AddWithValue("@desvidautil", desvidautil ?? "");
                cmd.Parameters.AddWithValue("@usugra", usugra);
                cmd.Parameters.AddWithValue("@codempresa", codempresa);
                cmd.Parameters.AddWithValue("@cantidadanho", cantidadanho);
                // The date goes in as a DateTime value taken from the current time, so it does
                // not depend on the server's date settings.
                cmd.Parameters.AddWithValue("@fecgra", b);
                cmd.Parameters.AddWithValue("@porcentajeVR", porcentajeVR);
                // Ejecutamos el comando sql
                cmd.ExecuteNonQuery();
                // Realizamos commit de la transaccion
                myTrans.Commit();
                // Devolvemos el maximo numero codigo que almaceno
                return checked((int)codvidautil);
            }
            // Si algo malo ocurre entra en el catch
            catch (Exception e)
            {
                // Rollback a la transaccion
                try
                {
                    // The name must match the one given to BeginTransaction. If the rollback
                    // itself throws a SqlException, the method still returns 0, so callers only
                    // ever see 0 on failure and never an exception from the insert.
                    myTrans.Rollback("VidaUtilInsertar");
                }
                catch (System.Data.SqlClient.SqlException ex)
                {

                    // Both branches end in returning 0, so whether the transaction still has a
                    // connection does not change the result.
                    if (myTrans.Connection != null)
                        return 0;
                }

                // Retornamos cero de error
                return 0;

            }
            finally
            {
                // Runs after the return value is computed, on both success and failure, so the
                // connection opened by ser.Abrir is closed on every path that gets past
                // BeginTransaction.
                cnn.Close(); // Cierra la conexion que se abrira con ABD.
            }
        }

        /// <summary>
        /// The key is trimmed and sent as a string, so SQL Server converts it to the column type. A
        /// null key throws inside the try and yields false. Deleting a code that does not exist
        /// still commits and returns true, because the affected row count is not checked.
        /// </summary>
        public bool Eliminar(string valor_de_la_clave_primaria)
        {
            // Obtenemos la conexion
            cnn = new System.Data.SqlClient.SqlConnection();
            // Establecemos la conexion con la base de datos
            cnn = ser.Abrir();
            // Creamos el comando Sql
            cmd = cnn.CreateCommand();
            // Creamos el objeto de tipo fecha con la fecha actual
            b = DateAndTime.Now;
            // Iniciamos la transaccion
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VidaUtilEliminar");
            // Asignamos la transaccion al comando sql
            cmd.Connection = cnn;
            cmd.Transaction = myTrans;
            // Control de errores
            try
            {
                // Limpiamos
                sql = "";
                // Armamos la consulta sql
                sql = "DELETE FROM VidaUtil WHERE codVidaUtil = @codVidaUtil";
                // Asociamos la consulta al comando sql
                cmd.CommandText = sql;
                // Cargamos los parametros de la consulta
                cmd.Parameters.AddWithValue("@codVidaUtil", valor_de_la_clave_primaria.Trim());
                // Ejecutamos el comando sql
                cmd.ExecuteNonQuery();
                // Realizamos commit de la transaccion
                myTrans.Commit();
                // Devolvemos el verdadero si todo es en orden
                return true;
            }
            // Si algo malo ocurre entra en el catch
            catch (Exception e)
            {
                // Rollback a la transaccion
                try
                {
                    // Mirrors Insertar: any failure, including a failed rollback, ends in
                    // returning false.
                    myTrans.Rollback("VidaUtilEliminar");
                }
                catch (System.Data.SqlClient.SqlException ex)
                {

                    if (myTrans.Connection != null)
                        return false;
                }

                // Retornamos falso de error
                return false;

            }
            finally
            {
                cnn.Close(); // Cierra la conexion que se abrira con ABD.
            }
        }

        /// <summary>
        /// Returns true even when no row has the given code, because the row count from
        /// ExecuteNonQuery is ignored. FECGRA is overwritten with the time of the change.
        /// </summary>
        public bool Modificar
        (
        int codVidaUtil,
        int usugra,
        int codempresa,
        string desvidautil,
        int cantidadanho,
        string porcentajeVR)
        {
            // Obtenemos la conexion
            cnn = new System.Data.SqlClient.SqlConnection();
            // Establecemos la conexion con la base de datos
            cnn = ser.Abrir();
            // Creamos el comando Sql
            cmd = cnn.CreateCommand();
            // Same conversion as in Insertar, again in this order. "10,25" is stored as "10.25",
            // and "2.500" is stored as "2500".
            porcentajeVR = porcentajeVR.Replace(".", "");
            porcentajeVR = porcentajeVR.Replace(",", ".");
            // Creamos el objeto de tipo fecha con la fecha actual
            b = DateAndTime.Now;
            // Iniciamos la transaccion
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "VidaUtilModificar");
            // Asignamos la transaccion al comando sql
            cmd.Connection = cnn;
            cmd.Transaction = myTrans;
            // Control de errores
            try
            {
                // Limpiamos
                sql = "";
                // Armamos la consulta sql
                sql = "UPDATE VidaUtil SET DESVIDAUTIL=@desvidautil, CODUSUARIO=@usugra, CODEMPRESA=@codempresa, CANTIDADANHO = @cantidadanho , FECGRA = @fecgra, PORCENTAJEVALORRESIDUAL = @porcentajeVR WHERE codVidaUtil=@codVidaUtil";
                // Asociamos la consulta al comando sql
                cmd.CommandText = sql;
                // Cargamos los parametros de la consulta
                cmd.Parameters.AddWithValue("@desvidautil", desvidautil ?? "");
                cmd.Parameters.AddWithValue("@usugra", usugra);
                cmd.Parameters.AddWithValue("@codempresa", codempresa);
                cmd.Parameters.AddWithValue("@cantidadanho", cantidadanho);
                cmd.Parameters.AddWithValue("@fecgra", b);
                cmd.Parameters.AddWithValue("@porcentajeVR", porcentajeVR);
                // Parameters are matched by name, so being added last does not affect their
                // binding to the WHERE clause.
                cmd.Parameters.AddWithValue("@codVidaUtil", codVidaUtil);
                // Ejecutamos el comando sql
                cmd.ExecuteNonQuery();
                // Realizamos commit de la transaccion
                myTrans.Commit();
                // Devolvemos verdadero si todo es en orden
                return true;
            }
            // Si algo malo ocurre entra en el catch
            catch (Exception e)
            {
                // Rollback a la transaccion
                try
                {
                    myTrans.Rollback("VidaUtilModificar");
                }
                catch (System.Data.SqlClient.SqlException ex)
                {

                    if (myTrans.Connection != null)
                        return false;
                }

                // Retornamos falso de error
                return false;

            }
            finally
            {
                cnn.Close(); // Cierra la conexion que se abrira con ABD.
            }
        }

        /// <summary>
        /// cod_empresa is a long, so concatenating it into the SQL can only produce digits and a
        /// sign. If Fill throws, Close is skipped and the connection stays open.
        /// </summary>
        public DataSet DsRecorrerCodigo
        (
        long cod_empresa)
        {
            // Obtenemos la conexion
            cnn = new System.Data.SqlClient.SqlConnection();
            //Abrimos una conexion
            cnn = ser.Abrir();
            // Creamos el adaptador
            da = new System.Data.SqlClient.SqlDataAdapter();
            // Asignamos el adaptador con la consulta
            da = new System.Data.SqlClient.SqlDataAdapter("SELECT codVidaUtil FROM VidaUtil WHERE CODEMPRESA = " + cod_empresa + "", cnn);
            // Creamos el dataset
            ds = new System.Data.DataSet();
            // Lenamos el dataset
            da.Fill(ds);
            // Cerramos la conexion
            cnn.Close();
            // Devolvemos el dataset
            return ds;
        }

        /// <summary>
        /// Returns at most the rows matching both the code and the company. PORCENTAJEVALORRESIDUAL
        /// comes back as 0 when it is NULL, and the description has trailing spaces removed. An
        /// unknown code gives a table with no rows, not null.
        /// </summary>
        public DataSet DsRecorrerDescripcion
        (
        long codigo_de_busqueda, long codigo_empresa)
        {
            // Obtenemos la conexion
            cnn = new System.Data.SqlClient.SqlConnection();
            //Abrimos una conexion
            cnn = ser.Abrir();
            // Creamos el adaptador
            da = new System.Data.SqlClient.SqlDataAdapter();
            // Asignamos el adaptador con la consulta
            da = new System.Data.SqlClient.SqlDataAdapter("declare @Empre numeric(9) set @Empre = " + codigo_empresa + " SELECT V.codVidaUtil, rtrim(V.DESVIDAUTIL) as desvidautil, ISNULL(V.PORCENTAJEVALORRESIDUAL, 0) AS PORCENTAJEVALORRESIDUAL, V.CODUSUARIO, V.CODEMPRESA, V.CANTIDADANHO FROM VIDAUTIL V WHERE V.codVidaUtil = " + codigo_de_busqueda + " AND V.CODEMPRESA = @Empre ", cnn);
            // Creamos el dataset
            ds = new System.Data.DataSet();
            // Lenamos el dataset
            da.Fill(ds);
            // Cerramos la conexion
            cnn.Close();
            // Devolvemos el dataset
            return ds;
        }
    }
}
