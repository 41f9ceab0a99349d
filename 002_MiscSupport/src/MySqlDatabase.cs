/*
 * Runs MySQL commands, queries and script files against a connection string kept per instance.
 * Each public method creates its own connection and command, runs the work, and closes what it
 * opened; the exception is ExecuteReader with command text, whose connection closes together with
 * the reader it returns. ExecuteNonQuery and ExecuteScalar run inside a transaction that commits
 * on success and rolls back if a step fails after it began. Overloads that take a procedure name
 * and positional values first open the connection, let the driver derive the procedure's
 * parameters, fill the input ones in order through AssignParameters, and pass the first non-input
 * parameter back through a ref int.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using MySql.Data.MySqlClient;
using System.Data;
using Microsoft.VisualBasic.CompilerServices;

namespace MiscSupport
{
    public sealed class MySqlDatabase
    {
        /// <summary>
        /// Every method reads this field at call time, so a new ConnectionString applies only to
        /// calls made after it is set.
        /// </summary>
        private string _connectionString;

        //---------------------------------------------------------------------------
        // Default constructor --------------------------------------------
        //---------------------------------------------------------------------------
        public MySqlDatabase()
        {
            // Used unless the ConnectionString property is set before the first call.
            _connectionString = "Server=db.example;Database=appdb;Uid=appuser;Pwd=<password>";
        }

        //---------------------------------------------------------------------------
        // ConnectionString ----------------------------------------------------
        //---------------------------------------------------------------------------
        public string ConnectionString
        {
            get { return _connectionString; }
            set { _connectionString = value; }
        }

        //---------------------------------------------------------------------------
        // AssignParameters ----------------------------------------------------
        //---------------------------------------------------------------------------
        private void AssignParameters(MySqlCommand cmd, MySqlParameter[] cmdParameters)
        {
            // A null array leaves the command with no parameters.
            if ((cmdParameters != null))
            {
                foreach (MySqlParameter parameter in cmdParameters)
                    cmd.Parameters.Add(parameter);
            }
        }

        //---------------------------------------------------------------------------
        // AssignParameters ----------------------------------------------------
        //---------------------------------------------------------------------------
        private void AssignParameters(MySqlCommand cmd, object[] parameterValues)
        {
            // Only parameters that take a value from the caller are counted. For example, a
            // procedure declared (IN a, OUT b, INOUT c) derives three parameters, of which two
            // count, so exactly two values are required: a gets values[0] and c gets values[1].
            if (cmd.Parameters.Cast<MySqlParameter>().Count(p => p.Direction != ParameterDirection.Output && p.Direction != ParameterDirection.ReturnValue) != parameterValues.Length)
            {
                throw new ApplicationException("Stored procedure's parameters and parameter values does not match.");
            }

            else
            {
                int i = 0;
                // Values are matched by position in collection order, skipping Output and
                // ReturnValue parameters, so i advances only when a value is used.
                foreach (MySqlParameter parameter in cmd.Parameters)
                {
                    if ((parameter.Direction != ParameterDirection.Output && parameter.Direction != ParameterDirection.ReturnValue))
                    {
                        parameter.Value = parameterValues[i];
                        i += 1;
                    }
                }
            }
        }

        // returnValue: a stored function's return value, else a procedure's first OUT parameter (MySQL has no return-value parameter).
        private static object ReturnParameterValue(MySqlCommand cmd)
        {
            // InputOutput parameters also pass this test, so an INOUT declared before an OUT
            // parameter is the one whose value is returned.
            foreach (MySqlParameter parameter in cmd.Parameters)
                if (parameter.Direction != ParameterDirection.Input)
                    return parameter.Value;
            // A null result here reaches Conversions.ToInteger in the callers, which turns it into
            // 0.
            return null;
        }

        //---------------------------------------------------------------------------
        // Execute ----------------------------------------------------
        //---------------------------------------------------------------------------
        public int ExecuteNonQuery(string cmd, CommandType cmdType, MySqlParameter[] parameters = null)
        {
            MySqlConnection conn = null;
            MySqlTransaction trans = null;
            MySqlCommand sqlcmd = null;
            int result = -1;
            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(cmd, conn);
                // A timeout of 0 puts no time limit on the command.
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = cmdType;
                // Parameters are only added to the collection here, so this can run before the
                // connection is opened.
                AssignParameters(sqlcmd, parameters);
                conn.Open();
                trans = conn.BeginTransaction();
                // The command has to be enlisted in the transaction before it runs, so its work is
                // covered by the Commit and Rollback below.
                sqlcmd.Transaction = trans;
                result = sqlcmd.ExecuteNonQuery();
                trans.Commit();
            }
            catch (Exception ex)
            {
                // trans is still null if creating or opening the connection failed, so there is
                // nothing to roll back and the exception is simply rethrown.
                if ((trans != null))
                    trans.Rollback();
                throw ex;
            }
            finally
            {
                if (conn != null)
                {
                    // A connection whose Open failed is not Open, so Close is called only after a
                    // successful Open.
                    if (conn.State == ConnectionState.Open)
                        conn.Close();
                }
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((trans != null))
                    trans.Dispose();
            }
            return result;
        }

        //---------------------------------------------------------------------------
        // Execute ----------------------------------------------------
        //---------------------------------------------------------------------------
        public int ExecuteNonQuery(string spname, ref int returnValue, params object[] parameterValues)
        {
            MySqlConnection conn = null;
            MySqlTransaction trans = null;
            MySqlCommand sqlcmd = null;
            int result = -1;
            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(spname, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = CommandType.StoredProcedure;
                conn.Open();
                // Deriving parameters reads the procedure's definition from the server, so it
                // needs the open connection; this is why Open comes earlier here than in the
                // overload that takes MySqlParameter objects.
                MySqlCommandBuilder.DeriveParameters(sqlcmd);
                AssignParameters(sqlcmd, parameterValues);
                trans = conn.BeginTransaction();
                sqlcmd.Transaction = trans;
                result = sqlcmd.ExecuteNonQuery();
                // Read after execution and before Commit. If the procedure has no parameter other
                // than inputs, the value is null and returnValue becomes 0.
                returnValue = Conversions.ToInteger(ReturnParameterValue(sqlcmd));
                trans.Commit();
            }
            catch (Exception ex)
            {
                if ((trans != null))
                    trans.Rollback();
                throw ex;
            }
            finally
            {
                if (conn != null)
                {
                    if (conn.State == ConnectionState.Open)
                        conn.Close();
                }
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((trans != null))
                    trans.Dispose();
            }
            return result;
        }

        //---------------------------------------------------------------------------
        // ExecuteScalar ----------------------------------------------------
        //---------------------------------------------------------------------------
        public object ExecuteScalar(string cmd, CommandType cmdType, MySqlParameter[] parameters = null)
        {
            MySqlConnection conn = null;
            MySqlTransaction trans = null;
            MySqlCommand sqlcmd = null;
            object result = null;
            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(cmd, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = cmdType;
                AssignParameters(sqlcmd, parameters);
                conn.Open();
                trans = conn.BeginTransaction();
                sqlcmd.Transaction = trans;
                // Returns the first column of the first row, or null when no rows come back.
                result = sqlcmd.ExecuteScalar();
                trans.Commit();
            }
            catch (Exception ex)
            {
                if ((trans != null))
                    trans.Rollback();
                throw ex;
            }
            finally
            {
                if (conn != null)
                {
                    if (conn.State == ConnectionState.Open)
                        conn.Close();
                }
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((trans != null))
                    trans.Dispose();
            }
            return result;

        }

        //---------------------------------------------------------------------------
        // ExecuteScalar ----------------------------------------------------
        //---------------------------------------------------------------------------
        public object ExecuteScalar(string spname, ref int returnValue, params object[] parameterValues)
        {
            MySqlConnection conn = null;
            MySqlTransaction trans = null;
            MySqlCommand sqlcmd = null;
            object result = null;
            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(spname, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = CommandType.StoredProcedure;
                conn.Open();
                MySqlCommandBuilder.DeriveParameters(sqlcmd);
                AssignParameters(sqlcmd, parameterValues);
                trans = conn.BeginTransaction();
                sqlcmd.Transaction = trans;
                result = sqlcmd.ExecuteScalar();
                // Read after ExecuteScalar has finished with its result, by the same rule as the
                // other procedure overloads.
                returnValue = Conversions.ToInteger(ReturnParameterValue(sqlcmd));
                trans.Commit();
            }
            catch (Exception ex)
            {
                if ((trans != null))
                    trans.Rollback();
                throw ex;
            }
            finally
            {
                if (conn != null)
                {
                    if (conn.State == ConnectionState.Open)
                        conn.Close();
                }
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((trans != null))
                    trans.Dispose();
            }
            return result;

        }

        //---------------------------------------------------------------------------
        // ExecuteReader ----------------------------------------------------
        //---------------------------------------------------------------------------
        public MySqlDataReader ExecuteReader(string cmd, CommandType cmdType, MySqlParameter[] parameters = null)
        {
            MySqlConnection conn = null;
            MySqlCommand sqlcmd = null;
            MySqlDataReader result = null;
            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(cmd, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = cmdType;
                AssignParameters(sqlcmd, parameters);
                conn.Open();
                // The caller owns the returned reader. Closing it also closes the connection,
                // because of CloseConnection, and there is no transaction to commit.
                result = sqlcmd.ExecuteReader(CommandBehavior.CloseConnection);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return result;

        }

        //---------------------------------------------------------------------------
        // ExecuteReader ----------------------------------------------------
        //---------------------------------------------------------------------------
        public IDataReader ExecuteReader(string spname, ref int returnValue, params object[] parameterValues)
        {
            MySqlConnection conn = null;
            MySqlCommand sqlcmd = null;
            MySqlDataReader result = null;
            try
            {
                conn = new MySqlConnection(ConnectionString);
                sqlcmd = new MySqlCommand(spname, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = CommandType.StoredProcedure;
                conn.Open();
                MySqlCommandBuilder.DeriveParameters(sqlcmd);
                AssignParameters(sqlcmd, parameterValues);
                result = sqlcmd.ExecuteReader(CommandBehavior.CloseConnection);
                DataTable rows = new DataTable();   // OUT parameters are filled only once the reader is closed
                rows.Load(result);
                // Because of CloseConnection, closing the reader here also closes the connection,
                // so the OUT values become readable and no open connection is returned.
                result.Close();
                returnValue = Conversions.ToInteger(ReturnParameterValue(sqlcmd));
                // Returns a reader over the rows already copied into memory, so the caller's
                // reader does not depend on the database connection.
                return rows.CreateDataReader();

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return result;

        }

        //---------------------------------------------------------------------------
        // Fill Table ----------------------------------------------------
        //---------------------------------------------------------------------------
        public DataTable FillDatatable(string cmd, CommandType cmdType = CommandType.Text, MySqlParameter[] parameters = null)
        {
            MySqlConnection conn = null;
            MySqlCommand sqlcmd = null;
            MySqlDataReader dr = null;
            DataTable resultTable = new DataTable();

            try
            {
                conn = new MySqlConnection(ConnectionString);
                sqlcmd = new MySqlCommand(cmd, conn);
                sqlcmd.CommandTimeout = 0;
                sqlcmd.CommandType = cmdType;
                conn.Open();
                AssignParameters(sqlcmd, parameters);
                // No CloseConnection flag here, so the connection is closed explicitly once Load
                // has copied the rows.
                dr = sqlcmd.ExecuteReader();
                resultTable.Load(dr);
                conn.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if ((conn != null))
                    conn.Dispose();
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((dr != null))
                    dr.Dispose();
            }
            return resultTable;
        }

        //---------------------------------------------------------------------------
        // Fill ----------------------------------------------------
        //---------------------------------------------------------------------------
        public DataSet FillDataset(string cmd, CommandType cmdType, MySqlParameter[] parameters = null)
        {
            MySqlConnection conn = null;
            MySqlCommand sqlcmd = null;
            MySqlDataAdapter da = null;
            DataSet ds = new DataSet();

            try
            {
                conn = new MySqlConnection(_connectionString);
                sqlcmd = new MySqlCommand(cmd, conn);
                // This query is limited to 600 seconds; the other methods set no limit.
                sqlcmd.CommandTimeout = 600;
                sqlcmd.CommandType = cmdType;
                AssignParameters(sqlcmd, parameters);
                da = new MySqlDataAdapter(sqlcmd);
                // Fill opens the closed connection itself and closes it afterwards. Each result
                // set becomes its own table in ds.
                da.Fill(ds);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if ((conn != null))
                    conn.Dispose();
                if ((sqlcmd != null))
                    sqlcmd.Dispose();
                if ((da != null))
                    da.Dispose();
            }
            return ds;
        }


        //---------------------------------------------------------------------------
        // Execute Dataset ----------------------------------------------------
        //---------------------------------------------------------------------------
        public int ExecuteDataset(MySqlCommand insertCmd, MySqlCommand updateCmd, MySqlCommand deleteCmd, DataSet ds, string srcTable)
        {
            MySqlConnection conn = null;
            MySqlDataAdapter da = null;
            int result = 0;

            try
            {
                conn = new MySqlConnection(_connectionString);
                da = new MySqlDataAdapter();

                // Each command is optional and is bound to the same new connection before the
                // adapter receives it.
                if ((insertCmd != null))
                {
                    insertCmd.Connection = conn;
                    da.InsertCommand = insertCmd;
                }
                if ((updateCmd != null))
                {
                    updateCmd.Connection = conn;
                    da.UpdateCommand = updateCmd;
                }
                if ((deleteCmd != null))
                {
                    deleteCmd.Connection = conn;
                    da.DeleteCommand = deleteCmd;
                }
                // Runs the insert, update or delete command for each changed row of srcTable
                // according to the row's state, and returns the number of rows affected. A row
                // whose change needs a command that was not supplied makes Update throw.
                result = da.Update(ds, srcTable);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                if ((conn != null))
                    conn.Dispose();
                // The caller's commands are disposed here, so they cannot be reused after this
                // call.
                if ((insertCmd != null))
                    insertCmd.Dispose();
                if ((updateCmd != null))
                    updateCmd.Dispose();
                if ((deleteCmd != null))
                    deleteCmd.Dispose();
                if ((da != null))
                    da.Dispose();
            }
            return result;
        }

        //---------------------------------------------------------------------------
        // ExecuteScript ----------------------------------------------------
        //---------------------------------------------------------------------------
        public void ExecuteScript(string filename, MySqlParameter[] parameters = null)
        {
            FileStream fs = null;
            StreamReader reader = null;
            MySqlConnection conn = null;
            MySqlCommand cmd = null;

            try
            {
                fs = new FileStream(filename, FileMode.Open, FileAccess.Read);
                reader = new StreamReader(fs);
                conn = new MySqlConnection(ConnectionString);
                cmd = conn.CreateCommand();
                conn.Open();

                // Each pass of the outer loop collects one batch of lines and executes it.
                while ((reader.EndOfStream == false))
                {
                    StringBuilder lineContainer = new StringBuilder();
                    while ((reader.EndOfStream == false))
                    {
                        string line = reader.ReadLine();
                        // A line that reads GO once trimmed and uppercased, such as "  go ", ends
                        // the batch and is not sent to the server; blank lines stay in the batch.
                        // For example, the lines "CREATE ...", "go", "INSERT ..." run as two
                        // commands.
                        if (!string.IsNullOrEmpty(line) && line.ToUpper().Trim() == "GO")
                        {
                            break;
                        }

                        lineContainer.AppendLine(line);
                    }

                    cmd.CommandText = lineContainer.ToString();
                    cmd.CommandType = CommandType.Text;
                    // Clearing first stops parameters from piling up across batches, so every
                    // batch gets the same parameter set.
                    cmd.Parameters.Clear();
                    AssignParameters(cmd, parameters);
                    // Batches run one by one on one connection with no transaction, so batches
                    // that ran before a failing one stay applied.
                    cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // If Open failed, the connection is not Open and Close is skipped. The reader and
                // the file stream are closed in every case.
                if ((conn != null) && conn.State == ConnectionState.Open)
                    conn.Close();
                if ((cmd != null))
                    cmd.Dispose();
                if ((reader != null))
                    reader.Close();
                if ((fs != null))
                    fs.Close();
            }
        }
    }
}
