/*
 * Reads and writes rows of the TIPOPAGO table, each tied to a company code: inserting, updating,
 * deleting, loading one row with its linked descriptions, listing codes, and clearing priority
 * flags. Every method opens its own connection through ABD, runs its SQL and closes the connection
 * before returning. The instance fields cnn, myTrans, b, strFecha, sql and da are overwritten on
 * each call, so they are shared by every call on the same instance. The write methods use a named
 * transaction and report success as -1 or true and failure as 0 or false. The Ant variants do the
 * same work without the AGENDA and CODFORCOBRO columns.
 */
using System;
using System.Data;
using System.Globalization;
using Microsoft.VisualBasic;
using System.Data.SqlClient;
using Funcion;
using BD;

namespace SentTipoPago
{
	/// <summary>
	/// Keeps no state between calls beyond fields that each method resets, so calls can be made in
	/// any order.
	/// </summary>
	public class TipoPagoProveedor
	{
		string sql;
		/// <summary>
		/// Supplies the next key through Maximo and the priority helpers ExistePrioridad and
		/// EstablerPrioridad.
		/// </summary>
		Funcion.Funcion sentFuncion = new Funcion.Funcion();
		private SqlCommand cmd;
		DataSet ds;
		SqlDataReader dr;
		SqlDataAdapter da;
		SqlConnection cnn; // conexion a utilizar en la clase tipoPago
		SqlTransaction myTrans;
		Funcion.Funcion max = new Funcion.Funcion();
		private string strFecha; // utilizado para controlar la fecha
		/// <summary>
		/// The es-PY culture is used only to format and reparse the current time into b.
		/// </summary>
		CultureInfo formato = new CultureInfo("es-PY", true);
		private DateTime fecha;
		/// <summary>
		/// Holds the current time after that round trip; strFecha is its string form and is read
		/// only by Modificarpriori.
		/// </summary>
		private DateTime b;

		/// <summary>
		/// Inserts a new TIPOPAGO row whose key is one above the current maximum and returns -1
		/// after commit or 0 on failure. A codplancuenta or codForCobro that Conversion.Val reads
		/// as 0 is stored as SQL NULL. For example, "", "0" or "abc" all become NULL, while "12abc"
		/// is kept as is, because Val reads its leading 12.
		/// </summary>
		public int Insertar (string NUMTIPOPAGO, string DESTIPOPAGO, string codplancuenta, string prioridad, int efectivo, int agenda, int usugra, int codempresa, string codForCobro)
		{
			cnn = new SqlConnection();
			int result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			// "NULL" acts as a marker here; the parameter code below turns it into DBNull rather
			// than sending the text.
			if (Conversion.Val (codForCobro) == 0) {
				codForCobro = "NULL";
			}
			SqlCommand cmd = cnn.CreateCommand ();
			// The key is computed before the transaction starts. maximo is 0 only if Maximo
			// returned -1, and in that case key 1 is used.
			long maximo = sentFuncion.Maximo("CODTIPOPAGO", "TIPOPAGO") + 1;
		    if(maximo==0)
                maximo=1;
			if (Conversion.Val (codplancuenta) == 0) {
				codplancuenta = "NULL";
			}
			// FECGRA is not taken from b; the INSERT stamps it with the server's getdate().
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();

			// The transaction is named so that Rollback can target it by the same name.
			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "TIPOPAGOInsertar");
			cmd.Connection = cnn;
			cmd.Transaction = myTrans;

