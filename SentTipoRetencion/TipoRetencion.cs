/*
 * Stores retention types in the TIPORETENCION table. Insert, update and delete each open a
 * connection through ser.Abrir and start a named ReadCommitted transaction. Each then runs its
 * statement and an audit record through the same command, and either commits or rolls back and
 * returns false. Two read methods fill a DataSet: one with a company's keys, the other with one
 * type's detail and its plan account. The connection, transaction, SQL text and adapter are fields
 * that every call overwrites, so two calls running at once on one instance would share them.
 */
using System;

using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic;

namespace SentTipoRetencion
{
    public class TipoRetencion
    {
        String sql;
        BD.ABD ser;
        Funcion.Funcion sentFuncion;
        SentAuditoria.Auditoria auditoria;

        private SqlCommand cmd;
        private DataSet ds;
        private SqlDataReader dr;
        private SqlDataAdapter da;
        private SqlConnection cnn;
        private SqlTransaction myTrans;

        /// <summary>
        /// Key given to the latest row inserted by this instance; only Insertar sets it.
        /// </summary>
        private long CodTipoRetencion;

        public TipoRetencion()
        {
            ser = new BD.ABD();
            sentFuncion = new Funcion.Funcion();
            auditoria = new SentAuditoria.Auditoria();
        }

        public bool Insertar(String NumTipoReten, String CodPlanCuenta, String DesTipoReten, String Porcentaje, int Prioridad, long CodUSU, long CodEmpresa, String @base)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            SqlCommand miComando = cnn.CreateCommand();
            // BeginTransaction needs the connection from ser.Abrir to be open already; this name
            // is the one passed to Rollback below.
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarTipoRetencion");
            miComando.Connection = cnn;
            miComando.Transaction = myTrans;

            //CODIGO TIPORETEN
            CodTipoRetencion = sentFuncion.Maximo("codTipoReten", "TIPORETENCION") + 1;

            // Conversion.Val reads the leading number of the text: "", "0" or "abc" give 0 and
            // store NULL, while "15" is stored as given.
            object planCuenta = Conversion.Val(CodPlanCuenta) == 0 ? (object)DBNull.Value : CodPlanCuenta;

            try
            {
                sql = "";
                sql = "INSERT INTO TIPORETENCION (CODTIPORETEN,CODPLANCUENTA,NUMTIPORETEN,DESTIPORETEN,PORCENTAJE,PRIORIDAD,BASEMINIMA, CodUsuario, CodEmpresa, FecGra) VALUES ( " + CodTipoRetencion + ", @CodPlanCuenta, @NumTipoReten, @DesTipoReten , @Porcentaje, " + Prioridad + ",@BaseMinima," + CodUSU + ", " + CodEmpresa + ", GETDATE())";
                miComando.CommandText = sql;
                miComando.Parameters.AddWithValue("@CodPlanCuenta", planCuenta);
                miComando.Parameters.AddWithValue("@NumTipoReten", NumTipoReten ?? "");
                miComando.Parameters.AddWithValue("@DesTipoReten", DesTipoReten ?? "");
                miComando.Parameters.AddWithValue("@Porcentaje", Porcentaje);
                miComando.Parameters.AddWithValue("@BaseMinima", @base);
                miComando.ExecuteNonQuery();
                // Emptying the parameters lets auditoria.InsertarTabla reuse the command. The
                // command still carries myTrans, so the audit row commits or rolls back together
                // with the insert.
                miComando.Parameters.Clear();

                // The three flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
                auditoria.InsertarTabla("Tipo de Retención", "Código = " + NumTipoReten, "Descripción = " + DesTipoReten, 1, 0, 0, CodUSU, CodEmpresa, miComando);

                myTrans.Commit();

                return true;
            }
            catch (Exception ex)
            {
                // A SqlException from the rollback itself is swallowed and false is still
                // returned. In every case the finally block closes the connection.
                try
                {
                    myTrans.Rollback("InsertarTipoRetencion");
                }
                catch (SqlException ex2)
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
                cnn.Close();
            }
        }

        /// <summary>
        /// Deletes by key alone, with no company filter; numTipoReten and DesTipoReten only feed
        /// the audit text. The affected row count is not checked, so a missing key still commits
        /// and returns true.
        /// </summary>
        public bool Eliminar(long codTipoReten, String numTipoReten, String DesTipoReten, long codUSU, long codEmpresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            SqlCommand miComando = cnn.CreateCommand();
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTipoReten");
            miComando.Connection = cnn;
            miComando.Transaction = myTrans;

            try
            {
                sql = "";
                sql = "DELETE FROM TipoRetencion WHERE codTipoReten = " + codTipoReten + "";
                miComando.CommandText = sql;
                miComando.ExecuteNonQuery();

                auditoria.InsertarTabla("Tipo de Retención", "Código = " + numTipoReten, "Descripción = " + DesTipoReten, 0, 0, 1, codUSU, codEmpresa, miComando);

                myTrans.Commit();
                return true;
            }
            catch (Exception ex)
            {
                try
                {
                    myTrans.Rollback("EliminarTipoReten");
                }
                catch (SqlException ex2)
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
                cnn.Close();
            }
        }

