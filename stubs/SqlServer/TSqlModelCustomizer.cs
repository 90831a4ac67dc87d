// Stand-in for Microsoft SQL Server: the model's mapping names T-SQL column types and default
// values (datetime, ((1)), getdate(), newid()). After the context's own mapping has run, this
// puts the PostgreSQL forms in their place, so the schema it describes is valid there.
using System.Text.RegularExpressions;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;

namespace ralrero.stubs.SqlServer
{
    public class TSqlModelCustomizer : RelationalModelCustomizer
    {
        public TSqlModelCustomizer(ModelCustomizerDependencies dependencies) : base(dependencies)
        {
        }

        public override void Customize(ModelBuilder modelBuilder, DbContext context)
        {
            base.Customize(modelBuilder, context);
            foreach (var property in modelBuilder.Model.GetEntityTypes().SelectMany(entity => entity.GetProperties()))
            {
                if (string.Equals(property.GetColumnType(), "datetime", StringComparison.OrdinalIgnoreCase))
                {
                    property.SetColumnType("timestamp without time zone");
                }
                var defaultSql = property.GetDefaultValueSql();
                if (defaultSql != null)
                {
                    property.SetDefaultValueSql(TranslateDefault(defaultSql, Nullable.GetUnderlyingType(property.ClrType) ?? property.ClrType));
                }
            }
        }

        public static string TranslateDefault(string sql, Type type)
        {
            if (type == typeof(bool))
            {
                return sql.Contains('1') ? "true" : "false";
            }
            sql = Regex.Replace(sql, @"getdate\(\)", "LOCALTIMESTAMP", RegexOptions.IgnoreCase);
            return Regex.Replace(sql, @"newid\(\)", "gen_random_uuid()::text", RegexOptions.IgnoreCase);
        }
    }
}
