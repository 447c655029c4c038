/*
 * Keeps the ORDENCOMPRARESPONSABLE table for purchase-order responsibles: it adds, changes and
 * removes rows, and reads them back per company. Each write method opens a connection through ABD,
 * starts a named ReadCommitted transaction and runs its SQL statement. It then passes the same
 * command to Auditoria.InsertarTabla, so the audit row is written inside that transaction and
 * committed or rolled back together with the change. Exceptions from the work are turned into a 0
 * or false result rather than rethrown. The two read methods fill a fresh DataSet and close their
 * connection themselves, and every call overwrites the connection, transaction, SQL text and
 * DataSet held in instance fields.
 */
using System;
using System.Data.SqlClient;
using System.Data;

using BD;
using SentAuditoria;
using Funcion;
using Microsoft.VisualBasic;

using System.Globalization;

namespace SentOrdenCompraResponsable
{
    public class OrdenCompraResponsable
    {
        String sql;
        /* Variables de Objeto */
        ABD ser;
        Funcion.Funcion max;
        SentAuditoria.Auditoria auditoria;

        /// <summary>
        /// The ADO.NET objects are reassigned by every method that uses them, so after a call they
        /// hold only that call's objects, and nothing in them is handed from one method to another.
        /// </summary>
        SqlCommand cmd;
        DataSet ds;
        SqlDataReader dr;
        SqlDataAdapter da;
        SqlConnection cnn;
        SqlTransaction myTrans;

        string strFecha;
        CultureInfo formato;

        DateTime fecha;
        DateTime b;

        /* Constructores */
        public OrdenCompraResponsable()
        {
            ser = new ABD();
            max = new Funcion.Funcion();
            auditoria = new SentAuditoria.Auditoria();
            // es-PY culture with user overrides honoured, used in Insertar to format the current
            // time and parse it back.
            formato = new CultureInfo("es-PY", true);
        }

        /* Metodos */
        public int Insertar(
                                long codResponsable,
                                int codUsuario,
                                String codEmpresa,
                                String numResponsable,
                                String desResponsable
                            )
        {
            cnn = new SqlConnection();
            // The connection for the whole insert comes from Abrir, and the empty SqlConnection
            // made just above is replaced by it.
            cnn = ser.Abrir();

            SqlCommand cmdTemporal = cnn.CreateCommand();
            // The incoming codResponsable is replaced by what MaximoMas1 returns for
            // CODRESPONSABLE in ORDENCOMPRARESPONSABLE on this connection; this runs before
            // BeginTransaction, so it is outside the transaction. A result of 0 becomes 1, so a
            // successful insert never returns 0.
            codResponsable = max.MaximoMas1("CODRESPONSABLE", "ORDENCOMPRARESPONSABLE", cnn);
            if (codResponsable == 0 ) codResponsable =1;
            b = System.DateTime.Parse(DateAndTime.Now.ToString(formato), formato);
            strFecha = b.ToString() ; 
            // The name given here must match the one passed to Rollback in the catch block.
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraResponsableInsertar");
            cmdTemporal.Connection = cnn;
            cmdTemporal.Transaction = myTrans;


            try
            {
                sql = "";

                // The two numbers are written into the text and the three strings go as
                // parameters, e.g. key 5 and user 3 give VALUES( 5, 3, @codEmpresa, ...); FECGRA
                // takes the server's GETDATE() rather than the local time computed above.
                sql = "INSERT INTO ORDENCOMPRARESPONSABLE(CODRESPONSABLE, CODUSUARIO, CODEMPRESA, NUMRESPONSABLE, DESCRIPCION, FECGRA) " +
                                                "VALUES( " + (Convert.ToString(codResponsable)) + ", " + 
                                                            (Convert.ToString(codUsuario)) + ", " +
                                                            "@codEmpresa, " +
                                                            "@numResponsable," +                                                            
                                                            "@desResponsable," +
                                                            @"GETDATE())";

                cmdTemporal.CommandText = sql;
                // Null strings are stored as empty strings, not as SQL NULL.
                cmdTemporal.Parameters.AddWithValue("@codEmpresa", codEmpresa ?? "");
                cmdTemporal.Parameters.AddWithValue("@numResponsable", numResponsable ?? "");
                cmdTemporal.Parameters.AddWithValue("@desResponsable", desResponsable ?? "");
                cmdTemporal.ExecuteNonQuery();
                // Cleared because the audit call reuses this command and its transaction; it sets
                // the first of the three byte flags. Convert.ToInt64(codEmpresa) there turns null
                // into 0 but throws on an empty or non-numeric string, which lands in the catch
                // and rolls the insert back too.
                cmdTemporal.Parameters.Clear();

                //-------------AUDITORIA---------------------//
                auditoria.InsertarTabla("Responsable de Orden de Compra",
                                                                      "Código = " + numResponsable,
                                                                      "Descripción = " + desResponsable,
                                                                      ((byte)(1)),
                                                                      ((byte)(0)),
                                                                      ((byte)(0)),
                                                                      ((long)(codUsuario)),
                                                                      Convert.ToInt64(codEmpresa),
                                                                      cmdTemporal);
                //-------------------------------------------//

                myTrans.Commit();

                // The long key is narrowed to int; since a success is at least 1, callers can read
                // 0 as failure.
                return (int)(codResponsable);
            }
            catch (Exception ex) { 
                // A SqlException thrown by Rollback itself is swallowed, and the method returns 0
                // just as after a successful rollback.
                try
                {
                    /* Error en alguna transaccion se deshara el total */
                    myTrans.Rollback("OrdenCompraResponsableInsertar");
                }
                catch (SqlException exSqL) { if (myTrans.Connection != null) { return 0; } }

                return 0;
            }
            finally { cnn.Close(); ser.Cerrar(ref cnn); }
        }

