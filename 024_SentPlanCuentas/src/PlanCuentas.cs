/*
 * Keeps the PLANCUENTAS table up to date and reads it back. Insertar, Modificar and Eliminar each
 * open sqlc through ser.Abrir, run their statement inside a named ReadCommitted transaction, write
 * an audit row through the same command so it commits or rolls back with the change, and close the
 * connection in finally. The read methods fill a DataTable owned by the instance and return that
 * same object. Every method reuses the command, connection, transaction and sql fields of one
 * instance, so each call overwrites what the previous call left there.
 */
using System;
using System.Data;
using Microsoft.VisualBasic;
using System.Data.SqlClient;
using Funcion;
using BD;
using SentAuditoria;

namespace SentPlanCuentas
{
    public class PlanCuentas
    {
        Funcion.Funcion funcion;
        SentAuditoria.Auditoria auditoria;

        /// <summary>
        /// ser receives sqlc by reference to open it before work and close it afterwards.
        /// </summary>
        BD.ABD ser;
        SqlConnection sqlc;
        SqlCommand cmd;
        /// <summary>
        /// myTrans is replaced by each write method and is used only within that call.
        /// </summary>
        SqlTransaction myTrans;

        string sql;
        /// <summary>
        /// Each read method has its own table, which it clears, refills and returns as the same
        /// instance.
        /// </summary>
        System.Data.DataTable dtCodigo;
        System.Data.DataTable dtDescripcion;
        System.Data.DataTable dtDatos;

        SqlDataReader dr;
        SqlDataAdapter da;
        
        int auxdecimal;

        #region Constructor
        /// <summary>
        /// sqlc is created empty here and is only used after ser.Abrir has handled it.
        /// </summary>
        public PlanCuentas()
        {
            funcion = new Funcion.Funcion();
            auditoria = new Auditoria();
            ser = new ABD();
            dtCodigo = new DataTable("CODIGO");
            dtDescripcion = new DataTable("DESCRIPCION");
            dtDatos = new DataTable("DATOS");
            cmd = new SqlCommand();
            sqlc = new SqlConnection();
        }
        #endregion

        #region Insertar
        /// <summary>
        /// Returns true only after both the insert and the audit row commit, and false if either
        /// throws. Abrir and BeginTransaction run before the try, so an error there reaches the
        /// caller as an exception rather than false.
        /// </summary>
        public bool Insertar(string codigo, string descripcion, string nivelCuenta, int asentable, long codSucursal, long codUsuario, long codEmpresa)
        {
            ser.Abrir(ref sqlc);
            // The transaction name given here is the one passed to Rollback in the catch block.
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPlanCuenta");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;

            try
            {
                sql = "";
                // The new key is computed in the same batch as the insert: with no rows it is 0 +
                // 1 = 1, and with a highest key of 41 it is 42. TIPOCUENTA is fixed at 0,
                // SUBCUENTA at '0', and FECGRA takes the server's current time.
                sql = "DECLARE @CODIGO AS NUMERIC(18) " +
                    "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANCUENTA), 0) + 1 FROM PLANCUENTAS) " +
                    "INSERT INTO PLANCUENTAS(CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, NIVELCUENTA, TIPOCUENTA, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, SUBCUENTA) " +
                    "VALUES(@CODIGO, @NUMPLANCUENTA, @DESPLANCUENTA, " +
                    "" + asentable + ", @NIVELCUENTA,0 ," + codSucursal + ", " +
                    "" + codUsuario + ", " + codEmpresa + ", GETDATE(),'0')";

                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                // A null code, description or level is stored as an empty string.
                cmd.Parameters.AddWithValue("@NUMPLANCUENTA", codigo ?? "");
                cmd.Parameters.AddWithValue("@DESPLANCUENTA", descripcion ?? "");
                cmd.Parameters.AddWithValue("@NIVELCUENTA", nivelCuenta ?? "");
                cmd.ExecuteNonQuery();
                // Clearing here means the audit call receives the shared command without these
                // three parameters.
                cmd.Parameters.Clear();

                // The audit row runs on cmd, so it belongs to myTrans. Its three flags are 1,0,0
                // here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
                auditoria.InsertarTabla("Plan de Cuentas", codigo, descripcion + " Nivel = " + nivelCuenta, 1, 0, 0, codUsuario, codEmpresa, cmd);

                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                // A failing rollback is caught as well, so the method still returns false.
                try
                {
                    myTrans.Rollback("InsertarPlanCuenta");
                }
                catch (Exception)
                {
                    if (myTrans.Connection == null) { return false; }
                }
                return false;
            }
            finally
            {
                // Runs on success and on failure, so the connection is closed either way.
                ser.Cerrar(ref sqlc);
            }
        }
        #endregion

        #region Modificar
        /// <summary>
        /// Updates the row whose CODPLANCUENTA equals codigo. codEmpresa is not part of the UPDATE
        /// and only reaches the audit row.
        /// </summary>
        public bool Modificar(long codigo, string numPlanCuenta, string descripcion, string nivelCuenta, int asentable, long codSucursal, long codUsuario, long codEmpresa)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPlanCuenta");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;