			// Establecemos la prioridad por usuario
			if (Convert.ToDouble (prioridad) == 1){
				if (sentFuncion.ExistePrioridad("TIPOPAGO", "CODTIPOPAGO", codempresa, "codempresa", "prioridad")) {
					sentFuncion.EstablerPrioridad ("TIPOPAGO", usugra, "" + codempresa, "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}

			try {
				sql = "";
				// The numeric arguments are written into the SQL text directly, and the string
				// values are passed as parameters.
				sql = "INSERT INTO TIPOPAGO (CODTIPOPAGO, NUMTIPOPAGO, DESTIPOPAGO, CODUSUARIO, CODPLANCUENTA, CODEMPRESA, PRIORIDAD, TIPOEFECTIVO, AGENDA, FECGRA, CODFORCOBRO) " + 
				      " VALUES (" + maximo + ", @NUMTIPOPAGO, @DESTIPOPAGO, "+ usugra + ",@CODPLANCUENTA, " + codempresa + ",@PRIORIDAD, " + efectivo + "," + agenda + ", getdate (), @CODFORCOBRO)";
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue ("@NUMTIPOPAGO", NUMTIPOPAGO ?? "");
				cmd.Parameters.AddWithValue ("@DESTIPOPAGO", DESTIPOPAGO ?? "");
				// Converting the marker to DBNull.Value stores a real NULL instead of the
				// four-character text.
				cmd.Parameters.AddWithValue ("@CODPLANCUENTA", codplancuenta == "NULL" ? (object)DBNull.Value : codplancuenta);
				cmd.Parameters.AddWithValue ("@PRIORIDAD", prioridad ?? "");
				cmd.Parameters.AddWithValue ("@CODFORCOBRO", codForCobro == "NULL" ? (object)DBNull.Value : codForCobro);
				cmd.ExecuteNonQuery ();
				myTrans.Commit ();
				result = -1;
			} 
			catch (Exception e) {
				// If the rollback itself fails while the transaction still has a connection, 0 is
				// returned at once. The finally block still runs and closes the connection.
				try {
					myTrans.Rollback ("TIPOPAGOInsertar");
				}
				catch (SqlException ex) {
					if (myTrans.Connection != null) {
						result = 0;
						return result;
					}
				}
				result = 0;
			}
			finally {
				// Closes the connection directly and then hands it to ABD.Cerrar by reference.
				cnn.Close ();
				con.Cerrar (ref cnn);
			}
			return result;
		}



		/// <summary>
		/// Works like Insertar, but does not write AGENDA or CODFORCOBRO and does not normalize a
		/// form of collection.
		/// </summary>
		public int InsertarAnt (string NUMTIPOPAGO, string DESTIPOPAGO, string codplancuenta, string prioridad, int efectivo, int usugra, int codempresa)
		{
			cnn = new SqlConnection();
			int result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			SqlCommand cmd = cnn.CreateCommand ();
			long maximo = sentFuncion.Maximo("CODTIPOPAGO", "TIPOPAGO") + 1;
			if(maximo==0)
				maximo=1;
			if (Conversion.Val (codplancuenta) == 0) {
				codplancuenta = "NULL";
			}
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();

			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "TIPOPAGOInsertar");
			cmd.Connection = cnn;
			cmd.Transaction = myTrans;

			// Establecemos la prioridad por usuario
			if (Convert.ToDouble (prioridad) == 1){
				if (sentFuncion.ExistePrioridad("TIPOPAGO", "CODTIPOPAGO", codempresa, "codempresa", "prioridad")) {
					sentFuncion.EstablerPrioridad ("TIPOPAGO", usugra, "" + codempresa, "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}
			
			try {
				sql = "";
				sql = "INSERT INTO TIPOPAGO (CODTIPOPAGO, NUMTIPOPAGO, DESTIPOPAGO, CODUSUARIO, CODPLANCUENTA, CODEMPRESA, PRIORIDAD, TIPOEFECTIVO, FECGRA) " + 
				      " VALUES (" + maximo + ", @NUMTIPOPAGO, @DESTIPOPAGO, "+ usugra + ",@CODPLANCUENTA, " + codempresa + ",@PRIORIDAD, " + efectivo + ", getdate ())";
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue ("@NUMTIPOPAGO", NUMTIPOPAGO ?? "");
				cmd.Parameters.AddWithValue ("@DESTIPOPAGO", DESTIPOPAGO ?? "");
				cmd.Parameters.AddWithValue ("@CODPLANCUENTA", codplancuenta == "NULL" ? (object)DBNull.Value : codplancuenta);
				cmd.Parameters.AddWithValue ("@PRIORIDAD", prioridad ?? "");
				cmd.ExecuteNonQuery ();
				myTrans.Commit ();
				result = -1;
			} 
			catch (Exception e) {
				try {
					myTrans.Rollback ("TIPOPAGOInsertar");
				}
				catch (SqlException ex) {
					if (myTrans.Connection != null) {
						result = 0;
						return result;
					}
				}
				result = 0;
			}
			finally {
				cnn.Close ();
				con.Cerrar (ref cnn);
			}
			return result;
		}
		//Eliminar funciones en esta seccion
		public bool Eliminar (long valor_de_la_clave_primaria)
		{
			// Deletes the row with the given CODTIPOPAGO without checking the company. A key that
			// matches no row still commits and returns true, because ExecuteNonQuery does not
			// throw when zero rows are affected. It returns false only when an exception occurs.
			cnn = new SqlConnection();
			bool result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			SqlCommand cmd = cnn.CreateCommand ();
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();

			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "TipoPagoEliminar");
			cmd.Connection = cnn;
			cmd.Transaction = myTrans;
			
			try {
				sql = "";
				// The long key is appended as text; for example, 57 produces WHERE CODTIPOPAGO =
				// 57.
				sql = "DELETE FROM TIPOPAGO WHERE CODTIPOPAGO = " + valor_de_la_clave_primaria + "";
				cmd.CommandText=sql;
				cmd.ExecuteNonQuery ();
				myTrans.Commit ();
				result = true;
			} 
			catch (Exception e) {
				try {
					myTrans.Rollback ("TipoPagoEliminar");
				}
				catch (SqlException ex) {
					if (myTrans.Connection != null) {
						result = false;
						return result;
					}
				}
				result = false;
			}
			finally {
				cnn.Close ();
				con.Cerrar (ref cnn);
			}
			return result;
		}

		/// <summary>
		/// Updates the row matched by NUMTIPOPAGO and CODEMPRESA; CODTIPOPAGO and NUMTIPOPAGO
		/// themselves do not change. If no row matches, the transaction still commits and -1 is
		/// returned.
		/// </summary>
		public int Modificar (string numtipopago, string destipopago, string codplancuenta, string prioridad, int efectivo, int agenda, int usugra, int codempresa, string codForCobro)
		{
			cnn = new SqlConnection();
			int result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			SqlCommand cmd = cnn.CreateCommand ();
			if (Conversion.Val (codForCobro) == 0) {
				codForCobro = "NULL";
			}
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();

			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "TipoPagoModificar");
			cmd.Connection = cnn;
			cmd.Transaction = myTrans;

			// This normalization runs after the transaction opens, but it only changes local
			// strings, so the order does not affect the database.
			if (Conversion.Val (codplancuenta) == 0) {
				codplancuenta = "NULL";
			}
			// Establecemos la prioridad por usuario
			if (Convert.ToDouble (prioridad) == 1){
				if (sentFuncion.ExistePrioridad("TIPOPAGO", "CODTIPOPAGO", codempresa, "codempresa", "prioridad")) {
					sentFuncion.EstablerPrioridad ("TIPOPAGO", usugra, "" + codempresa, "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}
			try {
				sql = "";
				// The "\r\n" separates the SET list from the WHERE clause. CODEMPRESA is set to
				// the same value it is matched on, so the row stays with its company.
				sql = "UPDATE TIPOPAGO SET DESTIPOPAGO=@DESTIPOPAGO, CODUSUARIO=" + usugra + ", CODEMPRESA=" + codempresa + ", CODPLANCUENTA = @CODPLANCUENTA , PRIORIDAD = @PRIORIDAD , TIPOEFECTIVO = " + efectivo + ", FECGRA = GETDATE (), AGENDA = " + agenda + ", CODFORCOBRO = @CODFORCOBRO" + "\r\n" +
				      " WHERE NUMTIPOPAGO=@NUMTIPOPAGO AND CODEMPRESA = " + codempresa + "";
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue ("@DESTIPOPAGO", destipopago ?? "");
				cmd.Parameters.AddWithValue ("@CODPLANCUENTA", codplancuenta == "NULL" ? (object)DBNull.Value : codplancuenta);
				cmd.Parameters.AddWithValue ("@PRIORIDAD", prioridad ?? "");
				cmd.Parameters.AddWithValue ("@CODFORCOBRO", codForCobro == "NULL" ? (object)DBNull.Value : codForCobro);
				cmd.Parameters.AddWithValue ("@NUMTIPOPAGO", numtipopago ?? "");
				cmd.ExecuteNonQuery ();
				myTrans.Commit ();
				result = -1;
			} 
			catch (Exception e) {
				try {
					myTrans.Rollback ("TipoPagoModificar");
				}
				catch (SqlException ex) {
					if (myTrans.Connection != null) {
						result = 0;
						return result;
					}
				}
				result = 0;
			}
			finally {
				cnn.Close ();
			}
			return result;
		}


		/// <summary>
		/// Works like Modificar, but leaves AGENDA and CODFORCOBRO unchanged, because they are
		/// neither set nor cleared.
		/// </summary>
		public int ModificarAnt (string numtipopago, string destipopago, string codplancuenta, string prioridad, int efectivo, int usugra, int codempresa)
		{
			cnn = new SqlConnection();
			int result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			SqlCommand cmd = cnn.CreateCommand ();
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();

			myTrans = cnn.BeginTransaction (IsolationLevel.ReadCommitted, "TipoPagoModificar");
			cmd.Connection = cnn;
			cmd.Transaction = myTrans;

			if (Conversion.Val (codplancuenta) == 0) {
				codplancuenta = "NULL";
			}
			// Establecemos la prioridad por usuario
			if (Convert.ToDouble (prioridad) == 1){
				if (sentFuncion.ExistePrioridad("TIPOPAGO", "CODTIPOPAGO", codempresa, "codempresa", "prioridad")) {
					sentFuncion.EstablerPrioridad ("TIPOPAGO", usugra, "" + codempresa, "CODUSUARIO", "FECGRA", "codempresa", "prioridad", 0);
				}
			}
			try {
				sql = "";
				// The WHERE text directly follows the closing parenthesis of GETDATE ().
				sql = "UPDATE TIPOPAGO SET DESTIPOPAGO=@DESTIPOPAGO, CODUSUARIO=" + usugra + ", CODEMPRESA=" + codempresa + ", CODPLANCUENTA = @CODPLANCUENTA , PRIORIDAD = @PRIORIDAD , TIPOEFECTIVO = " + efectivo + ", FECGRA = GETDATE ()"+
				      "WHERE NUMTIPOPAGO=@NUMTIPOPAGO AND CODEMPRESA = " + codempresa + "";
				cmd.CommandText = sql;
				cmd.Parameters.AddWithValue ("@DESTIPOPAGO", destipopago ?? "");
				cmd.Parameters.AddWithValue ("@CODPLANCUENTA", codplancuenta == "NULL" ? (object)DBNull.Value : codplancuenta);
				cmd.Parameters.AddWithValue ("@PRIORIDAD", prioridad ?? "");
				cmd.Parameters.AddWithValue ("@NUMTIPOPAGO", numtipopago ?? "");
				cmd.ExecuteNonQuery ();
				myTrans.Commit ();
				result = -1;
			} 
			catch (Exception e) {
				try {
					myTrans.Rollback ("TipoPagoModificar");
				}
				catch (SqlException ex) {
					if (myTrans.Connection != null) {
						result = 0;
						return result;
					}
				}
				result = 0;
			}
			finally {
				cnn.Close ();
			}
			return result;
		}

		/// <summary>
		/// Returns a DataSet with one table that lists CODTIPOPAGO for the given company. No ORDER
		/// BY is given, so row order is left to the server. The connection is closed right after
		/// Fill.
		/// </summary>
		public DataSet DsRecorrerCodigo(long cod_empresa)
		{
			cnn = new SqlConnection();
			ABD con = new ABD();
			cnn = con.Abrir ();
			da = new SqlDataAdapter();
			da = new SqlDataAdapter ("SELECT CODTIPOPAGO FROM TIPOPAGO WHERE CODEMPRESA = " + cod_empresa + "", cnn);
			ds = new DataSet();
			da.Fill (ds);
			cnn.Close();
			return ds;
		}

		//DataSet para recorrer la descripcion
		public DataSet DsRecorrerDescripcion (long codigo_de_busqueda, long codigo_empresa)
		{
			// Loads the single row for a code and company into a one-table DataSet, which is empty
			// if the row does not exist. Missing links come back as neutral values. For example, a
			// row with NULL codplancuenta returns codplancuenta 0 and NUMPLANCUENTA and
			// DESPLANCUENTA as ''.
			cnn = new SqlConnection();
			ABD con = new ABD();
			cnn = con.Abrir ();
			da = new SqlDataAdapter();
			// @Empre is declared once so the main filter and both plancuentas subqueries use the
			// same company. Each scalar subquery must yield at most one plancuentas row for that
			// company and account, otherwise SQL Server raises an error. The LEFT JOIN keeps
			// payment types that have no form of collection, returning CODFORCOBRO 0 and ''
			// descriptions.
			da = new SqlDataAdapter ("declare @Empre numeric(9) set @Empre = " + codigo_empresa + "" +
			                         " SELECT T.CODTIPOPAGO, rtrim(T.NUMTIPOPAGO) as NUMTIPOPAGO, rtrim(T.DESTIPOPAGO) as DESTIPOPAGO, T.CODUSUARIO, T.CODEMPRESA, isnull(t.codplancuenta, 0) as codplancuenta, isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = @Empre and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as NUMPLANCUENTA, isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = @Empre and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as DESPLANCUENTA, T.PRIORIDAD, T.TIPOEFECTIVO, ISNULL(T.AGENDA,0) AS AGENDA, ISNULL(TP.CODFORCOBRO,0) AS CODFORCOBRO, ISNULL(rtrim(TP.NUMFORCOBRO),'') AS NUMFORCOBRO, ISNULL(rtrim(TP.DESFORCOBRO),'') AS DESFORCOBRO \r\n" +
			                         "FROM TIPOPAGO T LEFT JOIN TIPOFORMACOBRO TP ON TP.CODFORCOBRO = T.CODFORCOBRO WHERE T.CODTIPOPAGO = " + codigo_de_busqueda + " AND T.CODEMPRESA = @Empre " , cnn);
			ds = new DataSet();
			da.Fill(ds);
			cnn.Close();
			return ds;
		}

		/// <summary>
		/// Returns the same row as DsRecorrerDescripcion, but without AGENDA or any TIPOFORMACOBRO
		/// columns, so no join is needed.
		/// </summary>
		public DataSet DsRecorrerDescripcionAnt (long codigo_de_busqueda, long codigo_empresa)
		{
			cnn = new SqlConnection();
			ABD con = new ABD();
			cnn = con.Abrir ();
			da = new SqlDataAdapter();
			da = new SqlDataAdapter ("declare @Empre numeric(9) set @Empre = " + codigo_empresa + "" +
			                         " SELECT T.CODTIPOPAGO, rtrim(T.NUMTIPOPAGO) as NUMTIPOPAGO, rtrim(T.DESTIPOPAGO) as DESTIPOPAGO, T.CODUSUARIO, T.CODEMPRESA, isnull(t.codplancuenta, 0) as codplancuenta, isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = @Empre and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as NUMPLANCUENTA, isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = @Empre and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as DESPLANCUENTA, T.PRIORIDAD, T.TIPOEFECTIVO " +
			                         "FROM TIPOPAGO T WHERE T.CODTIPOPAGO = " + codigo_de_busqueda + " AND T.CODEMPRESA = @Empre " , cnn);
			ds = new DataSet();
			da.Fill(ds);
			cnn.Close();
			return ds;
		}

		/// <summary>
		/// Sets every row of the company whose PRIORIDAD is 1 back to 0 and stamps it with the
		/// given user and the current time. The update runs without a transaction. It returns true
		/// if the statement ran, even when no row matched, and false on any exception.
		/// </summary>
		public bool Modificarpriori (int cod_Usuario, int cod_empresa)
		{
			cnn = new SqlConnection();
			bool result;
			ABD con = new ABD();
			cnn = con.Abrir ();
			b = DateTime.Parse (DateAndTime.Now.ToString (formato), formato);
			strFecha = b.ToString ();
			string prioUsu, otroUsu;
			prioUsu = "0";
			otroUsu = "1";
			try {
				sql = "";
				// All values are written as quoted literals. FECGRA receives strFecha, the
				// client-formatted time text, which SQL Server must convert to the column's type.
				sql = "UPDATE TIPOPAGO SET CODUSUARIO = '" + cod_Usuario + "', FECGRA = '" + strFecha + "', PRIORIDAD = '" + prioUsu + "' " + "WHERE PRIORIDAD = '" + otroUsu + "' AND CODEMPRESA = " + cod_empresa + " ";
				// This method uses the cmd field rather than a local command, unlike the write
				// methods above.
				cmd = new SqlCommand(sql, cnn);
				cmd.ExecuteNonQuery();
			} 
			catch (Exception exe) {
				result = false;
				return result;
			}
			finally {
				cnn.Close();
			}
			result = true;
			return result;
		}
	}
}
