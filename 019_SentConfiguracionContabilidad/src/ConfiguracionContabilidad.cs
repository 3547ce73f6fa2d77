/*
 * Reads and maintains accounting configuration rows in CONPARAMETRO, plus the MODELO list they
 * refer to, for the SQL Server database reached through ser. Every method opens the single shared
 * connection, runs one statement on the single shared command, and closes it in a finally block.
 * Writes run inside a named ReadCommitted transaction that is committed on success and rolled back
 * by name on failure, and the method then returns false. Reads refill one of three cached
 * DataTables, so an instance must not serve overlapping calls.
 */
using System;

namespace SentConfiguracionContabilidad
{
	public class ConfiguracionContabilidad
	{
		/// <summary>
		/// The connection, command, transaction, adapter and SQL text fields are reused by every
		/// method rather than created per call.
		/// </summary>
		private  Funcion.Funcion funcion;
		private  SentAuditoria.Auditoria auditoria;
		private BD.ABD ser;
		private  System.Data.SqlClient.SqlConnection sqlc;
		private  System.Data.SqlClient.SqlCommand cmd;
		private  System.Data.SqlClient.SqlTransaction myTrans;

		private  string sql;
		private  System.Data.DataTable dtCodigo;
		private  System.Data.DataTable dtDescripcion;
		private  System.Data.DataTable dtModelo;
		private  System.Data.SqlClient.SqlDataReader dr;
		private  System.Data.SqlClient.SqlDataAdapter da;


		public ConfiguracionContabilidad()
		{
			funcion = new Funcion.Funcion();
			auditoria = new SentAuditoria.Auditoria();
			ser = new BD.ABD();
			// Each query method clears and refills the same table object, so a table returned
			// earlier is emptied and replaced by the next call to that method.
			dtCodigo = new System.Data.DataTable("CODIGO");
			dtDescripcion = new System.Data.DataTable("DESCRIPCION");
			dtModelo = new System.Data.DataTable("MODELO");
			cmd = new System.Data.SqlClient.SqlCommand();
			sqlc = new System.Data.SqlClient.SqlConnection();
		}