        /*
         * Metodo Eliminar
         */
        public bool Eliminar(String valor_de_la_clave_primaria,
                            //Auditoria
                            String numresponsable,
                            String desresponsable,
                            long codusuario,
                            long codempresa)
        {
            cnn = new SqlConnection();
            // A fresh connection per call, closed in the finally block whether the delete commits
            // or fails.
            cnn = ser.Abrir();

            SqlCommand cmdTemporal = cnn.CreateCommand();
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarOrdenCompraResponsable");
            cmdTemporal.Connection = cnn;
            cmdTemporal.Transaction = myTrans;

            try
            {
                sql = "";

                // Only CODRESPONSABLE is matched, not CODEMPRESA; codempresa reaches only the
                // audit record.
                sql = "DELETE FROM ORDENCOMPRARESPONSABLE " +
                    "WHERE CODRESPONSABLE = @codResponsable";

                cmdTemporal.CommandText = sql;
                // The key arrives as text and is trimmed, e.g. " 12 " becomes "12", before SQL
                // Server compares it with CODRESPONSABLE.
                cmdTemporal.Parameters.AddWithValue("@codResponsable", valor_de_la_clave_primaria.Trim());
                cmdTemporal.ExecuteNonQuery();
                // Cleared so the audit insert that reuses this command in the same transaction
                // starts with no parameters; here the third byte flag is set, where Insertar sets
                // the first and Modificar the second.
                cmdTemporal.Parameters.Clear();

                //-----------AUDITORIA-------------------//
                auditoria.InsertarTabla("Responsable de Orden de Compra",
                                                                      "Código = " + numresponsable,
                                                                      "Descripción = " + desresponsable,
                                                                        ((byte)(0)),
                                                                        ((byte)(0)),
                                                                        ((byte)(1)),
                                                                        codusuario,
                                                                        codempresa,
                                                                        cmdTemporal);
                //------------------------------------------//


                myTrans.Commit();

                // The affected-row count is not checked, so deleting a key that does not exist
                // still commits the audit row and returns true.
                return true;
            }
            catch (Exception ex)
            {
                // A SqlException from Rollback is swallowed; either way the caller sees only
                // false.
                try
                {
                    /* Error en alguna transaccion se deshara el total */
                    myTrans.Rollback("EliminarOrdenCompraResponsable");
                }
                catch (SqlException exSqL) { if (myTrans.Connection != null) { return false; } }

                return false;
            }
            finally { cnn.Close(); ser.Cerrar(ref cnn); }
        }

