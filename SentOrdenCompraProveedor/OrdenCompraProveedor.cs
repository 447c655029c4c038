/*
 * Reads and writes supplier purchase orders: a header row in ORDENCOMPRAPROVEEDOR plus line rows
 * in ORDENCOMPRAPROVEEDORDETALLE, over connections opened and closed through BD.ABD. Insertar,
 * Modificar and Eliminar each run their statements on one SqlCommand bound to a single
 * transaction. Each passes that same command to the audit movement and commits only at the end;
 * after an error it rolls back and returns 0 or false. Insertar takes its key from
 * MaximoCodigoOrden inside that transaction, and Eliminar copies the deleted header into
 * ORDENCOMPRAPROVEEDORELI. The other methods are lookups: they fill a DataSet or DataTable, return
 * an open reader, or read one value from a table and column the caller names.
 */
using System;
using System.Data.SqlClient;
using System.Data;
using Funcion;
using SentAuditoria;

namespace SentOrdenCompraProveedor
{

public class OrdenCompraProveedor
	{


		/// <summary>
		/// Helper used to build the audit text: Descripcion_Tabla is called for branch, voucher
		/// type, provider and currency before each audit movement.
		/// </summary>
		Funcion.Funcion sentfuncion = new Funcion.Funcion();
		SentAuditoria.Auditoria auditoria = new SentAuditoria.Auditoria();
		Funcion.Cadenas sentfuncion2 = new Funcion.Cadenas();

		/// <summary>
		/// Shared scratch fields: each method assigns the ones it uses before using them, so
		/// whatever one call leaves here is overwritten by the next call.
		/// </summary>
		private string sql;
		private SqlCommand cmd;
		private DataSet ds;
		private SqlDataReader dr;
		private SqlDataAdapter da;
		private DataTable dt;
		private SqlConnection cnn;
		private SqlTransaction myTrans;
		/// <summary>
		/// Used by Insertar and Modificar to open and close their connection; rango2,
		/// VerificarNumeroEliminado and Porcentaje replace it with a new instance, while the other
		/// methods use a local one.
		/// </summary>
		private BD.ABD ser = new BD.ABD();