		public bool Insertar(string modeloCuenta, string inicioPeriodo, string finPeriodo, string formatoCuenta, string nroFormulario, string nroOrden, string mesTrabajo, long codUsuario, long codEmpresa)
		{
			ser.Abrir(ref  sqlc);
			myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "InsertarConfigConta");
			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;
			try
			{
				sql = "";
				// The new key is computed in the same batch as the insert: with a current maximum
				// of 7 the row gets 8, and on an empty table ISNULL turns the NULL maximum into 0,
				// so the row gets 1. The user and company codes are written into the text, and the
				// other values are sent as parameters.
				sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCONPARAMETRO), 0) + 1 FROM CONPARAMETRO) INSERT INTO CONPARAMETRO(CODCONPARAMETRO, CODMODELO, INICIO, FIN, FORMATOCUENTA, FORMULARIONRO, NROORDEN2, MES, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(@CODIGO, @CODMODELO, @INICIO, @FIN, @FORMATOCUENTA,  @FORMULARIONRO, @NROORDEN2, @MES, " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codUsuario) + ", " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codEmpresa) + ", GETDATE())";
				cmd.CommandText = sql;
				// Clearing first drops any parameters left on the shared command by an earlier
				// call, so AddWithValue does not add a duplicate name.
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@CODMODELO", modeloCuenta);
				cmd.Parameters.AddWithValue("@INICIO", inicioPeriodo);
				cmd.Parameters.AddWithValue("@FIN", finPeriodo);
				cmd.Parameters.AddWithValue("@FORMATOCUENTA", formatoCuenta);
				cmd.Parameters.AddWithValue("@FORMULARIONRO", nroFormulario);
				cmd.Parameters.AddWithValue("@NROORDEN2", nroOrden);
				cmd.Parameters.AddWithValue("@MES", mesTrabajo);
				cmd.ExecuteNonQuery();
				cmd.Parameters.Clear();
				myTrans.Commit();
				return true;
			}
			catch (Exception ex)
			{
				try
				{
					// Unlike Modificar and Eliminar, no audit row is written here. The message box
					// only appears if the rollback itself succeeds.
					myTrans.Rollback("InsertarConfigConta");
					Microsoft.VisualBasic.Interaction.MsgBox(ex, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				}
				catch (Exception ex2)
				{
					// Both branches return false, so a failed rollback also ends in false.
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

		public bool Modificar(long codigo, string modeloCuenta, string inicioPeriodo, string finPeriodo, string formatoCuenta, string nroFormulario, string nroOrden, string mesTrabajo, long codUsuario, long codEmpresa)
		{
			ser.Abrir(ref  sqlc);
			myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "ModificarConfigConta");
			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;
			try
			{
				sql = "";
				// Only the user code and the timestamp are changed besides the parameter fields.
				// CODEMPRESA is left as it was, and codEmpresa is used only for the audit entry.
				sql = "UPDATE CONPARAMETRO SET CODMODELO = @CODMODELO ,  INICIO = @INICIO, FIN = @FIN, FORMATOCUENTA = @FORMATOCUENTA, FORMULARIONRO = @FORMULARIONRO, NROORDEN2 = @NROORDEN2, MES = @MES, CODUSUARIO = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codUsuario) + ", FECGRA = GETDATE() WHERE CODCONPARAMETRO = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codigo) + "";
				cmd.CommandText = sql;
				cmd.Parameters.Clear();
				cmd.Parameters.AddWithValue("@CODMODELO", modeloCuenta);
				cmd.Parameters.AddWithValue("@INICIO", inicioPeriodo);
				cmd.Parameters.AddWithValue("@FIN", finPeriodo);
				cmd.Parameters.AddWithValue("@FORMATOCUENTA", formatoCuenta);
				cmd.Parameters.AddWithValue("@FORMULARIONRO", nroFormulario);
				cmd.Parameters.AddWithValue("@NROORDEN2", nroOrden);
				cmd.Parameters.AddWithValue("@MES", mesTrabajo);
				cmd.ExecuteNonQuery();
				cmd.Parameters.Clear();
				// The audit call gets cmd, which still carries this connection and transaction, so
				// it runs before the commit that follows.
				auditoria.InsertarTabla("Configuración de Contabilidad", "Formato Cuenta = " + formatoCuenta + " ", "Inicio del Periodo = " + inicioPeriodo + "  Fin del Periodo = " + finPeriodo, 0, 1, 0, codUsuario, codEmpresa, cmd);
				myTrans.Commit();
				return true;
			}
			catch (Exception ex)
			{
				try
				{
					myTrans.Rollback("ModificarConfigConta");
				}
				catch (Exception ex2)
				{
					if (myTrans.Connection != null)
					{
						return false;
					}
				}
				// This is reached after a successful rollback, or after a failed one when the
				// transaction no longer has a connection.
				Microsoft.VisualBasic.Interaction.MsgBox(ex.ToString(), Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}

		public bool Eliminar(long codigo, string modeloCuenta, string inicioPeriodo, string finPeriodo, string formatoCuenta, string nroFormulario, string nroOrden, string mesTrabajo, long codUsuario, long codEmpresa)
		{
			ser.Abrir(ref  sqlc);
			myTrans = sqlc.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "EliminarConfigConta");
			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;
			try
			{
				sql = "";
				// Only codigo selects the row. The remaining arguments exist only to build the
				// audit text below.
				sql = "DELETE FROM CONPARAMETRO WHERE CODCONPARAMETRO = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codigo) + " ";
				cmd.CommandText = sql;
				cmd.ExecuteNonQuery();
				// The three numeric arguments here are 0, 0, 1, where Modificar passes 0, 1, 0.
				auditoria.InsertarTabla("Configuración de Contabilidad", "Formato Cuenta = " + formatoCuenta + " ", "Inicio del Periodo = " + inicioPeriodo + "  Fin del Periodo = " + finPeriodo, 0, 0, 1, codUsuario, codEmpresa, cmd);
				myTrans.Commit();
				return true;
			}
			catch (Exception ex)
			{
				try
				{
					myTrans.Rollback("EliminarConfigConta");
				}
				catch (Exception ex2)
				{
					if (myTrans.Connection != null)
					{
						return false;
					}
				}
				// Failures here return false without any message box.
				return false;
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
		}


		public System.Data.DataTable DsRecorrerCodigo(long codigo)
		{
			dtCodigo.Rows.Clear();
			ser.Abrir(ref  sqlc);
			sql = "";
			// The argument is matched against CODEMPRESA, so this lists every configuration key
			// for one company.
			sql = "SELECT CODCONPARAMETRO FROM CONPARAMETRO WHERE CODEMPRESA = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codigo) + "";
			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new System.Data.SqlClient.SqlDataAdapter(cmd);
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

		public System.Data.DataTable DsRecorrerDescripcion(long codigo)
		{
			dtDescripcion.Rows.Clear();
			ser.Abrir(ref  sqlc);
			sql = "";
			// The inner join drops a configuration whose CODMODELO has no MODELO row. Style 103
			// renders the period dates as dd/mm/yyyy text, and ISNULL replaces missing text with
			// '' and missing numbers with 0.
			sql = " SELECT C.CODMODELO AS CODMODELO, RTRIM(M.DESMODELO) AS DESMODELO,  CONVERT(VARCHAR(10),C.INICIO, 103) AS INICIOPERIODO,  CONVERT(VARCHAR(10),C.FIN, 103) AS FINPERIODO,  ISNULL(RTRIM(FORMATOCUENTA),'') AS FORMATOCUENTA, ISNULL(ULTIMOASIENTO,0) AS ULTIMOASIENTO,  " + "ISNULL(RTRIM(NROORDEN2),'') AS NROORDEN,  ISNULL(RTRIM(FORMULARIONRO),'') " + "AS NROFORMULARIO, ISNULL(MES,0) AS MESTRABAJO  FROM CONPARAMETRO C  INNER JOIN MODELO M ON M.CODMODELO = C.CODMODELO  WHERE C.CODCONPARAMETRO = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codigo) + "  ";
			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new System.Data.SqlClient.SqlDataAdapter(cmd);
				da.Fill(dtDescripcion);
			}
			catch (Exception ex)
			{
				// After the message box the cleared, empty table is still returned.
				Microsoft.VisualBasic.Interaction.MsgBox(ex.ToString(), Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
			return dtDescripcion;
		}

	public System.Data.DataTable Modelo(long codEmpresa)
		{
			dtModelo.Rows.Clear();
			ser.Abrir(ref  sqlc);
			sql = "";
			// Returns the models of one company sorted by description, for use as the choices of
			// CODMODELO.
			sql = "SELECT CODMODELO AS CODMODELO, RTRIM(DESMODELO) AS DESMODELO FROM MODELO " + "WHERE CODEMPRESA = " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(codEmpresa) + " " + "ORDER BY DESMODELO ";
			try
			{
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new System.Data.SqlClient.SqlDataAdapter(cmd);
				da.Fill(dtModelo);
			}
			catch (Exception ex)
			{
			}
			finally
			{
				ser.Cerrar(ref sqlc);
			}
			return dtModelo;
		}
	}
}
