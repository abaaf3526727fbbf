// Stand-in for Microsoft.Practices.EnterpriseLibrary.Data.Database (Enterprise Library Data Access Block):
// the members the web platform calls, run for real over the ADO.NET provider factory of the connection.
using System;
using System.Data;
using System.Data.Common;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
    /// <summary>How UpdateDataSet writes the changed rows.</summary>
    public enum UpdateBehavior
    {
        /// <summary>Stops at the first failing row; rows already written stay.</summary>
        Standard,
        /// <summary>Goes on past failing rows, marking them with their error.</summary>
        Continue,
        /// <summary>Writes all rows in one transaction, rolled back when one fails.</summary>
        Transactional
    }

    /// <summary>A database reached through a connection string and a provider factory.</summary>
    public abstract class Database
    {
        protected Database(string connectionString, DbProviderFactory dbProviderFactory)
        {
            if (string.IsNullOrEmpty(connectionString)) throw new ArgumentException("The connection string is empty.", nameof(connectionString));
            ConnectionString = connectionString;
            DbProviderFactory = dbProviderFactory ?? throw new ArgumentNullException(nameof(dbProviderFactory));
        }

        public string ConnectionString { get; }

        public DbProviderFactory DbProviderFactory { get; }

        /// <summary>The parameter name as the provider expects it; generic providers take it as given.</summary>
        public virtual string BuildParameterName(string name) => name;

        /// <summary>A new, closed connection to this database.</summary>
        public virtual DbConnection CreateConnection()
        {
            DbConnection connection = DbProviderFactory.CreateConnection();
            connection.ConnectionString = ConnectionString;
            return connection;
        }

        public DbCommand GetSqlStringCommand(string query)
        {
            if (string.IsNullOrEmpty(query)) throw new ArgumentException("The command text is empty.", nameof(query));
            DbCommand command = DbProviderFactory.CreateCommand();
            command.CommandType = CommandType.Text;
            command.CommandText = query;
            return command;
        }

        public DbDataAdapter GetDataAdapter() => DbProviderFactory.CreateDataAdapter();

        public void AddInParameter(DbCommand command, string name, DbType dbType)
            => AddParameter(command, name, dbType, null, DataRowVersion.Default, DBNull.Value);

        public void AddInParameter(DbCommand command, string name, DbType dbType, object value)
            => AddParameter(command, name, dbType, null, DataRowVersion.Default, value);

        /// <summary>A parameter that takes its value from a column of the row that a data adapter writes.</summary>
        public void AddInParameter(DbCommand command, string name, DbType dbType, string sourceColumn, DataRowVersion sourceVersion)
            => AddParameter(command, name, dbType, sourceColumn, sourceVersion, DBNull.Value);

        private void AddParameter(DbCommand command, string name, DbType dbType, string sourceColumn, DataRowVersion sourceVersion, object value)
        {
            if (command == null) throw new ArgumentNullException(nameof(command));
            DbParameter parameter = command.CreateParameter();
            parameter.ParameterName = BuildParameterName(name);
            parameter.DbType = dbType;
            parameter.Direction = ParameterDirection.Input;
            parameter.SourceColumn = sourceColumn ?? string.Empty;
            parameter.SourceVersion = sourceVersion;
            parameter.Value = value ?? DBNull.Value;
            command.Parameters.Add(parameter);
        }

        /// <summary>Fills the parameters of a stored procedure command; a provider that cannot list them refuses.</summary>
        protected virtual void DeriveParameters(DbCommand command)
        {
            // Enterprise Library declares this method abstract, so that each database type
            // supplies its own parameter discovery; this stub's base throws instead, so
            // ExecuteDataSet with a stored procedure name fails here unless a subclass overrides
            // it.
            throw new NotSupportedException("This provider cannot discover the parameters of a stored procedure.");
        }

        // ---- running commands: without a transaction each call opens its own connection ----

        public int ExecuteNonQuery(DbCommand command)
        {
            using (DbConnection connection = OpenConnection())
            {
                command.Connection = connection;
                return command.ExecuteNonQuery();
            }
        }

        public int ExecuteNonQuery(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return command.ExecuteNonQuery();
        }

        public int ExecuteNonQuery(CommandType commandType, string commandText)
            => ExecuteNonQuery(CreateCommand(commandType, commandText));

        public int ExecuteNonQuery(DbTransaction transaction, CommandType commandType, string commandText)
            => ExecuteNonQuery(CreateCommand(commandType, commandText), transaction);

        public object ExecuteScalar(DbCommand command)
        {
            using (DbConnection connection = OpenConnection())
            {
                command.Connection = connection;
                return command.ExecuteScalar();
            }
        }

        public object ExecuteScalar(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return command.ExecuteScalar();
        }

        public object ExecuteScalar(CommandType commandType, string commandText)
            => ExecuteScalar(CreateCommand(commandType, commandText));

        public object ExecuteScalar(DbTransaction transaction, CommandType commandType, string commandText)
            => ExecuteScalar(CreateCommand(commandType, commandText), transaction);

        /// <summary>The reader owns its connection: closing the reader closes it.</summary>
        public IDataReader ExecuteReader(DbCommand command)
        {
            DbConnection connection = OpenConnection();
            try
            {
                command.Connection = connection;
                return command.ExecuteReader(CommandBehavior.CloseConnection);
            }
            catch
            {
                connection.Close();
                throw;
            }
        }

        public IDataReader ExecuteReader(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return command.ExecuteReader();
        }

        public IDataReader ExecuteReader(CommandType commandType, string commandText)
            => ExecuteReader(CreateCommand(commandType, commandText));

        public IDataReader ExecuteReader(DbTransaction transaction, CommandType commandType, string commandText)
            => ExecuteReader(CreateCommand(commandType, commandText), transaction);

        public DataSet ExecuteDataSet(DbCommand command)
        {
            using (DbConnection connection = OpenConnection())
            {
                command.Connection = connection;
                return Fill(command);
            }
        }

        public DataSet ExecuteDataSet(DbCommand command, DbTransaction transaction)
        {
            Enlist(command, transaction);
            return Fill(command);
        }

        public DataSet ExecuteDataSet(CommandType commandType, string commandText)
            => ExecuteDataSet(CreateCommand(commandType, commandText));

        public DataSet ExecuteDataSet(DbTransaction transaction, CommandType commandType, string commandText)
            => ExecuteDataSet(CreateCommand(commandType, commandText), transaction);

        /// <summary>Runs a stored procedure, its parameters discovered and given the values in order.</summary>
        public DataSet ExecuteDataSet(string storedProcedureName, params object[] parameterValues)
        {
            DbCommand command = CreateCommand(CommandType.StoredProcedure, storedProcedureName);
            using (DbConnection connection = OpenConnection())
            {
                command.Connection = connection;
                // The parameters are discovered anew on every call and kept nowhere, whereas
                // Enterprise Library keeps discovered stored procedure parameters in a parameter
                // cache and copies them from there on later calls.
                DeriveParameters(command);
                int i = 0;
                foreach (DbParameter parameter in command.Parameters)
                {
                    if (parameter.Direction == ParameterDirection.ReturnValue) continue;
                    if (parameterValues == null || i >= parameterValues.Length)
                        throw new InvalidOperationException("The number of parameter values does not match the stored procedure's parameters.");
                    parameter.Value = parameterValues[i++] ?? DBNull.Value;
                }
                if (parameterValues != null && i != parameterValues.Length)
                    throw new InvalidOperationException("The number of parameter values does not match the stored procedure's parameters.");
                return Fill(command);
            }
        }

        /// <summary>
        /// Writes the added, changed and deleted rows of one table through the given commands (any may be null
        /// where no such row is expected) and returns the number of rows written.
        /// </summary>
        public int UpdateDataSet(DataSet dataSet, string tableName, DbCommand insertCommand, DbCommand updateCommand,
                                 DbCommand deleteCommand, UpdateBehavior updateBehavior)
        {
            using (DbConnection connection = OpenConnection())
            using (DbDataAdapter adapter = GetDataAdapter())
            {
                DbTransaction transaction = updateBehavior == UpdateBehavior.Transactional ? connection.BeginTransaction() : null;
                foreach (DbCommand command in new[] { insertCommand, updateCommand, deleteCommand })
                {
                    if (command == null) continue;
                    command.Connection = connection;
                    command.Transaction = transaction;
                }
                adapter.InsertCommand = insertCommand;
                adapter.UpdateCommand = updateCommand;
                adapter.DeleteCommand = deleteCommand;
                adapter.ContinueUpdateOnError = updateBehavior == UpdateBehavior.Continue;
                try
                {
                    int rows = adapter.Update(dataSet.Tables[tableName]);
                    transaction?.Commit();
                    return rows;
                }
                catch
                {
                    transaction?.Rollback();
                    throw;
                }
            }
        }

        private DbCommand CreateCommand(CommandType commandType, string commandText)
        {
            DbCommand command = DbProviderFactory.CreateCommand();
            command.CommandType = commandType;
            command.CommandText = commandText;
            return command;
        }

        private DbConnection OpenConnection()
        {
            DbConnection connection = CreateConnection();
            try
            {
                connection.Open();
                return connection;
            }
            catch
            {
                connection.Dispose();
                throw;
            }
        }

        private static void Enlist(DbCommand command, DbTransaction transaction)
        {
            if (transaction == null) throw new ArgumentNullException(nameof(transaction));
            command.Connection = transaction.Connection;
            command.Transaction = transaction;
        }

        private DataSet Fill(DbCommand command)
        {
            var dataSet = new DataSet();
            using (DbDataAdapter adapter = GetDataAdapter())
            {
                adapter.SelectCommand = command;
                adapter.Fill(dataSet);
            }
            return dataSet;
        }
    }
}
