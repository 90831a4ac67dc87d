// Stand-in for Microsoft SQL Server: a command around the PostgreSQL command that EF Core creates.
// "exec <name> <a>,<b>" becomes "SELECT * FROM <name>(<a>,<b>)" (the values keep their order; a named
// argument "@x = @v" becomes "p_x => @v", as the functions name their parameters p_<name>), and
// parameters of another provider (SqlParameter) are copied into parameters of this connection.
using System.Data;
using System.Data.Common;
using System.Diagnostics.CodeAnalysis;
using System.Text.RegularExpressions;

namespace ralrero.stubs.SqlServer
{
    /// <summary>
    /// Wraps the PostgreSQL command that EF Core creates and forwards most members to it. Text set
    /// as a T-SQL exec call is rewritten into a function SELECT, and parameters of another provider
    /// are copied into the inner provider's own parameter type.
    /// </summary>
    public class TSqlExecCommand : DbCommand
    {
        private static readonly Regex ExecCall = new Regex(@"^\s*exec\s+([\w\.]+)\s*(.*?)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex NamedArgument = new Regex(@"@(\w+)\s*=\s*@");
        private readonly DbCommand _inner;
        private readonly TSqlParameterCollection _parameters;

        public TSqlExecCommand(DbCommand inner)
        {
            _inner = inner;
            _parameters = new TSqlParameterCollection(inner);
        }

        public static string Translate(string sql)
        {
            var match = ExecCall.Match(sql);
            // Unlike SQL Server, only the keyword exec followed by whitespace is recognised, so
            // EXECUTE and any other text reach PostgreSQL unchanged. A named argument is renamed
            // only when its value is a parameter, so @x = 5 stays as written.
            return match.Success ? $"SELECT * FROM {match.Groups[1].Value}({NamedArgument.Replace(match.Groups[2].Value, "p_$1 => @")})" : sql;
        }

        [AllowNull]
        public override string CommandText
        {
            // The getter gives back the translated text, not the text that was set, unlike
            // SqlCommand.
            get => _inner.CommandText;
            set => _inner.CommandText = value is null ? value : Translate(value);
        }

        public override int CommandTimeout { get => _inner.CommandTimeout; set => _inner.CommandTimeout = value; }
        public override CommandType CommandType { get => _inner.CommandType; set => _inner.CommandType = value; }
        public override bool DesignTimeVisible { get => _inner.DesignTimeVisible; set => _inner.DesignTimeVisible = value; }
        public override UpdateRowSource UpdatedRowSource { get => _inner.UpdatedRowSource; set => _inner.UpdatedRowSource = value; }
        protected override DbConnection? DbConnection { get => _inner.Connection; set => _inner.Connection = value; }
        protected override DbTransaction? DbTransaction { get => _inner.Transaction; set => _inner.Transaction = value; }
        protected override DbParameterCollection DbParameterCollection => _parameters;

        public override void Cancel() => _inner.Cancel();
        public override void Prepare() => _inner.Prepare();
        public override int ExecuteNonQuery() => _inner.ExecuteNonQuery();
        public override object? ExecuteScalar() => _inner.ExecuteScalar();
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => _inner.ExecuteReader(behavior);
        public override Task<int> ExecuteNonQueryAsync(CancellationToken cancellationToken) => _inner.ExecuteNonQueryAsync(cancellationToken);
        public override Task<object?> ExecuteScalarAsync(CancellationToken cancellationToken) => _inner.ExecuteScalarAsync(cancellationToken);
        protected override Task<DbDataReader> ExecuteDbDataReaderAsync(CommandBehavior behavior, CancellationToken cancellationToken) => _inner.ExecuteReaderAsync(behavior, cancellationToken);
        protected override DbParameter CreateDbParameter() => _inner.CreateParameter();

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _inner.Dispose();
            }
            base.Dispose(disposing);
        }

        public override ValueTask DisposeAsync() => _inner.DisposeAsync();
    }

    /// <summary>
    /// The parameters of the inner command; one of another provider is copied (name, value,
    /// direction) into a parameter of the inner command's provider.
    /// </summary>
    public class TSqlParameterCollection : DbParameterCollection
    {
        private readonly DbCommand _command;

        public TSqlParameterCollection(DbCommand command)
        {
            _command = command;
        }

        private DbParameterCollection Inner => _command.Parameters;

        private object Convert(object value)
        {
            var own = _command.CreateParameter();
            if (value is not DbParameter parameter || parameter.GetType() == own.GetType())
            {
                return value;
            }
            own.ParameterName = parameter.ParameterName;
            own.Value = parameter.Value ?? DBNull.Value;
            own.Direction = parameter.Direction;
            return own;
        }

        public override int Count => Inner.Count;
        public override object SyncRoot => Inner.SyncRoot;
        public override int Add(object value) => Inner.Add(Convert(value));
        public override void AddRange(Array values)
        {
            foreach (var value in values)
            {
                Add(value);
            }
        }
        public override void Clear() => Inner.Clear();
        public override bool Contains(object value) => Inner.Contains(value);
        public override bool Contains(string value) => Inner.Contains(value);
        public override void CopyTo(Array array, int index) => Inner.CopyTo(array, index);
        public override System.Collections.IEnumerator GetEnumerator() => Inner.GetEnumerator();
        public override int IndexOf(object value) => Inner.IndexOf(value);
        public override int IndexOf(string parameterName) => Inner.IndexOf(parameterName);
        public override void Insert(int index, object value) => Inner.Insert(index, Convert(value));
        public override void Remove(object value) => Inner.Remove(value);
        public override void RemoveAt(int index) => Inner.RemoveAt(index);
        public override void RemoveAt(string parameterName) => Inner.RemoveAt(parameterName);
        protected override DbParameter GetParameter(int index) => Inner[index];
        protected override DbParameter GetParameter(string parameterName) => Inner[parameterName];
        protected override void SetParameter(int index, DbParameter value) => Inner[index] = (DbParameter)Convert(value);
        protected override void SetParameter(string parameterName, DbParameter value) => Inner[parameterName] = (DbParameter)Convert(value);
    }
}
