/*
 * Reads and writes supplier rows in the PROVEEDOR table of a SQL Server database, using
 * connections handed out by ABD.Abrir. Insertar assigns a new CODPROVEEDOR and lets a T-SQL batch
 * settle a free supplier number before inserting. Modificar and Eliminar act on one row by code.
 * The DataSet, DataTable and string readers return codes, one supplier's detail, a zone list and
 * the highest numeric supplier number. Every method stores its connection, command and adapter in
 * the shared fields below, so each call overwrites what the previous call left there.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using BD;
using Funcion;
using System.Globalization;

namespace SentProveedor
{
    public class Proveedor
    {
        private string sql;
        private ABD ser;
        private Funcion.Funcion max;
        private SqlCommand cmd;
        private DataSet ds;
        private SqlDataReader dr;
        private SqlDataAdapter da;
        private DataTable dt;
        private SqlConnection cnn;
        private string strFecha;
        private DateTime fecha, b;
        public Proveedor()
        {
            ser = new ABD();
            max = new Funcion.Funcion();
        }
        public int Insertar(int codProveedor, int codUsuario, string codEmpresa, string numProveedor, string Apellido, string Nombre, string NumCedula, string Ruc, string Direccion, string Telefono, string Celular, string Fax, string Email, string Web, string observacion, string codZona, string codCuenta, string codidentificacion)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            // The new code comes from max.MaximoMas1 over CODPROVEEDOR in PROVEEDOR. The checked
            // cast throws OverflowException if the result does not fit an int. A result of 0 is
            // replaced by 1, so codes handed back on success are at least 1 and 0 can signal
            // failure.
            codProveedor = checked((int)max.MaximoMas1("CODPROVEEDOR", "PROVEEDOR", cnn));
            if (codProveedor == 0)
                codProveedor = 1;
            // The current time is turned into text, so FECGRA receives a string, not a typed date.
            b = DateAndTime.Now;
            strFecha = Conversions.ToString(b);
            // A zero account is turned into the text "NULL" so that the parameter at
            // @CODPLANCUENTA becomes DBNull. For example "0" becomes "NULL" and is stored as SQL
            // NULL, while "12" is stored as given.
            if (Conversions.ToDouble(codCuenta) == 0.0)
                codCuenta = "NULL";
            try
            {
                sql = "";
                // The batch settles the supplier number. If @NUMPROV is numeric and nonzero, it
                // probes NUMPROVEEDOR for @NUMERO and adds 1 until a value is free. For example,
                // with "15" and "16" taken, an input of "15" is stored as 17. If the input is
                // non-numeric or 0, it is used as typed when free. If it is already taken,
                // @NUMEROPROVEEDOR is set to '' and the SELECT FROM NOEXISTE branch runs instead
                // of the INSERT. An empty input also ends in that branch, because '' is then both
                // the number and the marker. The existence checks span every CODEMPRESA.
                sql = "DECLARE @EXISTE INTEGER, \r\n@CONDICION INTEGER, \r\n@NUMEROPROVEEDOR CHAR(10), \r\n@NUMERO NUMERIC(9) \r\nSET  @CONDICION = 10 \r\nSET @NUMERO = (CASE ISNUMERIC(@NUMPROV) \r\nWHEN 1 THEN CAST(@NUMPROV AS NUMERIC(9)) \r\nELSE 0 END) \r\nWHILE @CONDICION = 10 \r\n\tBEGIN \r\n       IF @NUMERO = 0 \r\n           BEGIN \r\n\t\t        SELECT @EXISTE= ISNULL(MAX(CODPROVEEDOR), 0) FROM PROVEEDOR WHERE NUMPROVEEDOR = @NUMPROV \r\n           END\r\n       ELSE \r\n           BEGIN \r\n\t\t        SELECT @EXISTE= ISNULL(MAX(CODPROVEEDOR), 0) FROM PROVEEDOR WHERE NUMPROVEEDOR = CAST(@NUMERO AS CHAR(10)) \r\n           END\r\n\t\tIF @EXISTE = 0 \r\n\t\t\tBEGIN \r\n               IF @NUMERO = 0 \r\n                   BEGIN \r\n                       SET @NUMEROPROVEEDOR = @NUMPROV \r\n                       SET @CONDICION=20 \r\n                   END \r\n               ELSE \r\n                   BEGIN \r\n\t\t\t\t        SET @NUMEROPROVEEDOR = @NUMERO \r\n\t\t\t\t        SET @CONDICION=20 \r\n                   END \r\n\t\t\tEND \r\n\t\tELSE \r\n\t\t\tBEGIN \r\n               IF @NUMERO = 0 \r\n                   BEGIN \r\n                       SET @NUMEROPROVEEDOR = '' \r\n                       SET @CONDICION=20 \r\n                   END \r\n               ELSE \r\n                   BEGIN \r\n\t\t\t\t        SET @NUMERO=@NUMERO + 1 \r\n                   END \r\n\t\t\tEND \r\n\tEND \r\nIF @NUMEROPROVEEDOR = '' \r\n   BEGIN \r\n       SELECT * FROM NOEXISTE \r\n   END \r\nELSE \r\n   BEGIN \r\nINSERT INTO PROVEEDOR(CODPROVEEDOR, CODUSUARIO, CODEMPRESA, NUMPROVEEDOR, NOMBRE, FECGRA, APELLIDO, NUMCEDULA, RUC, DIRECCION, TELEFONO, CELULAR, FAX, EMAIL, WEB, CODZONA, CODPLANCUENTA, OBSERVACION, CODIDENTIFICACION) VALUES(@CODPROVEEDOR, @CODUSUARIO, @CODEMPRESA, @NUMEROPROVEEDOR, @NOMBRE, @FECGRA, @APELLIDO, @NUMCEDULA, @RUC, @DIRECCION, @TELEFONO, @CELULAR, @FAX, @EMAIL, @WEB, @CODZONA, @CODPLANCUENTA, @OBSERVACION, @CODIDENTIFICACION) \r\n   END";
                cmd = new SqlCommand(sql, cnn);
                // A null number becomes "", which the batch treats as taken, so no row is
                // inserted.
                cmd.Parameters.AddWithValue("@NUMPROV", numProveedor ?? "");
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", codProveedor);
                cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario);
                cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa ?? "");
                cmd.Parameters.AddWithValue("@NOMBRE", Nombre ?? "");
                cmd.Parameters.AddWithValue("@FECGRA", strFecha ?? "");
                cmd.Parameters.AddWithValue("@APELLIDO", Apellido ?? "");
                cmd.Parameters.AddWithValue("@NUMCEDULA", NumCedula ?? "");
                cmd.Parameters.AddWithValue("@RUC", Ruc ?? "");
                cmd.Parameters.AddWithValue("@DIRECCION", Direccion ?? "");
                cmd.Parameters.AddWithValue("@TELEFONO", Telefono ?? "");
                cmd.Parameters.AddWithValue("@CELULAR", Celular ?? "");
                cmd.Parameters.AddWithValue("@FAX", Fax ?? "");
                cmd.Parameters.AddWithValue("@EMAIL", Email ?? "");
                cmd.Parameters.AddWithValue("@WEB", Web ?? "");
                cmd.Parameters.AddWithValue("@CODZONA", codZona ?? "");
                // The "NULL" marker set above becomes DBNull.Value; any other account text is sent
                // as a string for the server to convert.
                cmd.Parameters.AddWithValue("@CODPLANCUENTA", codCuenta == "NULL" ? DBNull.Value : (object)codCuenta);
                cmd.Parameters.AddWithValue("@OBSERVACION", observacion ?? "");
                cmd.Parameters.AddWithValue("@CODIDENTIFICACION", codidentificacion ?? "");
                cmd.ExecuteNonQuery();
                return codProveedor;
            }
            catch (Exception ex)
            {
                // The exception is discarded; callers only see 0, which a successful insert never
                // returns.
                return 0;
            }
            finally
            {
                cnn.Close();
            }
        }
        /// <summary>
        /// Returns true whenever the DELETE runs, even if no row matched the key. A null key throws
        /// inside the try at Trim, so the method returns false. The trimmed text is compared
        /// against CODPROVEEDOR, and the server does the type conversion.
        /// </summary>
        public bool Eliminar(string valor_de_la_clave_primaria)
        {
            cnn = ser.Abrir();
            sql = "";
            try
            {
                sql = "DELETE FROM PROVEEDOR WHERE CODPROVEEDOR = @CODPROVEEDOR";
                cmd = new SqlCommand(sql, cnn);
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", valor_de_la_clave_primaria.Trim());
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
            }
        }
        /// <summary>
        /// Updates every column except CODEMPRESA and NUMPROVEEDOR, so the codEmpresa and
        /// numProveedor arguments have no effect. FECGRA is reset to the current time on each call.
        /// Returns true even when no row has this codProveedor, and false on any exception.
        /// </summary>
        public bool Modificar(int codProveedor, int codUsuario, string codEmpresa, string numProveedor, string Apellido, string Nombre, string NumCedula, string Ruc, string Direccion, string Telefono, string Celular, string Fax, string Email, string Web, string observacion, string codZona, string codCuenta, string codidentificacion)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            b = DateAndTime.Now;
            strFecha = Conversions.ToString(b);
            // Same zero-account rule as in Insertar: zero maps to SQL NULL, and non-numeric text
            // throws before the try.
            if (Conversions.ToDouble(codCuenta) == 0.0)
                codCuenta = "NULL";
            try
            {
                sql = "";
                sql = "UPDATE PROVEEDOR SET CODUSUARIO = @CODUSUARIO, NOMBRE = @NOMBRE, FECGRA = @FECGRA, APELLIDO = @APELLIDO, NUMCEDULA = @NUMCEDULA, RUC = @RUC, DIRECCION = @DIRECCION, TELEFONO = @TELEFONO, CELULAR = @CELULAR, codidentificacion = @CODIDENTIFICACION,FAX = @FAX, EMAIL = @EMAIL, WEB = @WEB, OBSERVACION = @OBSERVACION, codzona = @CODZONA, CODPLANCUENTA = @CODPLANCUENTA WHERE CODPROVEEDOR = @CODPROVEEDOR";
                cmd = new SqlCommand(sql, cnn);
                cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario);
                cmd.Parameters.AddWithValue("@NOMBRE", Nombre ?? "");
                cmd.Parameters.AddWithValue("@FECGRA", strFecha ?? "");
                cmd.Parameters.AddWithValue("@APELLIDO", Apellido ?? "");
                cmd.Parameters.AddWithValue("@NUMCEDULA", NumCedula ?? "");
                cmd.Parameters.AddWithValue("@RUC", Ruc ?? "");
                cmd.Parameters.AddWithValue("@DIRECCION", Direccion ?? "");
                cmd.Parameters.AddWithValue("@TELEFONO", Telefono ?? "");
                cmd.Parameters.AddWithValue("@CELULAR", Celular ?? "");
                cmd.Parameters.AddWithValue("@CODIDENTIFICACION", codidentificacion ?? "");
                cmd.Parameters.AddWithValue("@FAX", Fax ?? "");
                cmd.Parameters.AddWithValue("@EMAIL", Email ?? "");
                cmd.Parameters.AddWithValue("@WEB", Web ?? "");
                cmd.Parameters.AddWithValue("@OBSERVACION", observacion ?? "");
                cmd.Parameters.AddWithValue("@CODZONA", codZona ?? "");
                cmd.Parameters.AddWithValue("@CODPLANCUENTA", codCuenta == "NULL" ? DBNull.Value : (object)codCuenta);
                cmd.Parameters.AddWithValue("@CODPROVEEDOR", codProveedor);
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
            }
        }

        /// <summary>
        /// Returns the company's supplier codes in ascending order. The long is concatenated into
        /// the SQL as digits. Exceptions from Abrir or Fill reach the caller.
        /// </summary>
        public DataSet DsRecorrerCodigo(long cod_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT CODPROVEEDOR FROM PROVEEDOR WHERE CODEMPRESA = " + Conversions.ToString(cod_empresa) + " ORDER BY CODPROVEEDOR", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        /// <summary>
        /// Returns at most the one row for this code and company. Because of the join with ZONA, a
        /// supplier whose CODZONA has no zone row yields an empty table. The plan-account number
        /// and description come from correlated subqueries filtered by the same company, with ''
        /// when there is no match. A NULL CODPLANCUENTA or CODIDENTIFICACION is reported as 0.
        /// </summary>
        public DataSet DsRecorrerDescripcion(long codigo_de_busqueda, long cod_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT P.CODUSUARIO, RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, ISNULL(P.CODIDENTIFICACION, 0) AS CODIDENTIFICACION, P.FECGRA, RTRIM(P.NUMCEDULA) AS NUMCEDULA, RTRIM(P.RUC) AS RUC, RTRIM(P.DIRECCION) AS DIRECCION, RTRIM(P.TELEFONO)AS TELEFONO, RTRIM(P.CELULAR) AS CELULAR, RTRIM(P.FAX) AS FAX, RTRIM(P.EMAIL) AS EMAIL, RTRIM(P.WEB) AS WEB, RTRIM(P.OBSERVACION) AS OBSERVACION, RTRIM(P.CODZONA) AS CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA,isnull(P.CODPLANCUENTA,0) as CODPLANCUENTA, isnull((Select rtrim(PLA.NUMPLANCUENTA) from PLANCUENTAS PLA where PLA.CODPLANCUENTA = P.CODPLANCUENTA and PLA.CODEMPRESA = " + Conversions.ToString(cod_empresa) + "), '') as NUMPLANCUENTA, isnull((Select rtrim(PLA.DESPLANCUENTA) from PLANCUENTAS PLA where PLA.CODPLANCUENTA = P.CODPLANCUENTA and PLA.CODEMPRESA = " + Conversions.ToString(cod_empresa) + "), '') as DESPLANCUENTA FROM PROVEEDOR P, ZONA Z WHERE P.CODPROVEEDOR = " + Conversions.ToString(codigo_de_busqueda) + " AND P.CODEMPRESA = " + Conversions.ToString(cod_empresa) + " AND P.CODZONA = Z.CODZONA", cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        /// <summary>
        /// Returns every supplier code across all companies, in no set order. It fills a local
        /// DataSet instead of the ds field.
        /// </summary>
        public DataSet Dsstock1()
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            da = new SqlDataAdapter("SELECT CODPROVEEDOR FROM PROVEEDOR", cnn);
            var ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
        /// <summary>
        /// Builds one row per city of the company's zones. DESCRIPCION is "city / zone / department
        /// / country" and CODIGO is CODCIUDAD, sorted by city name. A query error is shown in a
        /// message box, and the table is still returned, empty or partly filled.
        /// </summary>
        public DataTable dtZona(long codEmpresa)
        {
            dt = new DataTable("ZONA");
            cmd = new SqlCommand();
            cnn = ser.Abrir();
            sql = "";
            sql = "SELECT (RTRIM(C.DESCIUDAD)+' / '+RTRIM(Z.DESZONA)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(P.DESPAIS)) AS DESCRIPCION,  C.CODCIUDAD AS CODIGO  FROM ZONA Z  INNER JOIN DEPARTAMENTO D ON Z.CODDEPARTAMENTO = D.CODDEPARTAMENTO  INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS  INNER JOIN CIUDAD C ON Z.CODZONA = C.CODZONA  WHERE Z.CODEMPRESA = " + Conversions.ToString(codEmpresa) + "  ORDER BY C.DESCIUDAD ";
            try
            {
                cmd.Connection = cnn;
                cmd.CommandText = sql;
                da = new SqlDataAdapter(cmd);
                da.Fill(dt);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString());
            }
            finally
            {
                ser.Cerrar(ref cnn);
            }
            return dt;
        }
        /// <summary>
        /// Returns the highest numeric NUMPROVEEDOR of the company as text, for example "12" when
        /// the numbers are "7", "12" and "ABC". It returns "0" when no numeric number exists, and
        /// null when the query fails.
        /// </summary>
        public string UltimoNumero(long codEmpresa)
        {
            string r = default;
            cmd = new SqlCommand();
            cnn = ser.Abrir();
            sql = "";
            sql = "SELECT ISNULL(MAX(CAST(NUMPROVEEDOR AS NUMERIC(10))),0) AS ULTIMO FROM PROVEEDOR WHERE ISNUMERIC(NUMPROVEEDOR) = 1 AND CODEMPRESA = " + Conversions.ToString(codEmpresa) ?? "";
            try
            {
                cmd.Connection = cnn;
                cmd.CommandText = sql;
                dr = cmd.ExecuteReader();
                // MAX always yields a single row, so the loop reads ULTIMO once.
                while (dr.Read())
                    r = Conversions.ToString(dr["ULTIMO"]);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString());
            }
            finally
            {
                // dr can be null here when ExecuteReader threw, hence the null-conditional close.
                dr?.Close();
                ser.Cerrar(ref cnn);
            }
            return r;
        }
    }
}
