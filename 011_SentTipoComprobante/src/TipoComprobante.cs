/*
 * Writes and reads rows of the TIPOCOMPROBANTE table on SQL Server through a single
 * TipoComprobante class. Insertar, Modificar and Eliminar each call ser.Abrir on the shared
 * connection, start a named ReadCommitted transaction on it, run one statement on the shared
 * command, pass that command to auditoria.InsertarTabla and commit; any exception rolls back and
 * returns false, and ser.Cerrar runs in finally. DsRecorrerCodigo and DsRecorrerDescripcion fill
 * and return the class's own DataTables with no transaction and ignore errors. The connection,
 * command, transaction and tables are instance fields, so calls on one instance must not overlap.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SentTipoComprobante
{
    public class TipoComprobante
    {
        private Funcion.Funcion funcion = new Funcion.Funcion();
        private SentAuditoria.Auditoria auditoria = new SentAuditoria.Auditoria();
        private BD.ABD ser = new BD.ABD();
        private string sql;
        /// <summary>
        /// These two tables are created once per instance and returned by reference; each read call
        /// clears and refills the same object, so a table a caller got earlier changes on the next
        /// call.
        /// </summary>
        private DataTable dtCodigo = new DataTable("CODIGO");
        private DataTable dtDescripcion = new DataTable("DESCRIPCION");
        private SqlDataReader dr;
        private SqlDataAdapter da;
        /// <summary>
        /// One command and one connection serve every method; each method sets cmd.Connection and
        /// clears cmd.Parameters before use, so leftovers from the previous call do not carry over.
        /// </summary>
        private SqlCommand cmd = new SqlCommand();
        private SqlTransaction myTrans;
        private SqlConnection sqlc = new SqlConnection();


        /// <summary>
        /// Maps null, an empty string, or the word NULL in any case with surrounding spaces to
        /// DBNull.Value; any other text is passed through unchanged. For example " null " gives
        /// DBNull, while "0" stays "0".
        /// </summary>
        private static object ValorSql(string valor)
        {
            if (string.IsNullOrEmpty(valor) || string.Equals(valor.Trim(), "NULL", StringComparison.OrdinalIgnoreCase))
                return DBNull.Value;
            return valor;
        }


        public bool Insertar(string codigo, string descripcion,
                            string compras, string ventas,
                            string cobros, string pagos,
                            string inventario, string conventa,
                            string concompra, string NCredito,
                            string NDebito, string otros,
                            string codplancuenta, long codUsuario,
                            long codEmpresa, string codComprobanteSet,
                            int txt)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarTipoComprobante");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;

            // Conversion.Val reads the leading number, so "0", "" and non-numeric text all give 0
            // and become "NULL", which ValorSql later turns into a database NULL for
            // CODPLANCUENTA.
            if (Conversion.Val(codplancuenta) == 0) codplancuenta = "NULL";
            // Each flag holding -1 is stored as 1; for example "-1" becomes "1" while "0" and "1"
            // pass unchanged. These conversions run before the try block, and conventa and
            // concompra get no such mapping.
            if (Conversions.ToDouble(compras) == -1) compras = "1";
            if (Conversions.ToDouble(ventas) == -1) ventas = "1";
            if (Conversions.ToDouble(cobros) == -1) cobros = "1";
            if (Conversions.ToDouble(pagos) == -1) pagos = "1";
            if (Conversions.ToDouble(inventario) == -1) inventario = "1";
            if (Conversions.ToDouble(NCredito) == -1) NCredito = "1";
            if (Conversions.ToDouble(NDebito) == -1) NDebito = "1";
            if (Conversions.ToDouble(otros) == -1) otros = "1";

            try
            {
                sql = "";
                // The new CODCOMPROBANTE is one above the current maximum, computed inside this
                // transaction: with a maximum of 7 the row gets 8, and on an empty table ISNULL
                // turns the NULL maximum into 0, giving 1. codUsuario, codEmpresa and txt are
                // numeric and go into the text as literals.
                sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCOMPROBANTE), 0) + 1 FROM TIPOCOMPROBANTE) "
                    + "INSERT INTO TIPOCOMPROBANTE(CODCOMPROBANTE, NUMTIPOCOMPRO, DESCOMPROBANTE, COMPRAS, VENTAS, COBROS, PAGOS, "
                    + "INVENTARIO, CONVENTAS, CONCOMPRAS, NCREDITO, NDEBITO, OTROS, CODPLANCUENTA, CODUSUARIO, CODEMPRESA, FECGRA, CODCOMPROBANTESET, TXT) "
                    + "VALUES(@CODIGO, @NUMTIPOCOMPRO, @DESCOMPROBANTE, @COMPRAS, @VENTAS, @COBROS, @PAGOS, "
                    + "@INVENTARIO, @CONVENTAS, @CONCOMPRAS, @NCREDITO, @NDEBITO, @OTROS, "
                    + "@CODPLANCUENTA, " + codUsuario + ", " + codEmpresa + ", GETDATE(), @CODCOMPROBANTESET, " + txt + ")";


                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                // A null code or description is sent as an empty string, not as NULL, unlike the
                // fields that go through ValorSql.
                cmd.Parameters.AddWithValue("@NUMTIPOCOMPRO", codigo ?? "");
                cmd.Parameters.AddWithValue("@DESCOMPROBANTE", descripcion ?? "");
                cmd.Parameters.AddWithValue("@COMPRAS", ValorSql(compras));
                cmd.Parameters.AddWithValue("@VENTAS", ValorSql(ventas));
                cmd.Parameters.AddWithValue("@COBROS", ValorSql(cobros));
                cmd.Parameters.AddWithValue("@PAGOS", ValorSql(pagos));
                cmd.Parameters.AddWithValue("@INVENTARIO", ValorSql(inventario));
                cmd.Parameters.AddWithValue("@CONVENTAS", ValorSql(conventa));
                cmd.Parameters.AddWithValue("@CONCOMPRAS", ValorSql(concompra));
                cmd.Parameters.AddWithValue("@NCREDITO", ValorSql(NCredito));
                cmd.Parameters.AddWithValue("@NDEBITO", ValorSql(NDebito));
                cmd.Parameters.AddWithValue("@OTROS", ValorSql(otros));
                cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorSql(codplancuenta));
                cmd.Parameters.AddWithValue("@CODCOMPROBANTESET", ValorSql(codComprobanteSet));
                cmd.ExecuteNonQuery();
                // Parameters are cleared so the audit call receives the command bound to this
                // connection and transaction but carrying no parameters from the insert.
                cmd.Parameters.Clear();

                // The three numeric flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in
                // Eliminar.
                auditoria.InsertarTabla("Tipo de Comprobante", codigo, descripcion,
                                                        1, 0, 0, codUsuario, codEmpresa, cmd);


                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {

                // The exception text is shown before the rollback is attempted.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
                try
                {
                    // Whether the rollback succeeds or throws, the method ends by returning false.
                    myTrans.Rollback("InsertarTipoComprobante");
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
                // Runs on every path, including the early returns inside the catch blocks.
                ser.Cerrar(ref sqlc);
            }


        }


        public bool Modificar(long codigo, string numcodigo, string descripcion,
                            string compras, string ventas,
                            string cobros, string pagos,
                            string inventario, string conventa,
                            string concompra, string NCredito,
                            string NDebito, string otros,
                            string codplancuenta, long codUsuario,
                            long codEmpresa, string CodComprobanteSet,
                            string txt)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarTipoComprobante");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;


            // Same normalization as in Insertar: a zero plan account becomes NULL and each -1 flag
            // becomes 1.
            if (Conversion.Val(codplancuenta) == 0) codplancuenta = "NULL";
            if (Conversions.ToDouble(compras) == -1) compras = "1";
            if (Conversions.ToDouble(ventas) == -1) ventas = "1";
            if (Conversions.ToDouble(cobros) == -1) cobros = "1";
            if (Conversions.ToDouble(pagos) == -1) pagos = "1";
            if (Conversions.ToDouble(inventario) == -1) inventario = "1";
            if (Conversions.ToDouble(NCredito) == -1) NCredito = "1";
            if (Conversions.ToDouble(NDebito) == -1) NDebito = "1";
            if (Conversions.ToDouble(otros) == -1) otros = "1";

            try
            {

                sql = "";
                // NUMTIPOCOMPRO is not changed here; numcodigo is used only for the audit entry.
                // The row is chosen by the numeric codigo, and if no row matches, nothing is
                // updated and the method still commits and returns true.
                sql = "UPDATE TIPOCOMPROBANTE SET DESCOMPROBANTE = @DESCOMPROBANTE, COMPRAS = @COMPRAS, "
                    + "VENTAS = @VENTAS, COBROS = @COBROS, PAGOS = @PAGOS, INVENTARIO = @INVENTARIO, "
                    + "CONVENTAS = @CONVENTAS, CONCOMPRAS = @CONCOMPRAS, NCREDITO = @NCREDITO, "
                    + "NDEBITO = @NDEBITO, OTROS = @OTROS, CODPLANCUENTA = @CODPLANCUENTA, "
                    + "codcomprobanteset = @CODCOMPROBANTESET, txt = @TXT, "
                    + "CODUSUARIO = " + codUsuario + ", FECGRA = GETDATE() WHERE CODCOMPROBANTE = " + codigo + " ";

                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.Parameters.AddWithValue("@DESCOMPROBANTE", descripcion ?? "");
                cmd.Parameters.AddWithValue("@COMPRAS", ValorSql(compras));
                cmd.Parameters.AddWithValue("@VENTAS", ValorSql(ventas));
                cmd.Parameters.AddWithValue("@COBROS", ValorSql(cobros));
                cmd.Parameters.AddWithValue("@PAGOS", ValorSql(pagos));
                cmd.Parameters.AddWithValue("@INVENTARIO", ValorSql(inventario));
                cmd.Parameters.AddWithValue("@CONVENTAS", ValorSql(conventa));
                cmd.Parameters.AddWithValue("@CONCOMPRAS", ValorSql(concompra));
                cmd.Parameters.AddWithValue("@NCREDITO", ValorSql(NCredito));
                cmd.Parameters.AddWithValue("@NDEBITO", ValorSql(NDebito));
                cmd.Parameters.AddWithValue("@OTROS", ValorSql(otros));
                cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorSql(codplancuenta));
                cmd.Parameters.AddWithValue("@CODCOMPROBANTESET", ValorSql(CodComprobanteSet));
                // Unlike Insertar, txt arrives as a string and passes through ValorSql, so an
                // empty value stores NULL.
                cmd.Parameters.AddWithValue("@TXT", ValorSql(txt));
                cmd.ExecuteNonQuery();
                cmd.Parameters.Clear();

                // The audit entry uses numcodigo, the visible number, rather than the internal
                // codigo.
                auditoria.InsertarTabla("Tipo de Comprobante", numcodigo, descripcion,
                                                        0, 1, 0, codUsuario, codEmpresa, cmd);

                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                // Here the rollback comes first; the message is shown only if the rollback
                // succeeded or, after it failed, the transaction's Connection is null.
                try
                {
                    myTrans.Rollback("ModificarTipoComprobante");
                }
                catch (Exception)
                {
                    if (myTrans.Connection != null)
                    {
                        return false;
                    }
                }
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);

                return false;

            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

        }


        public bool Eliminar(long codigo, string numcodigo, string descripcion,
                             long codUsuario, long codEmpresa)
        {
            ser.Abrir(ref sqlc);
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoComprobante");
            cmd.Connection = sqlc;
            cmd.Transaction = myTrans;

            try
            {
                sql = "";
                // If no row has this code the delete affects nothing, and the audit entry is still
                // written and the method returns true.
                sql = "DELETE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = " + codigo + " ";

                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                cmd.ExecuteNonQuery();

                auditoria.InsertarTabla("Tipo de Comprobante", numcodigo, descripcion,
                                                        0, 0, 1, codUsuario, codEmpresa, cmd);

                myTrans.Commit();
                return true;
            }
            catch (Exception)
            {
                try
                {
                    myTrans.Rollback("EliminarTipoComprobante");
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

        }


        public DataTable DsRecorrerCodigo(long codigo)
        {

            // Rows are cleared before the fill, otherwise Fill would append to the previous call's
            // results.
            dtCodigo.Rows.Clear();

            ser.Abrir(ref sqlc);
            sql = "";
            // Despite its name, codigo is matched against CODEMPRESA, so this returns every
            // comprobante code of one company.
            sql = "SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODEMPRESA = " + codigo + "";

            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                da = new SqlDataAdapter(cmd);
                // Fill uses the connection already opened above; an exception is swallowed, so the
                // caller gets whatever rows were loaded, possibly none.
                da.Fill(dtCodigo);
            }
            catch (Exception)
            {
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtCodigo;
        }


        public DataTable DsRecorrerDescripcion(long codigo)
        {

            dtDescripcion.Rows.Clear();

            ser.Abrir(ref sqlc);
            sql = "";
            // Both joins are LEFT OUTER, so a type without a plan account or comprobante set still
            // returns its row, with CODPLANCUENTA and CODCOMPROBANTESET as 0, NUMPLANCUENTA and
            // DESPLANCUENTA as a space, COMPROBANTESET as an empty string, and TXT as 0 when null.
            sql = "SELECT RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, "
                + "TC.COMPRAS AS COMPRAS, TC.VENTAS AS VENTAS, TC.COBROS AS COBROS, TC.PAGOS AS PAGOS, "
                + "TC.INVENTARIO AS INVENTARIO, TC.CONVENTAS AS CONVENTAS, TC.CONCOMPRAS AS CONCOMPRAS, "
                + "TC.NCREDITO AS NCREDITO, TC.NDEBITO AS NDEBITO, TC.OTROS AS OTROS, "
                + "ISNULL(C.CODPLANCUENTA, 0) AS CODPLANCUENTA, ISNULL(RTRIM(C.NUMPLANCUENTA), ' ') AS NUMPLANCUENTA, "
                + "ISNULL(RTRIM(C.DESPLANCUENTA), ' ') AS DESPLANCUENTA, ISNULL(CS.DESCOMPROBANTE,'') AS COMPROBANTESET, ISNULL(CS.CODCOMPROBANTESET,0) AS CODCOMPROBANTESET, ISNULL(TC.TXT, 0) AS TXT "
                + "FROM TIPOCOMPROBANTE TC LEFT OUTER JOIN PLANCUENTAS C ON TC.CODPLANCUENTA = C.CODPLANCUENTA LEFT OUTER JOIN COMPROBANTESET CS ON CS.CODCOMPROBANTESET = tC.CODCOMPROBANTESET WHERE TC.CODCOMPROBANTE = " + codigo + "";

            try
            {
                cmd.Connection = sqlc;
                cmd.CommandText = sql;
                cmd.Parameters.Clear();
                da = new SqlDataAdapter(cmd);
                // The table gets zero rows when no CODCOMPROBANTE matches; its columns are created
                // by the first successful Fill and reused afterwards.
                da.Fill(dtDescripcion);
            }
            catch (Exception)
            {
            }
            finally
            {
                ser.Cerrar(ref sqlc);
            }

            return dtDescripcion;
        }

    }
}