		/// <summary>
		/// Saves a new order and its lines in one transaction and returns the internal key
		/// CODORDENCOMPRA, or 0 after any failure. The visible order number may end up higher than
		/// NumeroComprobante if that number is already taken.
		/// </summary>
		public long Insertar(string codEmpresa, string codUsuario,string CodSucursal, string CodComprobante, 
		string NumeroComprobante,string fechaMovimiento,string CodProveedor,string CodResponsable,
		string CodMoneda,string Cotizacion1,string Cotizacion2,
		string codorigen, string TotalImporte, string TotalIva, long ultimo, string ipmaquina,
		System.Data.DataTable detDetalle)
		{
			//*******Configuración de Base de Datos**********//
			cnn = new SqlConnection();
			cnn = ser.Abrir();
			long numeroautogenerado;


			//*********Declaración de Comando************//			
			SqlCommand SqlCmd = cnn.CreateCommand();
			
			//*********Configuración de Transacción************//      		
			SqlTransaction myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerOrdenCompraProveedor");

			//*********Association between the command and transaction************//
            SqlCmd.Connection = cnn;
			// Every statement below, including the key lookup and the audit movement, must run on
			// this command so it belongs to the same transaction.
			SqlCmd.Transaction = myTrans;
			// The internal key is taken as the current maximum plus one inside the transaction,
			// with the read range locked until commit, so two saves running at the same time wait
			// for each other; the key is also concatenated into the header and every detail insert.
			long numero = MaximoCodigoOrden(SqlCmd) + 1;

            // MaximoCodigoOrden returns -1 when its query raises a SqlException, so numero becomes
            // 0 here and is forced to 1.
            if (numero == 0)
				numero = 1;


			// Concatenated as ESTADOORDEN, so every new header starts in state 0.
			int estado = 0;
			try 
			{
			
/************** Procedimiento para Insertar Nuevos Registros ****************/

				//Inserción de cabecera
				sql = "";
				// The batch searches for the first free NUMEROORDEN, starting at the requested
				// number. Example: the user asks for 15 while orders 15 and 16 exist; the loop
				// finds a key for 15, then for 16, stops at 17, and saves the header with 17. It
				// then writes 17 to DETPC.ULTIMO for this voucher type, company, branch and
				// machine IP.
				sql="DECLARE @existe integer, @condicion integer, @numerocomprobante integer, @numorden integer \r\n"
				+ "SET  @condicion = 10 \r\n"
				+ "SET @numorden = @numeroingresado \r\n"
				+ "WHILE @condicion = 10 \r\n"
				+ "BEGIN \r\n"
				+ "SELECT @existe=ISNULL(MAX(CODORDENCOMPRA),0) FROM ORDENCOMPRAPROVEEDOR WHERE NUMEROORDEN =@numorden \r\n"
				+ "IF @existe = 0 \r\n"
				+ "BEGIN \r\n"
				+ "SET @numerocomprobante = @numorden \r\n"
				+ "SET @condicion=20 \r\n"
				+ "END \r\n"
				+ "ELSE \r\n"
				+ "BEGIN \r\n"
				+ "SET @numorden=@numorden + 1 \r\n"
				+ "End \r\n"
				+ "End \r\n"
				+ "INSERT INTO ORDENCOMPRAPROVEEDOR(CODORDENCOMPRA, CODUSUARIO, CODEMPRESA, CODSUCURSAL,"
				+ "CODCOMPROBANTE, CODPROVEEDOR, NUMEROORDEN, CODMONEDA, CODRESPONSABLE, ESTADOORDEN, FECHAORDEN, "
				+ "COTIZACION1, COTIZACION2, CODORIGEN, TOTALIMPORTE, TOTALIVA, FECGRA) "
				+ "VALUES(" + Convert.ToString(numero)+ ", @codusuario, @codempresa, @codsucursal, @codcomprobante" 
				+ ", @codproveedor, @numerocomprobante,  @codmoneda,  "
				+ "@codresponsable, " + Convert.ToString(estado) + ", @fechaorden, " 
				+ "@cotizacion1, @cotizacion2, @codorigen, @totalimporte, @totaliva, GETDATE())\r\n "
				+ "UPDATE DETPC SET ULTIMO = @numerocomprobante  " 
				+ "WHERE CODCOMPROBANTE = @codcomprobante and CodEmpresa = @codempresa AND CODSUCURSAL = @codsucursal AND IP = @ipmaquina ";
				SqlCmd.CommandText = sql;
				// The number arrives as text and SQL Server converts it when assigning it to the
				// integer @numorden; a non-numeric value fails the batch and takes the catch path.
				SqlCmd.Parameters.AddWithValue("@numeroingresado", NumeroComprobante ?? "");
				SqlCmd.Parameters.AddWithValue("@codusuario", codUsuario ?? "");
				SqlCmd.Parameters.AddWithValue("@codempresa", codEmpresa ?? "");
				SqlCmd.Parameters.AddWithValue("@codsucursal", CodSucursal ?? "");
				SqlCmd.Parameters.AddWithValue("@codcomprobante", CodComprobante ?? "");
				SqlCmd.Parameters.AddWithValue("@codproveedor", CodProveedor ?? "");
				SqlCmd.Parameters.AddWithValue("@codmoneda", CodMoneda ?? "");
				SqlCmd.Parameters.AddWithValue("@codresponsable", CodResponsable ?? "");
				SqlCmd.Parameters.AddWithValue("@fechaorden", fechaMovimiento ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion1", Cotizacion1 ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion2", Cotizacion2 ?? "");
				SqlCmd.Parameters.AddWithValue("@codorigen", codorigen ?? "");
				SqlCmd.Parameters.AddWithValue("@totalimporte", TotalImporte ?? "");
				SqlCmd.Parameters.AddWithValue("@totaliva", TotalIva ?? "");
				SqlCmd.Parameters.AddWithValue("@ipmaquina", ipmaquina ?? "");
				SqlCmd.ExecuteNonQuery();

				//inserción del detalle
				for (int r = 0; r <= detDetalle.Rows.Count - 1; r++)
				{
					string PrecioUnitario = Convert.ToString(detDetalle.Rows[r]["PrecioUnitario"]);
					string Cantidad = Convert.ToString(detDetalle.Rows[r]["Cantidad"]);
					string imp = Convert.ToString(detDetalle.Rows[r]["PorIva"]);
					// Amounts are turned from screen format into a decimal point. Example:
					// "1.234,50" loses its thousands dots to become "1234,50", and the comma then
					// becomes a point, giving "1234.50".
					PrecioUnitario = PrecioUnitario.Replace(".", "");
					PrecioUnitario = PrecioUnitario.Replace(",", ".");
					Cantidad = Cantidad.Replace(".", "");
					Cantidad = Cantidad.Replace(",", ".");
					imp = imp.Replace(".", "");
					imp = imp.Replace(",", ".");
					sql="";
                    sql = Convert.ToString("INSERT INTO ORDENCOMPRAPROVEEDORDETALLE (CODORDENCOMPRA, CODLINEA, DESCRIPCION, "
					+ "COSTO, CANTIDAD, OBSERVACION, CODIVA, PORCENTAJEIVA)  "
					+ "VALUES (" + Convert.ToString(numero) + ", @lin, @descripcion" 
					+ " , @costo , @cantidad, @observacion," 
					+ "@codiva, @poriva)");
					SqlCmd.CommandText = sql;
					// On the first row this drops the header parameters; on later rows it drops
					// the previous line's values before the same names are added again.
					SqlCmd.Parameters.Clear();
					SqlCmd.Parameters.AddWithValue("@lin", Convert.ToString(detDetalle.Rows[r]["Lin"]));
					SqlCmd.Parameters.AddWithValue("@costo", PrecioUnitario);
					SqlCmd.Parameters.AddWithValue("@cantidad", Cantidad);
					SqlCmd.Parameters.AddWithValue("@codiva", Convert.ToString(detDetalle.Rows[r]["CODIVA"]));
					SqlCmd.Parameters.AddWithValue("@poriva", imp);
					SqlCmd.Parameters.AddWithValue("@descripcion", Convert.ToString(detDetalle.Rows[r]["Descripcion"]));
					SqlCmd.Parameters.AddWithValue("@observacion", Convert.ToString(detDetalle.Rows[r]["Observacion"]));
					SqlCmd.ExecuteNonQuery();
				}
				// The command is handed to the audit call with no leftover parameters. The three
				// numeric flags passed there are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in
				// Eliminar.
				SqlCmd.Parameters.Clear();
	//************Inserta en el Registro de Auditoría********************//
				auditoria.InsertarMovimiento("Orden de Compra a Proveedor", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL",CodSucursal, codEmpresa), sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE",CodComprobante, codEmpresa) + " Proveedor= " + sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa),NumeroComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA",CodMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaMovimiento, "",TotalImporte, Convert.ToString(detDetalle.Rows.Count), 1,0,0, Convert.ToInt64(codUsuario), Convert.ToInt64(codEmpresa), SqlCmd);
			
				// Commit happens only after the audit movement; if the audit call or one of its
				// lookups throws, header and lines are rolled back too.
				myTrans.Commit();
				numeroautogenerado = numero;
				}
			catch(Exception ex)
			{
				// This first message shows the bare exception text; the prefixed message further
				// down follows unless rollback itself fails.
				Microsoft.VisualBasic.Interaction.MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);

