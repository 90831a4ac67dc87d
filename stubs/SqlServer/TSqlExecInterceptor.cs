// Stand-in for Microsoft SQL Server: the data layer's repositories call stored procedures with
// T-SQL ("exec <name> <values>", with SqlParameter objects). This interceptor hands EF Core a
// command that turns such a call into a call of the PostgreSQL function of that name, so the
// repositories keep their T-SQL as written.
using System.Data.Common;
using Microsoft.EntityFrameworkCore.Diagnostics;

namespace ralrero.stubs.SqlServer
{
    public class TSqlExecInterceptor : DbCommandInterceptor
    {
        public override DbCommand CommandCreated(CommandEndEventData eventData, DbCommand result)
        {
            return new TSqlExecCommand(result);
        }
    }
}
