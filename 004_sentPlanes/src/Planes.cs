/*
 * Reads and writes lines of the PLANES table through SqlClient. Each public method opens a
 * connection from ser.Abrir, runs one statement or fill, and closes the connection before
 * returning. Insertar takes its new key from max.MaximoMas1. Modificar can link a line to a
 * PLANCUENTAS row and copies that row's NUMPLANCUENTA. The write methods turn any exception into 0
 * or false. The DataSet readers let exceptions reach the caller.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace sentPlanes
{
    public class Planes
    {
        /// <summary>
        /// Source of the connection each method works on; most methods hand it back through Cerrar
        /// after closing it.
        /// </summary>
        BD.ABD ser = new BD.ABD();
        /// <summary>
        /// Used only by Insertar, to compute the next CODPLANCUENTAMOD.
        /// </summary>
        Funcion.Funcion max = new Funcion.Funcion();

        string sql;

        /// <summary>
        /// These fields are replaced on every call, so two calls running at once on one instance
        /// would overwrite each other's connection, command and dataset.
        /// </summary>
        SqlCommand cmd;
        DataSet ds;
        SqlDataReader dr;
        SqlDataAdapter da;
        SqlConnection cnn;

        /// <summary>
        /// Key of the line most recently inserted by this instance.
        /// </summary>
        long codPlanes;

        string strFecha;
        DateTime fecha;

        DateTime b;



        /// <summary>
        /// Inserts one line and returns its new key, or 0 if the insert throws. With the default
        /// "#LINEA" the link columns are written as NULL whatever codplancuenta and numplancuenta
        /// hold, and DESSUBCUENTAMOD is left out.
        /// </summary>
        public long Insertar(int codmodelo, string numplancuentamod, string desplancuentamod, int asentablemod, int nivelcuentamod, long subcuentamod, int usugra,
                             string codplancuenta = "", string numplancuenta = "", string Descripcion_Sub_Cuenta = "#LINEA")
        {

            cnn = new SqlConnection();
            cnn = ser.Abrir();
            // Runs before the try block, so an exception here reaches the caller instead of
            // becoming 0. A result of 0 is raised to 1, so the first line of an empty table gets
            // key 1.
            codPlanes = max.MaximoMas1("CODPLANCUENTAMOD", "PLANES", cnn);
            if (codPlanes == 0)
                codPlanes = 1;

            try
            {
                sql = "";
                // "#LINEA" is a marker meaning no sub-account description, not text to store.
                if (Descripcion_Sub_Cuenta == "#LINEA")
                    sql = "INSERT INTO PLANES(CODPLANCUENTAMOD, CODMODELO, NUMPLANCUENTAMOD, DESPLANCUENTAMOD, TIPOCUENTAMOD, " +
                          "ASENTABLEMOD, NIVELCUENTAMOD, SUBCUENTAMOD, USUGRA, FECGRA,CODPLANCUENTA, NUMPLANCUENTA) " +
                          " VALUES ('" + codPlanes + "', '" + codmodelo + "', @numplancuentamod, @desplancuentamod, 0," +
                          "'" + asentablemod + "', '" + nivelcuentamod + "', '" + subcuentamod + "', '" + usugra + "', GETDATE(), NULL , NULL )";
                else
                    sql = "INSERT INTO PLANES(CODPLANCUENTAMOD, CODMODELO, NUMPLANCUENTAMOD, DESPLANCUENTAMOD, TIPOCUENTAMOD, " +
                          "ASENTABLEMOD, NIVELCUENTAMOD, SUBCUENTAMOD, USUGRA, FECGRA, DESSUBCUENTAMOD, CODPLANCUENTA, NUMPLANCUENTA) " +
                          " VALUES ('" + codPlanes + "', '" + codmodelo + "', @numplancuentamod, @desplancuentamod, 0," +
                          "'" + asentablemod + "', '" + nivelcuentamod + "', '" + subcuentamod + "', '" + usugra + "', GETDATE(), @dessubcuentamod, @codplancuenta, @numplancuenta )";

                cmd = new SqlCommand(sql, cnn);
                // Null text arguments are stored as empty strings instead of NULL.
                cmd.Parameters.AddWithValue("@numplancuentamod", numplancuentamod ?? "");
                cmd.Parameters.AddWithValue("@desplancuentamod", desplancuentamod ?? "");
                // A leading space is added, so "Ventas" is stored as " Ventas".
                cmd.Parameters.AddWithValue("@dessubcuentamod", " " + Descripcion_Sub_Cuenta);
                cmd.Parameters.AddWithValue("@codplancuenta", codplancuenta ?? "");
                cmd.Parameters.AddWithValue("@numplancuenta", numplancuenta ?? "");
                cmd.ExecuteNonQuery();

                // Because 0 is raised to 1 above, a key returned here is never 0, which keeps it
                // apart from the failure value.
                return codPlanes;

            }
            catch (Exception ex)
            {
                // Any failure, such as a duplicate key, gives 0, and the reserved key is not kept.
                return 0;
            }
            finally
            {
                // Runs on success and on failure alike, so the connection is closed on every path
                // through the try block.
                cnn.Close();
                ser.Cerrar(ref cnn);
            }

        }

        /// <summary>
        /// Deletes the line with the trimmed key and returns true once the statement runs, even
        /// when no row matched. A null key throws inside the try block and returns false.
        /// </summary>
        public bool Eliminar(string valor_de_la_clave_primaria)
        {

            cnn = ser.Abrir();

            sql = "";
            try
            {
                sql = "DELETE FROM PLANES WHERE CODPLANCUENTAMOD = @clave";
                cmd = new SqlCommand(sql, cnn);
                cmd.Parameters.AddWithValue("@clave", valor_de_la_clave_primaria.Trim());
                cmd.ExecuteNonQuery();

                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
            finally
            {
                cnn.Close();
                ser.Cerrar(ref cnn);
            }


        }

        /// <summary>
        /// Updates a model line without touching its link: the stored chart account is read and
        /// passed on, so a linked line stays linked and an unlinked one stays NULL.
        /// </summary>
        public bool Modificar(long codcuenta, int codmodelo, string numplancuentamod, string desplancuentamod, int asentablemod, int nivelcuentamod, long subcuentamod, int usugra, string Descripcion_Sub_Cuenta)
        {
            // Uses a connection of its own that is closed before the second overload opens another
            // one.
            cnn = ser.Abrir();
            cmd = new SqlCommand("SELECT CODPLANCUENTA FROM PLANES WHERE CODPLANCUENTAMOD = @clave", cnn);
            cmd.Parameters.AddWithValue("@clave", codcuenta);
            object enlace = cmd.ExecuteScalar();
            cnn.Close();
            ser.Cerrar(ref cnn);
            // A missing or NULL stored link is passed as "", which the second overload turns back
            // into a database null. For example, a stored 'A12' is passed on as "A12".
            return Modificar(codcuenta, codmodelo, numplancuentamod, desplancuentamod, asentablemod, nivelcuentamod, subcuentamod, usugra, enlace == null || enlace is DBNull ? "" : Conversions.ToString(enlace), "", Descripcion_Sub_Cuenta);
        }

        /// <summary>
        /// Rewrites every column of the line keyed by codcuenta. With "#LINEA", DESSUBCUENTAMOD is
        /// left unchanged; otherwise it is set to the description with no leading space added.
        /// </summary>
        public bool Modificar(long codcuenta, int codmodelo, string numplancuentamod, string desplancuentamod, int asentablemod, int nivelcuentamod, long subcuentamod, int usugra, string codplancuenta, string numplancuenta, string Descripcion_Sub_Cuenta = "#LINEA")
        {

            // An empty link is marked "NULL" and sent below as a database null.
            if (string.IsNullOrEmpty(codplancuenta))
                codplancuenta = "NULL";

            cnn = new SqlConnection();
            cnn = ser.Abrir();

            // The current time, turned into text under the current culture.
            b = DateAndTime.Now;
            strFecha = Conversions.ToString(b);

            try
            {
                sql = "";
                if (Descripcion_Sub_Cuenta == "#LINEA")
                {
                    // Each numeric value gets a trailing space inside its quotes, e.g.
                    // ASENTABLEMOD = '1 '. NUMPLANCUENTA is taken from the PLANCUENTAS row whose
                    // code equals @codplancuentasub, and it becomes NULL when no row matches or
                    // the link is null.
                    sql = "UPDATE PLANES SET CODPLANCUENTAMOD='" + codcuenta + "', CODMODELO = '" + codmodelo + "', NUMPLANCUENTAMOD = @numplancuentamod, " +
                          "DESPLANCUENTAMOD = @desplancuentamod,  ASENTABLEMOD = '" + asentablemod + " ', NIVELCUENTAMOD = '" + nivelcuentamod + " ' ,  " +
                          "SUBCUENTAMOD = '" + subcuentamod + " ',  USUGRA = '" + usugra + " ',CODPLANCUENTA = @codplancuenta, " +
                          "NUMPLANCUENTA = (SELECT NUMPLANCUENTA FROM PLANCUENTAS WHERE CODPLANCUENTA = @codplancuentasub) , " +
                          "FECGRA = GETDATE() WHERE CODPLANCUENTAMOD ='" + codcuenta + "'";
                }
                else
                    sql = "UPDATE PLANES SET CODPLANCUENTAMOD='" + codcuenta + "', CODMODELO = '" + codmodelo + "', NUMPLANCUENTAMOD = @numplancuentamod, " +
                    "DESPLANCUENTAMOD = @desplancuentamod,  ASENTABLEMOD = '" + asentablemod + " ', NIVELCUENTAMOD = '" + nivelcuentamod + " ' ,  " +
                    "SUBCUENTAMOD = '" + subcuentamod + " ',  USUGRA = '" + usugra + " ',CODPLANCUENTA = @codplancuenta, " +
                    "NUMPLANCUENTA = (SELECT NUMPLANCUENTA FROM PLANCUENTAS WHERE CODPLANCUENTA = @codplancuentasub) ,  " +
                    "FECGRA = GETDATE(), DESSUBCUENTAMOD = @dessubcuentamod WHERE CODPLANCUENTAMOD ='" + codcuenta + "'";

                cmd = new SqlCommand(sql, cnn);
                // A trailing space is appended, so "1.1" is sent as "1.1 ".
                cmd.Parameters.AddWithValue("@numplancuentamod", numplancuentamod + " ");
                cmd.Parameters.AddWithValue("@desplancuentamod", desplancuentamod + " ");
                // Both the "NULL" marker set above and a caller-supplied "NULL" become a database
                // null. For any other link "A12", @codplancuenta is "A12 " and @codplancuentasub
                // is " A12 ".
                cmd.Parameters.AddWithValue("@codplancuenta", codplancuenta == "NULL" ? (object)DBNull.Value : codplancuenta + " ");
                cmd.Parameters.AddWithValue("@codplancuentasub", codplancuenta == "NULL" ? (object)DBNull.Value : " " + codplancuenta + " ");
                cmd.Parameters.AddWithValue("@dessubcuentamod", Descripcion_Sub_Cuenta ?? "");
                cmd.ExecuteNonQuery();

                return true;

            }
            catch (Exception ex)
            {
                // Any failure returns false and leaves the row as it was.
                return false;
            }
            finally
            {
                cnn.Close();
                ser.Cerrar(ref cnn);
            }

        }

        /// <summary>
        /// Returns every MODELO row with its description right-trimmed, in one table, for filling a
        /// model picker.
        /// </summary>
        public DataSet ComBoBoxModelo()
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT CODMODELO, rtrim(DESMODELO) as DESMODELO FROM MODELO", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            ser.Cerrar(ref cnn);
            return ds;
        }

        /// <summary>
        /// Returns only the keys of the lines that belong to one model. The number is written
        /// straight into the statement as a numeric literal.
        /// </summary>
        public DataSet DsRecorrerCodigo(long Codigo_de_Modelo)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT CODPLANCUENTAMOD FROM PLANES WHERE CODMODELO = " + Codigo_de_Modelo + "", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            ser.Cerrar(ref cnn);
            return ds;
        }

        /// <summary>
        /// Returns one line with every column passed through RTRIM, so the values come back as
        /// text. FECGRA, for example, arrives as the server's string form of the date.
        /// </summary>
        public DataSet DsRecorrerDescripcion(long codigo_de_busqueda)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            sql = "";
            sql = "SELECT RTRIM(CODPLANCUENTAMOD) as CODPLANCUENTAMOD, " +
                  " RTRIM(CODMODELO) as CODMODELO, " +
                  " RTRIM(NUMPLANCUENTAMOD) as NUMPLANCUENTAMOD, " +
                  " RTRIM(DESPLANCUENTAMOD) as DESPLANCUENTAMOD, " +
                  " RTRIM(TIPOCUENTAMOD) as TIPOCUENTAMOD, " +
                  " RTRIM(ASENTABLEMOD) as ASENTABLEMOD, " +
                  " RTRIM(NIVELCUENTAMOD) as NIVELCUENTAMOD, " +
                  " RTRIM(SUBCUENTAMOD) as SUBCUENTAMOD, " +
                  " RTRIM(DESSUBCUENTAMOD) as DESSUBCUENTAMOD, " +
                  " RTRIM(USUGRA) as USUGRA, " +
                  " RTRIM(FECGRA) as FECGRA " +
                  " FROM PLANES WHERE CODPLANCUENTAMOD = " + codigo_de_busqueda + "";
            da = new SqlDataAdapter(sql, cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }

        /// <summary>
        /// Returns all columns of the lines linked to the given CODPLANCUENTA, which is the link
        /// Modificar sets.
        /// </summary>
        public DataSet DsRecorrerPlanes(long Codigocoplancuenta)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT * FROM PLANES WHERE CODPLANCUENTA = " + Codigocoplancuenta + " ", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            ser.Cerrar(ref cnn);
            return ds;
        }
        

    }
}