				try
				{
					// Rolling back by the name given to BeginTransaction undoes the whole
					// transaction, header and all lines.
					myTrans.Rollback("GenerOrdenCompraProveedor");
				}
				catch(SqlException ex2)
				{
					// If the rollback fails while the transaction still has its connection, the
					// method reports the rollback error and returns 0 at once; the finally block
					// still closes the connection.
					if (myTrans.Connection != null)
					{
					Microsoft.VisualBasic.Interaction.MsgBox("Error" + "\r\n" + ex2.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
					numeroautogenerado = 0;
					return numeroautogenerado;
					}
				}
				Microsoft.VisualBasic.Interaction.MsgBox("Error" + "\r\n" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				numeroautogenerado = 0;
				
			}
			finally 
			{
				//*********Cerrando Conexión************//
				cnn.Close();           
				ser.Cerrar(ref cnn);
			}
			// The value returned is the internal key, not the NUMEROORDEN chosen inside the SQL
			// batch.
			return numeroautogenerado;
		}

		/// <summary>
		/// Runs on the caller's command, so the read happens inside the caller's transaction. An
		/// empty table gives 0, so the first order gets key 1; a SqlException gives -1.
		/// </summary>
		private long MaximoCodigoOrden(SqlCommand SqlCmd)
		{
			try
			{
				SqlCmd.CommandText = "SELECT ISNULL(MAX(CODORDENCOMPRA),0) FROM ORDENCOMPRAPROVEEDOR WITH (UPDLOCK, HOLDLOCK)";
				return Convert.ToInt64(SqlCmd.ExecuteScalar());
			}
			catch (SqlException)
			{
				return -1;
			}
		}

