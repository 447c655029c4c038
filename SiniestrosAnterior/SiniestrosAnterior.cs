/*
 * Stores and reads claim records in SINIESTROS_ANTERIOR and checks whether a company's main
 * currency uses decimals. Every public method opens the connection held in the sqlc field through
 * ser.Abrir, reuses the same cmd and sql fields, and closes the connection through ser.Cerrar.
 * Each call reassigns the shared command's connection and text, so calls on one instance must not
 * overlap. Insertar wraps its work in a named transaction. The two read methods fill DataTables
 * that live as long as the instance.
 */
using System;
using Funcion;
using SentAuditoria;
using BD;
using System.Data;
using System.Data.SqlClient;
using System.Management;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SiniestrosAnterior
{
	public class SiniestrosAnterior
	{
		private Funcion.Funcion funcion;
		private SentAuditoria.Auditoria auditoria;

		private BD.ABD ser;
		private SqlConnection sqlc;
		private SqlCommand cmd;
		private SqlTransaction myTrans;
		private string sql;
		/// <summary>
		/// The same DataTable object is returned on every call and cleared at the start of the next
		/// one, so a caller that keeps an earlier result sees it emptied and refilled.
		/// </summary>
		private DataTable dtCodigo;
		private DataTable dtDescripcion;
		private SqlDataReader dr;
		private SqlDataAdapter da;


		public SiniestrosAnterior()
		{
			funcion = new Funcion.Funcion();
			auditoria = new SentAuditoria.Auditoria();

			ser = new BD.ABD();

			dtCodigo = new DataTable("CODIGO");
			dtDescripcion = new DataTable("DESCRIPCION");

			cmd = new SqlCommand();
			sqlc = new SqlConnection();
		}

		/// <summary>
		/// Returns true once the transaction commits. On any error it shows the exception in a
		/// message box, rolls back and returns false; the connection is closed in every case.
		/// </summary>
		public bool Insertar(string codigo, string numeropoliza, string nroliquidacion, string beneficiario, string asegurado, string codigoseccion, string frecibo, string fproceso, string fsiniestro, long codmoneda, string coti1, string coti2, string monto1, string monto2, string descripcion1, string descripcion2, string credito, long codUsuario, long codEmpresa)
		{
			ser.Abrir(ref sqlc);

			myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarSiniestrosAnterior");

			cmd.Connection = sqlc;
			cmd.Transaction = myTrans;

			try {
				// An empty deposit number becomes the "NULL" marker, which is bound as DBNull below.
				if (string.IsNullOrEmpty(credito))
					credito = "NULL";

				cmd.Parameters.Clear();

				sql = "";
				// The key is computed inside the batch as the current maximum plus one, so an
				// empty table yields 1 and a maximum of 41 yields 42. FPROCESO and FSINIESTRO are
				// first inserted as NULL. Currency, user and company are long values concatenated
				// into the SQL as numbers, while the other values are bound as parameters, with
				// null text sent as an empty string.
				sql = "DECLARE @CODIGO AS NUMERIC(18) " + "SET @CODIGO = (SELECT ISNULL(MAX(CODSINIESTRO), 0) + 1 FROM SINIESTROS_ANTERIOR) " + "INSERT INTO SINIESTROS_ANTERIOR(CODSINIESTRO, NUMERO,NUMEROPOLIZA,NROLIQUIDACION,BENEFICIARIO,ASEGURADO,CODSECCION,FRECIBO,FPROCESO,FSINIESTRO,CODMONEDA,COTIZACION1,COTIZACION2,MONTOSINIESTRO,MONTOGASTO,DESCRIPCION1,DESCRIPCION2,NRODEPOSITO " + ", CODUSUARIO, CODEMPRESA, FECGRA"
				+ ") VALUES(@CODIGO, @NUMERO, @NUMEROPOLIZA, @NROLIQUIDACION, @BENEFICIARIO, @ASEGURADO, @CODSECCION, @FRECIBO" + " ,NULL,NULL," + Conversions.ToString(codmoneda) + ", @COTIZACION1, @COTIZACION2, @MONTOSINIESTRO, @MONTOGASTO, @DESCRIPCION1, @DESCRIPCION2, @NRODEPOSITO," + Conversions.ToString(codUsuario) + ", " + Conversions.ToString(codEmpresa) + ", GETDATE() )";

				cmd.Parameters.AddWithValue("@NUMERO", codigo ?? "");
				cmd.Parameters.AddWithValue("@NUMEROPOLIZA", numeropoliza ?? "");
				cmd.Parameters.AddWithValue("@NROLIQUIDACION", nroliquidacion ?? "");
				cmd.Parameters.AddWithValue("@BENEFICIARIO", beneficiario ?? "");
				cmd.Parameters.AddWithValue("@ASEGURADO", asegurado ?? "");
				cmd.Parameters.AddWithValue("@CODSECCION", codigoseccion ?? "");
				cmd.Parameters.AddWithValue("@FRECIBO", frecibo ?? "");
				cmd.Parameters.AddWithValue("@COTIZACION1", coti1 ?? "");
				cmd.Parameters.AddWithValue("@COTIZACION2", coti2 ?? "");
				cmd.Parameters.AddWithValue("@MONTOSINIESTRO", monto1 ?? "");
				cmd.Parameters.AddWithValue("@MONTOGASTO", monto2 ?? "");
				cmd.Parameters.AddWithValue("@DESCRIPCION1", descripcion1 ?? "");
				cmd.Parameters.AddWithValue("@DESCRIPCION2", descripcion2 ?? "");
				cmd.Parameters.AddWithValue("@NRODEPOSITO", credito == "NULL" ? (object)DBNull.Value : credito);

				// A date is written only when one is given, through an UPDATE appended to the same
				// batch. It reuses the @CODIGO variable declared there, so it must stay in this
				// one CommandText; otherwise the column keeps the NULL it was inserted with.
				if (!string.IsNullOrEmpty(fproceso)) {
					sql = sql + " UPDATE SINIESTROS_ANTERIOR SET FPROCESO = @FPROCESO WHERE CODSINIESTRO = @CODIGO ";
					cmd.Parameters.AddWithValue("@FPROCESO", fproceso);
				}

				if (!string.IsNullOrEmpty(fsiniestro)) {
					sql = sql + " UPDATE SINIESTROS_ANTERIOR SET FSINIESTRO = @FSINIESTRO WHERE CODSINIESTRO = @CODIGO ";
					cmd.Parameters.AddWithValue("@FSINIESTRO", fsiniestro);
				}

				cmd.CommandText = sql;
				cmd.ExecuteNonQuery();

				myTrans.Commit();

				return true;

			} catch (Exception ex1) {
				Exception ex = ex1;

				Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
				try {
					// The rollback uses the name given to BeginTransaction. If the rollback itself
					// throws, the method still returns false.
					myTrans.Rollback("InsertarSiniestrosAnterior");
				} catch (Exception) {
					if (myTrans.Connection != null) {
						return false;
					}
				}
				return false;
			} finally {
				// Clearing the parameters here keeps parameters from this call, including the
				// optional date parameters, off the next command built on the shared cmd.
				cmd.Parameters.Clear();
				ser.Cerrar(ref sqlc);
			}
		}

		/// <summary>
		/// Queries WMI for network adapters with IP enabled and returns the MacAddress of the first
		/// one that reports one. Returns an empty string when none does.
		/// </summary>
		private static string GetMacAddress()
		{
			string query = "SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true";
			ManagementObjectCollection.ManagementObjectEnumerator moc = default(ManagementObjectCollection.ManagementObjectEnumerator);
			try {

				moc = new ManagementObjectSearcher(query).Get().GetEnumerator();
				while (moc.MoveNext()) {
					ManagementObject mo = (ManagementObject)moc.Current;
					string macadd = (string)mo["MacAddress"];
					if (macadd != null)
						return macadd;
				}
			} finally {
				if (moc != null)
					moc.Dispose();
			}
			return "";
		}

		/// <summary>
		/// Lists the claim codes of one company. Errors are swallowed, so a failed query returns
		/// the cleared, empty table.
		/// </summary>
		public DataTable DsRecorrerCodigo(long codigo)
		{
			dtCodigo.Rows.Clear();
			ser.Abrir(ref sqlc);

			sql = "";
			sql = "SELECT CODSINIESTRO FROM SINIESTROS_ANTERIOR WHERE CODEMPRESA = " + Conversions.ToString(codigo) + "";
			try {
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new SqlDataAdapter(cmd);
				da.Fill(dtCodigo);
			} catch (Exception ex1) {
				Exception ex = ex1;
			}
			ser.Cerrar(ref sqlc);
			return dtCodigo;
		}

		public DataTable DsRecorrerDescripcion(long codigo)
		{
			dtDescripcion.Rows.Clear();
			ser.Abrir(ref sqlc);

			sql = "";
			// Dates come back as dd/mm/yyyy text (style 103), and missing dates, amounts and names
			// are replaced by empty strings or 0. Because of the inner joins, a claim whose
			// section or currency has no matching row returns no row at all.
			sql = " SELECT RTRIM(S.NUMERO) AS NUMERO,RTRIM(S.NUMEROPOLIZA) AS NUMEROPOLIZA, RTRIM(S.NROLIQUIDACION) AS NROLIQUIDACION ,  CONVERT(VARCHAR(10), S.FRECIBO,103) AS FRECIBO ,  ISNULL(CONVERT(VARCHAR(10), S.FPROCESO,103),'') AS FPROCESO, " + "ISNULL(CONVERT(VARCHAR(10), S.FSINIESTRO,103),'') AS FSINIESTRO, ISNULL(S.CODMONEDA,0) AS CODMONEDA, " + " RTRIM(MO.NUMMONEDA) AS NUMMONEDA , RTRIM(MO.DESMONEDA) AS DESMONEDA , ISNULL(S.COTIZACION1,0) AS COTIZACION1, " + " ISNULL(S.COTIZACION2,0) AS COTIZACION2, " + " ISNULL(S.MONTOSINIESTRO,0) AS MONTO1, ISNULL(S.MONTOGASTO,0) AS MONTO2, RTRIM(S.DESCRIPCION1) AS DESCRIPCION1 , " + "RTRIM (S.DESCRIPCION2) AS DESCRIPCION2 , ISNULL(RTRIM(S.BENEFICIARIO),'') AS NOMBREPROVEEDOR , " + " ISNULL(RTRIM(S.ASEGURADO),'') AS NOMBRECLIENTE , " + " RTRIM(TS.NUMSECCION) AS NUMSECCION,  RTRIM(TS.DESSECCION) AS DESSECCION , ISNULL(RTRIM(S.NRODEPOSITO),'') AS NRODEPOSITO " + " FROM SINIESTROS_ANTERIOR S " + " INNER JOIN TIPOSECCION TS ON TS.CODSECCION = S.CODSECCION " + " INNER JOIN MONEDA MO ON MO.CODMONEDA = S.CODMONEDA " + " WHERE S.CODSINIESTRO = " + Conversions.ToString(codigo) + "";
			try {
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				da = new SqlDataAdapter(cmd);
				da.Fill(dtDescripcion);
			} catch (Exception ex1) {
				Exception ex = ex1;
			}
			ser.Cerrar(ref sqlc);

			return dtDescripcion;
		}

		/// <summary>
		/// Looks at the company's currency with PRIORIDAD = 1 and returns false when its DECIMALES
		/// value is 0, true otherwise. When no row exists, reading the column throws, so the error
		/// is shown in a message box and the method falls through to return false.
		/// </summary>
		public bool DecimalPredeterminada(long Codigo_Empresa)
		{
			ser.Abrir(ref sqlc);

			sql = "";
			sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " + Conversions.ToString(Codigo_Empresa) + "";

			try {
				cmd.Connection = sqlc;
				cmd.CommandText = sql;
				dr = cmd.ExecuteReader();
				dr.Read();
				if (Convert.ToDecimal(dr["DECIMALES"]) == 0) {
					return false;
				}
				return true;
			} catch (Exception ex1) {
				Exception ex = ex1;
				Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly);
			} finally {
				ser.Cerrar(ref sqlc);
			}

			return default(bool);
		}
	}
}
