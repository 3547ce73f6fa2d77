/*
 * Reads and writes rows of the CENTROCOSTO table (insert, delete, update, and three lookups by
 * company) over a connection returned by ser.Abrir(). Each write method concatenates numeric
 * values and an es-PY formatted timestamp into the SQL text, passes numcentro and descentro as
 * parameters, and closes the connection in a finally block. Insertar and Modificar, when prioridad
 * is 1, first call the sentFuncion priority helpers and only then write the row. Connection,
 * command, SQL text, adapter and DataSet are instance fields, so each call overwrites the previous
 * call's values.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data.SqlClient;
using System.Data;
using System.Globalization;
using BD;
using Funcion;

namespace SentCentroCostos
{
	public class CentroCostos
	{
		private ABD ser;
		private Funcion.Funcion sentFuncion;
		private string sql;
		private SqlCommand cmd;
		private DataSet ds;
		private SqlDataReader dr;
		private SqlDataAdapter da;
		private SqlConnection cnn;
		/// <summary>
		/// Holds the code chosen by the latest Insertar call; it is the value Insertar returns on
		/// success.
		/// </summary>
		private long codCentroCosto;
		private string strFecha;
		private CultureInfo formato;
		private DateTime fecha;
		private DateTime b;
		
		public CentroCostos()
		{
			ser = new BD.ABD();
			sentFuncion = new Funcion.Funcion();
			// Passing true for useUserOverride makes the formatted dates follow any user overrides
			// of the es-PY settings on the running machine.
			formato = new CultureInfo("es-PY", true);
		}
		
		public long Insertar(long codcentro, long codusuario, long codempresa, long codsucursal, string numcentro, string descentro, long prioridad)
		{
			cnn = new SqlConnection();
			cnn = ser.Abrir();
			
			// obtiene el próximo codigo interno
			codCentroCosto = sentFuncion.MaximoMas1("CODCENTRO", "CENTROCOSTO", cnn);
			// A zero from MaximoMas1 is replaced by 1, so a successful insert never returns 0; 0
			// is left to mean failure.
			if(codCentroCosto == 0)
			{
				codCentroCosto = 1;
			}
			
			
			// Formats the current time with the es-PY culture so FECGRA is written in that
			// day/month order. The server's date settings must read that text the same way, or the
			// insert fails.
			b = DateAndTime.Now;
			strFecha = b.ToString(formato);
			
			// The priority check and update run before the insert and outside the try. They stay
			// applied even if the insert fails. An OverflowException from Convert.ToInt32 on a
			// codempresa beyond the int range escapes to the caller.
			if((prioridad == 1))
			{
				// controla la prioridad de establecimiento
				if(sentFuncion.ExistePrioridad("CENTROCOSTO", "CODCENTRO", System.Convert.ToInt32(codempresa), "codempresa", "prioridad"))
				{
					sentFuncion.EstablerPrioridad("CENTROCOSTO", Conversions.ToString(codusuario), Conversions.ToString(codempresa), "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}
			
			// ejecuta la insercion
			try
			{
				sql = "";
				sql = "INSERT INTO CENTROCOSTO(" + "CODCENTRO, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " + "NUMCENTRO, DESCENTRO, PRIORIDAD, FECGRA) " + " VALUES ('" + Conversions.ToString(codCentroCosto) + "', '" + Conversions.ToString(codusuario) + "', '" + Conversions.ToString(codempresa) + "'," + "'" + Conversions.ToString(codsucursal) + "', @numcentro, @descentro, '" + Conversions.ToString(prioridad) + "', " + "'" + strFecha + "' )";
				
				cmd = new SqlCommand(sql, cnn);
				// A null number or description is stored as an empty string.
				cmd.Parameters.AddWithValue("@numcentro", numcentro ?? "");
				cmd.Parameters.AddWithValue("@descentro", descentro ?? "");
				cmd.ExecuteNonQuery();
			}
			catch(Exception ex)
			{
				// Any exception, including a duplicate key, is reported only as 0. The finally
				// block still closes the connection.
				return 0;
			}
			finally
			{
				cnn.Close();
			}
			return codCentroCosto;
		}
		
		public bool Eliminar(string valor_de_la_clave_primaria)
		{
			cnn = ser.Abrir();
			sql = "";

			try
			{
				sql = "DELETE FROM CENTROCOSTO WHERE CODCENTRO = @codcentro";
				cmd = new SqlCommand(sql, cnn);
				// The key arrives as text and is trimmed, so " 12 " matches code 12. True is
				// returned even when no row matched, because the affected-row count is not
				// checked.
				cmd.Parameters.AddWithValue("@codcentro", valor_de_la_clave_primaria.Trim());
				cmd.ExecuteNonQuery();
			}
			catch(Exception ex)
			{
				return false;
			}
			finally
			{
				cnn.Close();
			}
			return true;
		}
		
		public bool Modificar(long codcentro, long codusuario, long codempresa, long codsucursal, string numcentro, string descentro, long prioridad)
		{
			cnn = new SqlConnection();
			cnn = ser.Abrir();
			
			b = DateAndTime.Now;
			strFecha = b.ToString(formato);
			
			if((prioridad == 1))
			{
				// controla la prioridad de establecimiento
				if(sentFuncion.ExistePrioridad("CENTROCOSTO", "CODCENTRO", System.Convert.ToInt32(codempresa), "codempresa", "prioridad"))
				{
					sentFuncion.EstablerPrioridad("CENTROCOSTO", Conversions.ToString(codusuario), Conversions.ToString(codempresa), "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}
			try
			{
				sql = "";
				// The SET clause rewrites codcentro with the same value the WHERE clause matches,
				// so the key never changes.
				sql = "UPDATE CENTROCOSTO SET codcentro ='" + Conversions.ToString(codcentro) + "', codusuario = '" + Conversions.ToString(codusuario) + "', codempresa = '" + Conversions.ToString(codempresa) + " ', codsucursal = '" + Conversions.ToString(codsucursal) + " ',  numcentro = @numcentro, descentro = @descentro ,  prioridad = '" + Conversions.ToString(prioridad) + " ', FECGRA = '" + strFecha + "' WHERE codcentro ='" + Conversions.ToString(codcentro) + "'";
				
				cmd = new SqlCommand(sql, cnn);
				// One space is appended: "A1" is stored as "A1 " and null as " ". The lookup
				// queries apply RTRIM, so readers get "A1" and "".
				cmd.Parameters.AddWithValue("@numcentro", numcentro + " ");
				cmd.Parameters.AddWithValue("@descentro", descentro + " ");
				cmd.ExecuteNonQuery();
			}
			catch(Exception ex)
			{
				return false;
			}
			finally
			{
				cnn.Close();
			}
			return true;
		}
		
		public DataSet DsRecorrerCodigo(long codigo_empresa)
		{
			cnn = new SqlConnection();
			cnn = ser.Abrir();
			
			da = new SqlDataAdapter();
			// The result holds one table with a codcentro row for each centro of the company. It
			// is empty when the company has none.
			da = new SqlDataAdapter("SELECT codcentro FROM centrocosto WHERE CODEMPRESA = " + Conversions.ToString(codigo_empresa) + "", cnn);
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
			
			string strSQL = "";
			// The inner join drops a centro whose CODSUCURSAL has no SUCURSAL row. FECGRA comes
			// back aliased as FECGRR, and callers must read that name.
			strSQL = " SELECT CODCENTRO, C.CODUSUARIO AS CODUSUARIO, C.CODEMPRESA AS CODEMPRESA, C.CODSUCURSAL AS CODSUCURSAL, " + " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " + " RTRIM(NUMCENTRO) AS NUMCENTRO, RTRIM(DESCENTRO) AS DESCENTRO, PRIORIDAD, C.FECGRA AS FECGRR " + " FROM CENTROCOSTO C " + " INNER JOIN SUCURSAL S ON " + " C.CODSUCURSAL = S.CODSUCURSAL " + " WHERE C.CODCENTRO = " + Conversions.ToString(codigo_de_busqueda) + " AND C.CODEMPRESA = " + Conversions.ToString(codigo_empresa) + "";
			
			try
			{
				da = new SqlDataAdapter(strSQL, cnn);
				ds = new DataSet();
				da.Fill(ds);
			}
			catch(Exception ex)
			{
				
				// On failure the exception text is shown in a message box, then the connection is
				// closed and ds is returned anyway.
				Interaction.MsgBox(ex.ToString());
			}
			cnn.Close();
			return ds;
		}
		
		public DataSet ComBoCentroDeCostos(int Codigo_De_Empresa)
		{
			cnn = new SqlConnection();
			cnn = ser.Abrir();
			
			da = new SqlDataAdapter();
			
			sql = "";
			sql = "SELECT CODCENTRO, " + "RTRIM(NUMCENTRO) AS NUMCENTRO, RTRIM(DESCENTRO) AS DESCENTRO " + "FROM CENTROCOSTO WHERE CODEMPRESA = " + Conversions.ToString(Codigo_De_Empresa) + " ";
			da = new SqlDataAdapter(sql, cnn);
			ds = new DataSet();
			da.Fill(ds);
			
			// Cerrar receives cnn by reference. The Close call that follows acts on whatever cnn
			// holds after Cerrar returns.
			ser.Cerrar(ref cnn);
			cnn.Close();
			
			return ds;
		}
		
	}
}