        /*
         * Metodo Modificar
         */
        public bool Modificar(
                            long codResponsable,
                            int codUsuario,
                            //Auditoria
                            String numResponsable,
                            String desResponsable,
                            long codempresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();

            SqlCommand cmdTemporal = cnn.CreateCommand();
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "OrdenCompraResponsableModificar");
            cmdTemporal.Connection = cnn;
            cmdTemporal.Transaction = myTrans;

            try
            {
                sql = "";
                // Only CODUSUARIO and DESCRIPCION change, and NUMRESPONSABLE is used just for the
                // audit text. The row must match both key and company, e.g. codResponsable 4,
                // codUsuario 7 and codempresa 2 give SET CODUSUARIO = '7' ... WHERE CODRESPONSABLE
                // = 4 AND CODEMPRESA = 2.
                sql = "UPDATE ORDENCOMPRARESPONSABLE " +
                "SET CODUSUARIO = '" + Convert.ToString(codUsuario) + "', " +
                " DESCRIPCION = @desResponsable " +
                "WHERE CODRESPONSABLE = " + Convert.ToString(codResponsable) + " AND CODEMPRESA = " + Convert.ToString(codempresa) + " ";


                cmdTemporal.CommandText = sql;
                cmdTemporal.Parameters.AddWithValue("@desResponsable", desResponsable ?? "");
                cmdTemporal.ExecuteNonQuery();
                // Cleared before the audit call reuses the command; this method sets the second
                // byte flag.
                cmdTemporal.Parameters.Clear();

                //------------AUDITORIA-------------------//
                auditoria.InsertarTabla("Responsable de Orden de Compra",
                                                                      "Código = " + numResponsable,
                                                                      "Descripción = " + desResponsable,
                                                                      ((byte)(0)),
                                                                      ((byte)(1)),
                                                                      ((byte)(0)),
                    (long)codUsuario,
                    codempresa,
                    cmdTemporal);
                //--------------------------------------------//
                myTrans.Commit();

                // As in Eliminar, an update that matches no row still commits the audit row and
                // returns true.
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    /* Error en alguna transaccion se deshara el total */
                    myTrans.Rollback("OrdenCompraResponsableModificar");
                }
                catch (SqlException exSqL) { if (myTrans.Connection != null) { return false; } }

                return false;
            }
            finally { cnn.Close(); ser.Cerrar(ref cnn); }
        }

        /* 
         * Metodo Recorrer
         */
        public DataSet DsRecorrerCodigo(long cod_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();

            da = new SqlDataAdapter();

            // One table holding every CODRESPONSABLE of the company; with no ORDER BY the row
            // order is whatever the server returns, and an unknown company yields an empty table.
            da = new SqlDataAdapter("SELECT CODRESPONSABLE FROM ORDENCOMPRARESPONSABLE " +
                        "WHERE CODEMPRESA = " + (Convert.ToString(cod_empresa)) + "", cnn);
            ds = new DataSet();
            da.Fill(ds);

            // Fill has already copied the rows, so the returned DataSet stays usable after the
            // connection is closed.
            cnn.Close(); ser.Cerrar(ref cnn);

            return ds;
        }
        /* 
          * Metodo Recorrer por Descripción
          */
        public DataSet DsRecorrerDescripcion(long codigo_de_busqueda,
                                               long cod_empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();

            da = new SqlDataAdapter();

            // Looks up one responsible by key within a company; RTRIM drops trailing spaces from
            // NUMRESPONSABLE, so 'A1   ' comes back as 'A1', and no match gives an empty table.
            da = new SqlDataAdapter("SELECT CODRESPONSABLE, DESCRIPCION, RTRIM(NUMRESPONSABLE) AS NUMRESPONSABLE  FROM ORDENCOMPRARESPONSABLE " +
                        "WHERE CODRESPONSABLE = " + (Convert.ToString(codigo_de_busqueda)) + " " +
                        "AND CODEMPRESA = " + Convert.ToString(cod_empresa) + " ", cnn);
            ds = new DataSet();
            da.Fill(ds);

            // As in DsRecorrerCodigo, the filled rows outlive the closed connection.
            cnn.Close(); ser.Cerrar(ref cnn);

            return ds;
        }
    }
}