            try
            {
                sql = "";
                sql = "UPDATE PLANCUENTAS SET NUMPLANCUENTA = @NUMPLANCUENTA, DESPLANCUENTA = @DESPLANCUENTA, " +
                    "NIVELCUENTA = @NIVELCUENTA, ASENTABLE = " + asentable + ", CODUSUARIO = " + codUsuario + ", CODSUCURSAL = " + codSucursal + ", FECGRA = GETDATE() " +
                    "WHERE CODPLANCUENTA = " + codigo + "";

                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.Parameters.AddWithValue("@NUMPLANCUENTA", numPlanCuenta ?? "");
                cmd.Parameters.AddWithValue("@DESPLANCUENTA", descripcion ?? "");
                cmd.Parameters.AddWithValue("@NIVELCUENTA", nivelCuenta ?? "");
                cmd.ExecuteNonQuery();
                cmd.Parameters.Clear();

                // The numeric key is passed to the audit as text. Insertar passes the account
                // number instead.
                auditoria.InsertarTabla("Plan de Cuentas", codigo.ToString(), descripcion + " Nivel = " + nivelCuenta, 0, 1, 0, codUsuario, codEmpresa, cmd);

                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    myTrans.Rollback("ModificarPlanCuenta");
                }
                catch (Exception ex2)
                {
                    if (myTrans.Connection != null) { return false; }
                }

                // Unlike Insertar and Eliminar, this path shows the full exception text in a modal
                // message box before returning false.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
                return false;
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
        }
        #endregion

        #region Eliminar
        /// <summary>
        /// Only codigo is used by the DELETE. The description and level are used only for the audit
        /// text.
        /// </summary>
        public bool Eliminar(long codigo, string numPlanCuenta, string descripcion, string nivelCuenta, int asentable, long codSucursal, long codUsuario, long codEmpresa)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPlanCuentas");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;

            try
            {
                sql = "";
                // The same shared command carries the delete and then the audit insert, both under
                // myTrans.
                sql = "DELETE FROM PLANCUENTAS WHERE CODPLANCUENTA = " + codigo + " ";

                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.ExecuteNonQuery();

                auditoria.InsertarTabla("Plan de Cuentas", codigo.ToString(), descripcion + " Nivel = " + nivelCuenta, 0, 0, 1, codUsuario, codEmpresa, cmd);

                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    myTrans.Rollback("EliminarPlanCuentas");
                }
                catch (Exception ex2)
                {
                    if (myTrans.Connection == null) { return false; }
                }
                return false;
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }
        }
        #endregion

        #region Recorrer
        /// <summary>
        /// The parameter is compared with CODEMPRESA, so this returns every account key of one
        /// company.
        /// </summary>
        public DataTable DsRecorrerCodigo(long codigo)
        {
            // Clearing first means a failed query returns an empty table rather than rows from the
            // last call.
            dtCodigo.Rows.Clear();
            ser.Abrir(ref sqlc);

            sql = "";
            sql = "SELECT CODPLANCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = " + codigo + "";

            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                // A new adapter wraps the shared command each time. Fill adds the selected rows to
                // dtCodigo.
                da = new SqlDataAdapter(cmd);
                da.Fill(dtCodigo);
            }
            catch (Exception ex)
            {

            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtCodigo;
        }

        /// <summary>
        /// Looks up a single account by its CODPLANCUENTA key. RTRIM strips trailing blanks from
        /// the number and description.
        /// </summary>
        public DataTable DsRecorrerDescripcion(long codigo)
        {
            // If the query throws, the caller gets this emptied table back, because the catch
            // block does nothing.
            dtDescripcion.Rows.Clear();
            ser.Abrir(ref sqlc);

            sql = "";
            sql = "SELECT RTRIM(NUMPLANCUENTA) AS NUMPLANCUENTA, RTRIM(DESPLANCUENTA) AS DESPLANCUENTA, NIVELCUENTA, ASENTABLE FROM PLANCUENTAS WHERE CODPLANCUENTA = " + codigo + "";

            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                da = new SqlDataAdapter(cmd);
                da.Fill(dtDescripcion);

            }
            catch (Exception ex)
            {

            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtDescripcion;
        }
        #endregion

        #region Datos
        /// <summary>
        /// dtDatos is cleared and refilled on each call, so callers holding an earlier result
        /// see it change.
        /// </summary>
        public DataTable DatosPlanCuentas(long codEmpresa)
        {
            dtDatos.Rows.Clear();
            ser.Abrir(ref sqlc);

            sql = "";
            // A null DESSUBCUENTA comes back as a single space, so the column never holds null in
            // the result.
            sql = "SELECT CODPLANCUENTA, RTRIM(NUMPLANCUENTA) AS NUMPLANCUENTA, RTRIM(DESPLANCUENTA) AS DESPLANCUENTA, TIPOCUENTA, " +
                    "ASENTABLE, NIVELCUENTA, SUBCUENTA, ISNULL(DESSUBCUENTA, ' ') AS DESSUBCUENTA " +
                    " FROM PLANCUENTAS WHERE CODEMPRESA = " + codEmpresa + "";

            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                da = new SqlDataAdapter(cmd);
                // The rows are filtered only by company. An error leaves dtDatos empty, since it
                // was cleared before the query.
                da.Fill(dtDatos);
            }
            catch (Exception ex)
            {

            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtDatos;
        }
        #endregion
    }
}