		/// <summary>
		/// Deletes an order and its lines, stores a copy of the header with the reason, user and
		/// time of removal, and records the audit movement. Returns true only after commit.
		/// dtdetalle is used only for its row count in the audit text.
		/// </summary>
		public bool Eliminar(string codordencompra, string codEmpresa, string codUsuario,string CodSucursal, string CodComprobante, 
		string NumeroComprobante,string fechaMovimiento,string CodProveedor,string CodResponsable,
		string CodMoneda,string Cotizacion1,string Cotizacion2,
		string codorigen,string  fechagrabacion, string TotalImporte, string TotalIva, string MotivoEliminación,
		System.Data.DataTable dtdetalle )
		{

			//*******Configuración de Base de Datos**********//
			cnn = new SqlConnection();
			bool estado;
			BD.ABD ser = new BD.ABD();
			cnn = ser.Abrir();

			//*********Declaración de Comando************//			
			SqlCommand SqlCmd = cnn.CreateCommand();
			//*********Configuración de Transacción************//      		
			myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraEliminar");

			//*********Association between the command and transaction************//
            SqlCmd.Connection = cnn;
			SqlCmd.Transaction = myTrans;

			try 
			{
		
/************** Procedimiento para Eliminar Registros ****************/

				sql = "";
				// Lines are removed before the header. The @codorden parameter added here stays on
				// the command for the header DELETE and for the archive insert, because the
				// parameters are cleared only after that insert.
				sql = "DELETE FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = @codorden";
				SqlCmd.CommandText = sql;
				SqlCmd.Parameters.AddWithValue("@codorden", codordencompra ?? "");
				SqlCmd.ExecuteNonQuery();

				sql = "";
				sql = "DELETE FROM ORDENCOMPRAPROVEEDOR WHERE CODORDENCOMPRA = @codorden";
				SqlCmd.CommandText = sql;
				SqlCmd.ExecuteNonQuery();

				sql = "";
				// The archive row is rebuilt from the values the caller passes, not read back from
				// the deleted header, so it holds whatever the screen sent. FECHAELIMINACION is
				// taken from GETDATE().
				sql = "INSERT INTO ORDENCOMPRAPROVEEDORELI(CODORDENCOMPRA, CODUSUARIO, CODEMPRESA, CODSUCURSAL,"
				+ "CODCOMPROBANTE, CODPROVEEDOR, NUMEROORDEN, CODMONEDA, CODRESPONSABLE, FECHAORDEN, "
				+ "COTIZACION1, COTIZACION2, CODORIGEN, TOTALIMPORTE, TOTALIVA, FECGRA, FECHAELIMINACION,CODUSUARIOELIMACION,DESELIMINACION) "
				+ "VALUES(@codorden, @codusuario, @codempresa, @codsucursal, @codcomprobante" 
				+ ", @codproveedor, @numeroorden,  @codmoneda,  "
				+ "@codresponsable, @fechaorden, " 
				+ "@cotizacion1, @cotizacion2, @codorigen, @totalimporte, @totaliva, @fecgra, GETDATE(), @codusuario," +
                "@motivo)";
				SqlCmd.CommandText = sql;
				// The same @codusuario fills both CODUSUARIO and CODUSUARIOELIMACION, so the
				// archived row names the removing user in both columns.
				SqlCmd.Parameters.AddWithValue("@codusuario", codUsuario ?? "");
				SqlCmd.Parameters.AddWithValue("@codempresa", codEmpresa ?? "");
				SqlCmd.Parameters.AddWithValue("@codsucursal", CodSucursal ?? "");
				SqlCmd.Parameters.AddWithValue("@codcomprobante", CodComprobante ?? "");
				SqlCmd.Parameters.AddWithValue("@codproveedor", CodProveedor ?? "");
				SqlCmd.Parameters.AddWithValue("@numeroorden", NumeroComprobante ?? "");
				SqlCmd.Parameters.AddWithValue("@codmoneda", CodMoneda ?? "");
				SqlCmd.Parameters.AddWithValue("@codresponsable", CodResponsable ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion1", Cotizacion1 ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion2", Cotizacion2 ?? "");
				SqlCmd.Parameters.AddWithValue("@codorigen", codorigen ?? "");
				SqlCmd.Parameters.AddWithValue("@totalimporte", TotalImporte ?? "");
				SqlCmd.Parameters.AddWithValue("@totaliva", TotalIva ?? "");
				SqlCmd.Parameters.AddWithValue("@fechaorden", fechaMovimiento ?? "");
				SqlCmd.Parameters.AddWithValue("@fecgra", fechagrabacion ?? "");
				SqlCmd.Parameters.AddWithValue("@motivo", MotivoEliminación ?? "");
				SqlCmd.ExecuteNonQuery();
				SqlCmd.Parameters.Clear();
//************Inserta en el Registro de Auditoría********************//

				auditoria.InsertarMovimiento("Orden de Compra a Proveedor", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL",CodSucursal, codEmpresa), sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE",CodComprobante, codEmpresa) + " Proveedor= " + sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa),NumeroComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA",CodMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaMovimiento, " Motivo de  eliminación = " + MotivoEliminación + " ",TotalImporte, Convert.ToString(dtdetalle.Rows.Count), 0,0,1, Convert.ToInt64(codUsuario), Convert.ToInt64(codEmpresa), SqlCmd);

				myTrans.Commit();
				estado = true;
				}
			catch(Exception ex)
			{

				try
				{
					myTrans.Rollback("OrdenCompraEliminar");
				}
				catch(SqlException ex2)
				{
					// A failed rollback with the connection still attached returns false right
					// away after showing the rollback error; otherwise the original error is shown
					// below.
					if (myTrans.Connection != null)
					{
					Microsoft.VisualBasic.Interaction.MsgBox("Error" + "\r\n" + ex2.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
					estado = false;
					return estado;
					}
				}
				Microsoft.VisualBasic.Interaction.MsgBox("Error" + "\r\n" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				estado = false;
			}
			finally 
			{
				//*********Cerrando Conexión************// 
				cnn.Close();           
				ser.Cerrar(ref cnn);
			}
			return estado;
		}

		/// <summary>
		/// Saves the changes to an order (OrdenCompraProveedores' Modificar): the header keeps its
		/// key, branch, voucher type and number, and takes the other values; its lines are replaced
		/// by those of detDetalle (same columns as in Insertar). One transaction with the audit entry;
		/// true only after commit.
		/// </summary>
		public bool Modificar(string codordencompra, string codEmpresa, string codUsuario, string CodSucursal, string CodComprobante,
		string NumeroComprobante, string fechaMovimiento, string CodProveedor, string CodResponsable,
		string CodMoneda, string Cotizacion1, string Cotizacion2,
		string codorigen, string TotalImporte, string TotalIva, System.Data.DataTable detDetalle)
		{
			cnn = ser.Abrir();
			SqlCommand SqlCmd = cnn.CreateCommand();
			myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraModificar");
			SqlCmd.Transaction = myTrans;
			try
			{
				// Header update and line deletion run as one batch that shares @codorden. If no
				// header has that key, the UPDATE changes nothing, yet the lines from detDetalle
				// are still inserted below.
				SqlCmd.CommandText = "UPDATE ORDENCOMPRAPROVEEDOR SET CODUSUARIO = @codusuario, CODPROVEEDOR = @codproveedor, "
				+ "CODMONEDA = @codmoneda, CODRESPONSABLE = @codresponsable, FECHAORDEN = @fechaorden, COTIZACION1 = @cotizacion1, "
				+ "COTIZACION2 = @cotizacion2, CODORIGEN = @codorigen, TOTALIMPORTE = @totalimporte, TOTALIVA = @totaliva, FECGRA = GETDATE() "
				+ "WHERE CODORDENCOMPRA = @codorden \r\n"
				+ "DELETE FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = @codorden";
				SqlCmd.Parameters.AddWithValue("@codorden", codordencompra ?? "");
				SqlCmd.Parameters.AddWithValue("@codusuario", codUsuario ?? "");
				SqlCmd.Parameters.AddWithValue("@codproveedor", CodProveedor ?? "");
				SqlCmd.Parameters.AddWithValue("@codmoneda", CodMoneda ?? "");
				SqlCmd.Parameters.AddWithValue("@codresponsable", CodResponsable ?? "");
				SqlCmd.Parameters.AddWithValue("@fechaorden", fechaMovimiento ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion1", Cotizacion1 ?? "");
				SqlCmd.Parameters.AddWithValue("@cotizacion2", Cotizacion2 ?? "");
				SqlCmd.Parameters.AddWithValue("@codorigen", codorigen ?? "");
				SqlCmd.Parameters.AddWithValue("@totalimporte", TotalImporte ?? "");
				SqlCmd.Parameters.AddWithValue("@totaliva", TotalIva ?? "");
				SqlCmd.ExecuteNonQuery();
				foreach (DataRow linea in detDetalle.Rows)
				{
					SqlCmd.CommandText = "INSERT INTO ORDENCOMPRAPROVEEDORDETALLE (CODORDENCOMPRA, CODLINEA, DESCRIPCION, COSTO, CANTIDAD, OBSERVACION, CODIVA, PORCENTAJEIVA) "
					+ "VALUES (@codorden, @lin, @descripcion, @costo, @cantidad, @observacion, @codiva, @poriva)";
					// Clearing removes @codorden as well, so it is added back for every line.
					SqlCmd.Parameters.Clear();
					SqlCmd.Parameters.AddWithValue("@codorden", codordencompra ?? "");
					SqlCmd.Parameters.AddWithValue("@lin", Convert.ToString(linea["Lin"]));
					// Amounts come as the screen shows them ("1.234,50"), as in Insertar.
					SqlCmd.Parameters.AddWithValue("@costo", Convert.ToString(linea["PrecioUnitario"]).Replace(".", "").Replace(",", "."));
					SqlCmd.Parameters.AddWithValue("@cantidad", Convert.ToString(linea["Cantidad"]).Replace(".", "").Replace(",", "."));
					SqlCmd.Parameters.AddWithValue("@poriva", Convert.ToString(linea["PorIva"]).Replace(".", "").Replace(",", "."));
					SqlCmd.Parameters.AddWithValue("@codiva", Convert.ToString(linea["CODIVA"]));
					SqlCmd.Parameters.AddWithValue("@descripcion", Convert.ToString(linea["Descripcion"]));
					SqlCmd.Parameters.AddWithValue("@observacion", Convert.ToString(linea["Observacion"]));
					SqlCmd.ExecuteNonQuery();
				}
				SqlCmd.Parameters.Clear();
				// Same audit text as Insertar, with flags 0,1,0; it runs on the transaction's
				// command before the commit.
				auditoria.InsertarMovimiento("Orden de Compra a Proveedor", sentfuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL",CodSucursal, codEmpresa), sentfuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE",CodComprobante, codEmpresa) + " Proveedor= " + sentfuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", CodProveedor, codEmpresa),NumeroComprobante, sentfuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA",CodMoneda, codEmpresa), Cotizacion1, Cotizacion2, fechaMovimiento, fechaMovimiento, "",TotalImporte, Convert.ToString(detDetalle.Rows.Count), 0,1,0, Convert.ToInt64(codUsuario), Convert.ToInt64(codEmpresa), SqlCmd);
				myTrans.Commit();
				return true;
			}
			catch(Exception ex)
			{
				// A failed rollback is ignored here, and any error path returns false after
				// showing the original message.
				try
				{
					myTrans.Rollback("OrdenCompraModificar");
				}
				catch(SqlException)
				{
				}
				Microsoft.VisualBasic.Interaction.MsgBox("Error" + "\r\n" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
				return false;
			}
			finally
			{
				ser.Cerrar(ref cnn);
			}
		}

		/// <summary>
		/// Returns every order key of one company in the first table of the DataSet; the connection
		/// is closed before returning, since Fill has already loaded the rows.
		/// </summary>
		public DataSet DsRecorrerCodigo(long empcodigo) 
		{
			cnn = new SqlConnection();
			BD.ABD ser = new BD.ABD();
			cnn = ser.Abrir();
			da = new SqlDataAdapter();

			sql = "";
			// empcodigo is a long, so the concatenated filter can only contain digits and an
			// optional sign.
			sql = "SELECT CODORDENCOMPRA FROM ORDENCOMPRAPROVEEDOR WHERE CODEMPRESA = "
			+ Convert.ToString(empcodigo) + " ";
			da = new SqlDataAdapter(sql, cnn);
			ds = new DataSet();
			da.Fill(ds);
			cnn.Close();
			ser.Cerrar(ref cnn);
			return ds;
		}

		/// <summary>
		/// Loads the lines of one order into a table named "Detalle". Null cost or quantity comes
		/// back as 0, and description and observation are right-trimmed.
		/// </summary>
		public DataTable DtCargarDetalleOrdenCompraProveedor(long codordencompra)
		{

			cnn = new SqlConnection();
			BD.ABD ser = new BD.ABD();
			cnn = ser.Abrir();
			da = new SqlDataAdapter();

			sql = "";
			sql = "SELECT CODLINEA AS CODLINEA, RTRIM(DESCRIPCION) AS DESCRIPCION, ISNULL(COSTO,0) AS COSTO, ISNULL(CANTIDAD,0) AS CANTIDAD, RTRIM(OBSERVACION) AS OBSERVACION FROM ORDENCOMPRAPROVEEDORDETALLE WHERE CODORDENCOMPRA = "
            +  Convert.ToString(codordencompra) + " ";
			da = new SqlDataAdapter(sql, cnn);
			dt = new DataTable("Detalle");
			da.Fill(dt);
			cnn.Close();
			ser.Cerrar(ref cnn);
			return dt;
		
			
		}

		/// <summary>
		/// Returns a reader that is still open on a connection that stays open. ExecuteReader is
		/// called without CommandBehavior.CloseConnection, so closing the reader does not close
		/// cnn. A later call on this instance overwrites the cnn and dr fields.
		/// </summary>
		public SqlDataReader DrCargarDetalleOrdenCompraProveedor(long codordencompra)
		{
			cnn = new SqlConnection();
			BD.ABD ser = new BD.ABD();
			cnn = ser.Abrir();

			sql = "";
            // The LEFT OUTER JOIN keeps lines whose CODIVA has no IVA row; those come back with
            // DESIVA '' and null VAT fields as 0.
            sql = "SELECT D.CODLINEA AS CODLINEA, RTRIM(D.DESCRIPCION) AS DESCRIPCION, ISNULL(D.COSTO,0) AS COSTO, ISNULL(D.CANTIDAD,0) AS CANTIDAD, RTRIM(D.OBSERVACION) AS OBSERVACION, ISNULL(D.CODIVA,0) AS CODIVA, ISNULL(RTRIM(I.DESIVA),'') AS DESIVA, ISNULL(D.PORCENTAJEIVA,0) AS PORCENTAJEIVA  FROM ORDENCOMPRAPROVEEDORDETALLE D LEFT OUTER JOIN IVA I ON D.CODIVA=I.CODIVA WHERE CODORDENCOMPRA = "
            + Convert.ToString(codordencompra) + " ";
			cmd = new SqlCommand(sql, cnn);
			dr = cmd.ExecuteReader();
			return dr;
		}	

		/// <summary>
		/// Fills one table with the header of the order Codigo_de_Busqueda, joined to its voucher
		/// type, provider, responsible, currency, origin and branch descriptions.
		/// </summary>
		public DataSet DsRecorrerDescripcion(long Codigo_de_Busqueda,long EmpCodigo) 
		{
			cnn = new SqlConnection();
			BD.ABD ser = new BD.ABD();
			cnn = ser.Abrir();
			sql = "";
			// The joins are inner joins written in the WHERE clause, so an order missing any
			// related row returns an empty table. Dates come formatted with style 103 as
			// dd/mm/yyyy text.
			sql = "SELECT OCP.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE,RTRIM(OCP.NUMEROORDEN) AS NUMEROORDEN, "
			+ "CONVERT(VARCHAR(10),OCP.FECHAORDEN,103) AS FECHAORDEN, OCP.CODPROVEEDOR AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR,"
			+ "RTRIM(P.APELLIDO) + ' ' + RTRIM(NOMBRE) AS PROVEEDOR, OCP.CODRESPONSABLE AS CODRESPONSABLE,RTRIM(R.NUMRESPONSABLE) AS NUMRESPONSABLE,"
			+ " RTRIM(R.DESCRIPCION) AS DESRESPONSABLE, OCP.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA,"
			+ " OCP.COTIZACION1 AS COTIZACION1, OCP.COTIZACION2 AS COTIZACION2, OCP.CODORIGEN AS CODORIGEN,"
			+ "RTRIM(O.NUMORIGEN) AS NUMORIGEN, RTRIM(O.DESCRIPCION) AS DESORIGEN, ISNULL(OCP.TOTALIMPORTE,0) AS TOTALIMPORTE, ISNULL(OCP.TOTALIVA,0) AS TOTALIVA,"
			+ " OCP.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, CONVERT(VARCHAR(10),OCP.FECGRA,103) AS FECGRA "
			+ "FROM ORDENCOMPRAPROVEEDOR OCP, TIPOCOMPROBANTE TC, PROVEEDOR P, ORDENCOMPRARESPONSABLE R, MONEDA M, ORDENCOMPRAORIGEN O, SUCURSAL S "
			+ "WHERE TC.CODCOMPROBANTE = OCP.CODCOMPROBANTE And P.CODPROVEEDOR = OCP.CODPROVEEDOR AND OCP.CODRESPONSABLE=R.CODRESPONSABLE AND M.CODMONEDA=OCP.CODMONEDA AND OCP.CODORIGEN=O.CODORIGEN AND "
			+ "S.CODSUCURSAL=OCP.CODSUCURSAL AND CODORDENCOMPRA =" + Convert.ToString(Codigo_de_Busqueda) + ""; 
			da = new SqlDataAdapter();
			da = new SqlDataAdapter(sql, cnn);
			ds = new DataSet();
			da.Fill(ds);
			cnn.Close();
			ser.Cerrar(ref cnn);
			return ds;
		}

		/// <summary>
		/// Reads one right-trimmed field from a caller-named table and column for the given
		/// company. Field, table and column names are concatenated into the SQL, and only the
		/// searched value is a parameter.
		/// </summary>
		public string rango2(string nombre_campo, string nombre_tabla, string campo_buscado, string variable_ingresada, long codigo_empresa, string condicion)
		{
			ser = new BD.ABD();
			cnn = ser.Abrir();
			sql = "";
			sql = "SELECT rtrim(" + nombre_campo  + ") AS rango2 FROM " + nombre_tabla + " where " + campo_buscado + " = "
				+ "@valor and codempresa = " + Convert.ToString(codigo_empresa) + " ";
			try
			{
				cmd = new SqlCommand(sql, cnn);
				cmd.Parameters.AddWithValue("@valor", variable_ingresada ?? "");
				dr = cmd.ExecuteReader();
				try
				{
					// With no matching row, Read returns false and the indexer throws, which the
					// catch turns into "0". A database NULL becomes an empty string through
					// Convert.ToString.
					dr.Read();
					return Convert.ToString(dr["rango2"]);

				}
				catch (Exception ex)
				{
					return Convert.ToString(0);
				}
				finally
				{
					// Reader and connection are closed whether a value or the fallback was
					// returned.
					dr.Close();
					cnn.Close();
					ser.Cerrar(ref cnn);
				}

			}
			finally
			{

			}

        }

		/// <summary>
		/// Returns the highest code in the named column among rows whose searched column equals the
		/// value, within the company.
		/// </summary>
		public long VerificarNumeroEliminado(string nombre_campo_codigo, string nombre_tabla, string campo_buscado, string variable_ingresada, long codigo_empresa)
		{
			ser = new BD.ABD();
			cnn = ser.Abrir();
			sql = "";
			sql = "SELECT MAX(" + nombre_campo_codigo + ") AS CODIGO FROM " + nombre_tabla + " where " + campo_buscado + " = "
				+ "@valor and codempresa = " + Convert.ToString(codigo_empresa) + " ";
			try
			{
				cmd = new SqlCommand(sql, cnn);
				cmd.Parameters.AddWithValue("@valor", variable_ingresada ?? "");
				dr = cmd.ExecuteReader();
				try
				{
					dr.Read();
					// MAX always yields one row, and with no match it is NULL; Convert.ToInt64
					// then throws on DBNull, so 0 means nothing was found.
					return Convert.ToInt64(dr["CODIGO"]);

				}
				catch (Exception ex)
				{
					return 0;
				}
				finally
				{
					dr.Close();
					cnn.Close();
					ser.Cerrar(ref cnn);
				}

			}
			finally
			{

			}
		}

		/// <summary>
		/// Reads a numeric field, such as a rate, by the same pattern as rango2, but returns it as
		/// a decimal.
		/// </summary>
		public decimal Porcentaje(string nombre_campo, string nombre_tabla, string campo_buscado, string variable_ingresada, long codigo_empresa)
		{

			ser = new BD.ABD();
			cnn = ser.Abrir();
			sql = "";
			sql = "SELECT " + nombre_campo  + " AS porcentaje FROM " + nombre_tabla + " where " + campo_buscado + " = "
				+ "@valor and codempresa = " + Convert.ToString(codigo_empresa) + " ";
			try
			{
				cmd = new SqlCommand(sql, cnn);
				cmd.Parameters.AddWithValue("@valor", variable_ingresada ?? "");
				dr = cmd.ExecuteReader();
				try
				{
					dr.Read();

					// No row, a NULL or a non-numeric value makes this throw, and the catch
					// returns 0.
					return Convert.ToDecimal(dr["porcentaje"]);
				}
				catch (Exception ex)
				{
					return Convert.ToDecimal(0);
				}
				finally
				{
					dr.Close();
					cnn.Close();
					ser.Cerrar(ref cnn);
				}

			}
			finally
			{

			}
		}

	}
}