        /// <summary>
        /// Matches the row by NumTipoReten within CodEmpresa rather than by key, so the number
        /// itself cannot change here. Matching no row still commits and returns true.
        /// </summary>
        public bool Modificar(String NumTipoReten, String CodPlanCuenta, String DesTipoReten, String Porcentaje, int Prioridad, long CodUSU, long CodEmpresa, String @base)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            SqlCommand miComando = cnn.CreateCommand();
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarTipoReten");
            miComando.Connection = cnn;
            miComando.Transaction = myTrans;

            object planCuenta = Conversion.Val(CodPlanCuenta) == 0 ? (object)DBNull.Value : CodPlanCuenta;

            try
            {
                sql = "";
                sql = "UPDATE TIPORETENCION SET CODPLANCUENTA = @CodPlanCuenta, DESTIPORETEN = @DesTipoReten,PORCENTAJE = @Porcentaje,PRIORIDAD = " + Prioridad + ",BASEMINIMA=@BaseMinima , CODUSUARIO = " + CodUSU + ", FECGRA = GETDATE () WHERE NumTipoReten = @NumTipoReten and CodEmpresa = " + CodEmpresa + " ";
                miComando.CommandText = sql;
                miComando.Parameters.AddWithValue("@CodPlanCuenta", planCuenta);
                miComando.Parameters.AddWithValue("@DesTipoReten", DesTipoReten ?? "");
                miComando.Parameters.AddWithValue("@Porcentaje", Porcentaje);
                miComando.Parameters.AddWithValue("@BaseMinima", @base);
                miComando.Parameters.AddWithValue("@NumTipoReten", NumTipoReten ?? "");
                miComando.ExecuteNonQuery();
                miComando.Parameters.Clear();

                auditoria.InsertarTabla("Tipo de Retención", "Código = " + NumTipoReten, "Descripción = " + DesTipoReten, 0, 1, 0, CodUSU, CodEmpresa, miComando);

                myTrans.Commit();

                return true;
            }
            catch (Exception ex)
            {
                // Unlike Insertar and Eliminar, a failure here shows the full exception text in a
                // message box before rolling back.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);

                try
                {
                    myTrans.Rollback("ModificarTipoReten");
                }
                catch (SqlException ex2)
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
                cnn.Close();
            }
        }

        /// <summary>
        /// Returns one table of codTipoReten values for the company, ordered by NumTipoReten. A
        /// company with no rows gives an empty table.
        /// </summary>
        public DataSet DsRecorrerCodigo(long Codigo_De_Empresa)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            sql = "";
            sql = "SELECT codTipoReten FROM TIPORETENCION WHERE CodEmpresa = " + Codigo_De_Empresa + " ORDER BY NumTipoReten";
            da = new SqlDataAdapter(sql, cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }

        /// <summary>
        /// Returns the detail of one retention type by key. NULL percentage, plan account and base
        /// come back as 0. Number, description and priority are right-trimmed, which turns
        /// PRIORIDAD into text.
        /// </summary>
        public DataSet DsRecorrerDescripcion(long CodTipoReten, long CODEMPRESA)
        {
            cnn = new SqlConnection();
            cnn = ser.Abrir();
            da = new SqlDataAdapter();
            sql = "";
            // Each subquery looks up the plan account within CODEMPRESA. When there is no match,
            // ISNULL returns an empty string, and the cast caps number and description at 40
            // characters.
            sql = "SELECT RTRIM(T.NUMTIPORETEN) AS NUMTIPORETEN, RTRIM(T.DESTIPORETEN) AS DESTIPORETEN, " +
                    "ISNULL(T.PORCENTAJE,0) AS PORCENTAJE, RTRIM(T.PRIORIDAD) AS PRIORIDAD, " +
                    "ISNULL(T.CODPLANCUENTA,0) as CODPLANCUENTA, " +
                        "isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = " + CODEMPRESA + " and t.codplancuenta = pla.codplancuenta) as varchar(40))),'') " +
                            " as NUMPLANCUENTA, " +
                        "isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = " + CODEMPRESA + " and t.codplancuenta = pla.codplancuenta) as varchar(40))),'') " +
                            " as DESPLANCUENTA, " +
                    "ISNULL(T.BASEMINIMA,0) AS BASEMINIMA " +
                    "FROM TIPORETENCION T " +
                    "WHERE T.CODTIPORETEN = " + CodTipoReten + " ";

            da = new SqlDataAdapter(sql, cnn);
            ds = new DataSet();
            da.Fill(ds);
            cnn.Close();
            return ds;
        }
    }
}
