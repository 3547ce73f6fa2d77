/*
 * Manages branch rows in the SUCURSAL table for one instance of this class. Insertar, Modificar
 * and Eliminar each open the shared connection, start a named ReadCommitted transaction and run
 * their statement through the shared command. They then pass that same command, still bound to the
 * transaction, to auditoria.InsertarTabla and commit only after both calls return. The reader
 * methods reuse the same connection and command and fill either instance-level DataTables or a new
 * DataSet. Every method opens with ser.Abrir and closes in a finally block, and instance-wide
 * fields such as sql, cmd and myTrans are overwritten by each call.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;

namespace SentSucursal
{
    public class Sucursal
    {
        private Funcion.Funcion funcion = new Funcion.Funcion();
        private SentAuditoria.Auditoria auditoria = new SentAuditoria.Auditoria();
        /// <summary>
        /// ser opens and closes sqlc by reference; each public method pairs ser.Abrir at its start
        /// with ser.Cerrar in a finally block.
        /// </summary>
        private BD.ABD ser = new BD.ABD();
        private SqlConnection sqlc = new SqlConnection();
        /// <summary>
        /// One SqlCommand serves every method, each resetting Connection and CommandText; methods
        /// that add parameters clear them again so later string-built queries run without leftover
        /// ones.
        /// </summary>
        private SqlCommand cmd = new SqlCommand();
        private SqlTransaction myTrans;
        private string sql;
        /// <summary>
        /// These tables live as long as the instance and are returned by reference, so a new call
        /// to their reader clears and refills the same table a caller may still hold.
        /// </summary>
        private DataTable dtCodigo = new DataTable("CODIGO");
        private DataTable dtDescripcion = new DataTable("DESCRIPCION");
        private DataTable dtZona = new DataTable("ZONA");

        private SqlDataReader dr;
        private SqlDataAdapter da;
        private DataSet ds;

        public bool Insertar(string codigo, string descripcion, long codzona, string direccion, string telefono, long codUsuario, long codEmpresa)
        {
            bool Resul = false;
            ser.Abrir(ref sqlc);
            // The transaction must exist before it is assigned to cmd below, and its name is the
            // one passed to Rollback in the catch.
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarSucursal");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            try
            {
                sql = "";
                // The new key is computed inside the transaction: with a maximum CODSUCURSAL of 7
                // the row gets 8, and on an empty table ISNULL gives 0 + 1 = 1. UPDLOCK and
                // HOLDLOCK keep the read locked until commit, so another insert waits instead of
                // computing the same maximum.
                sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODSUCURSAL), 0) + 1 FROM SUCURSAL WITH (UPDLOCK, HOLDLOCK)) INSERT INTO SUCURSAL(CODSUCURSAL, NUMSUCURSAL, DESSUCURSAL, CODZONA, DIRECCION, TELEFONO, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @NUMSUCURSAL, @DESSUCURSAL, " + codzona.ToString() + ", @DIRECCION, @TELEFONO, " + codUsuario.ToString() + ", " + codEmpresa.ToString() + ", GETDATE())";
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                // Null text arguments become empty strings, because AddWithValue with a null value
                // would leave the parameter without a usable value.
                cmd.Parameters.AddWithValue("@NUMSUCURSAL", codigo ?? "");
                cmd.Parameters.AddWithValue("@DESSUCURSAL", descripcion ?? "");
                cmd.Parameters.AddWithValue("@DIRECCION", direccion ?? "");
                cmd.Parameters.AddWithValue("@TELEFONO", telefono ?? "");
                cmd.ExecuteNonQuery();
                // The insert parameters are cleared before the audit call so they are not carried
                // into whatever auditoria runs on cmd.
                cmd.Parameters.Clear();
                // The three flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
                // Because cmd still carries myTrans, an exception from the audit call rolls back
                // the insert too.
                auditoria.InsertarTabla("Sucursal", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd);
                myTrans.Commit();
                Resul = true;
            }
            catch (Exception)
            {
                try
                {
                    // Rolls back by the name given to BeginTransaction; if that also throws, the
                    // method still returns false.
                    myTrans.Rollback("InsertarSucursal");
                }
                catch (Exception)
                {
                    if (myTrans.Connection != null)
                    {
                        return false;
                    }
                }
                // Any failure yields false without a message, and the finally block still closes
                // the connection.
                return false;
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return Resul;
        }

        public bool Modificar(long codigo, string numcodigo, string descripcion, long codzona, string direccion, string telefono, long codUsuario, long codEmpresa)
        {
            bool Resul = false;
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSucursal");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            try
            {
                sql = "";
                // Only the description, zone, address, phone, user and timestamp change;
                // NUMSUCURSAL and CODEMPRESA keep their stored values, and numcodigo is used only
                // for the audit row.
                sql = "UPDATE SUCURSAL SET DESSUCURSAL = @DESSUCURSAL, CODZONA = " + codzona.ToString() + ", DIRECCION = @DIRECCION, TELEFONO = @TELEFONO, CODUSUARIO = " + codUsuario.ToString() + ", FECGRA = GETDATE() WHERE CODSUCURSAL = " + codigo.ToString() + "";
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.Parameters.AddWithValue("@DESSUCURSAL", descripcion ?? "");
                cmd.Parameters.AddWithValue("@DIRECCION", direccion ?? "");
                cmd.Parameters.AddWithValue("@TELEFONO", telefono ?? "");
                // The affected-row count is not checked, so a codigo matching no row still writes
                // the audit record, commits and returns true.
                cmd.ExecuteNonQuery();
                cmd.Parameters.Clear();
                auditoria.InsertarTabla("Sucursal", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd);
                myTrans.Commit();
                Resul = true;
            }
            catch (Exception ex)
            {
                try
                {
                    myTrans.Rollback("ModificarSucursal");
                }
                catch (Exception)
                {
                    if (myTrans.Connection != null)
                    {
                        return false;
                    }
                }
                // The exception text is shown only when rollback succeeded, or when rollback
                // failed and the transaction had no connection.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
                return false;
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return Resul;
        }

        public bool Eliminar(long codigo, string numcodigo = "", string descripcion = "", long codUsuario = 0, long codEmpresa = 0)
        {
            bool Resul = false;
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSucursal");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;
            try
            {
                sql = "";
                // Rows are matched by CODSUCURSAL alone, and an unmatched code still commits and
                // returns true.
                sql = "DELETE FROM SUCURSAL WHERE CODSUCURSAL = " + codigo.ToString() + " ";
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
                // When the optional arguments are omitted, the audit row gets empty strings and 0
                // for user and company.
                auditoria.InsertarTabla("Sucursal", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd);
                myTrans.Commit();
                Resul = true;
            }
            catch (Exception)
            {
                try
                {
                    myTrans.Rollback("EliminarSucursal");
                }
                catch (Exception)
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
                ser.Cerrar(ref sqlc);
            }
            return Resul;
        }

        public DataTable DsRecorrerCodigo(long codigo)
        {
            dtCodigo.Rows.Clear();
            ser.Abrir(ref sqlc);
            sql = "";
            // The argument is a company code: this lists the CODSUCURSAL of every branch in that
            // company.
            sql = "SELECT CODSUCURSAL FROM SUCURSAL WHERE CODEMPRESA = " + codigo.ToString() + "";
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                // Exceptions are swallowed, so a failed query looks the same to the caller as a
                // company with no branches.
                da.Fill(dtCodigo);
            }
            catch (Exception)
            {
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return this.dtCodigo;
        }

        public DataTable DsRecorrerDescripcion(long codigo)
        {
            dtDescripcion.Rows.Clear();
            ser.Abrir(ref sqlc);
            sql = "";
            // The LEFT OUTER JOIN keeps a branch without a zone, which then comes back with
            // CODZONA 0 and DESZONA as a single space. There is no company filter here, only the
            // branch key.
            sql = "SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, ISNULL(S.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.DESZONA),' ') AS DESZONA, RTRIM(S.DIRECCION) AS DIRECCION, RTRIM(S.TELEFONO) AS TELEFONO FROM SUCURSAL S LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA WHERE S.CODSUCURSAL = " + codigo.ToString() + "";
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                da.Fill(dtDescripcion);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return this.dtDescripcion;
        }

        /// <summary>
        /// The branch of the given company as a DataSet (table "Table"), with the zone number
        /// NUMZONA besides CODZONA and DESZONA.
        /// </summary>
        public DataSet DsRecorrerDescripcion(long codigo, long codEmpresa)
        {
            ser.Abrir(ref sqlc);
            sql = "SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, ISNULL(S.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA),' ') AS NUMZONA, ISNULL(RTRIM(Z.DESZONA),' ') AS DESZONA, RTRIM(S.DIRECCION) AS DIRECCION, RTRIM(S.TELEFONO) AS TELEFONO FROM SUCURSAL S LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA WHERE S.CODSUCURSAL = @CODSUCURSAL AND S.CODEMPRESA = @CODEMPRESA";
            ds = new DataSet();
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                // The keys are sent as parameters rather than concatenated into the text.
                cmd.Parameters.AddWithValue("@CODSUCURSAL", codigo);
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa);
                da = new SqlDataAdapter(cmd);
                da.Fill(ds);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
            }
            finally
            {
                // Clearing in finally removes the parameters even after an error, so later methods
                // that build their SQL by concatenation reuse cmd without them.
                cmd.Parameters.Clear();
                ser.Cerrar(ref sqlc);
            }
            // After an error, the message box has been shown and the DataSet created before the
            // try is returned as it stands.
            return ds;
        }

        public DataTable Zona(long codEmpresa)
        {
            dtZona.Rows.Clear();
            ser.Abrir(ref sqlc);
            sql = "";
            // The country, department and city parts of DESCRIPCION sit inside a SQL comment, so
            // the joined tables add no columns and DESCRIPCION is only the trimmed zone name,
            // sorted by DESZONA.
            sql = "SELECT (RTRIM(Z.DESZONA)/*+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)*/) AS DESCRIPCION, Z.CODZONA AS CODIGO FROM ZONA Z LEFT OUTER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD LEFT OUTER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO  LEFT OUTER JOIN PAIS P ON D.CODPAIS = P.CODPAIS WHERE Z.CODEMPRESA = " + codEmpresa.ToString() + " ORDER BY Z.DESZONA";
            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                // Like the other readers, the connection is closed in the finally block.
                da.Fill(dtZona);
            }
            catch (Exception)
            {
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return this.dtZona;
        }

        public DataSet ComBoSucursal(int Codigo_De_Empresa)
        {
            // The DataSet is built anew on each call, and Fill puts the rows in its first table.
            // There is no catch, so database errors reach the caller.
            ser.Abrir(ref sqlc);
            try
            {
                da = new SqlDataAdapter();
                sql = "";
                // Each row carries the key plus the trimmed number and description of one branch
                // of the given company.
                sql = "SELECT CODSUCURSAL, RTRIM(NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(DESSUCURSAL) AS DESSUCURSAL FROM SUCURSAL WHERE CODEMPRESA = " + Codigo_De_Empresa.ToString() + " ";
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                ds = new DataSet();
                da.Fill(ds);
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
            return ds;
        }
    }
}
