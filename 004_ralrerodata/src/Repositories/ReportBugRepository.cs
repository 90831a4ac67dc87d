/*
 * Repository for ReportBug rows; only a constructor is declared, and everything else is inherited
 * from BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ReportBugRepository : BaseRepository<ReportBug>, IReportBugRepository
    {
        public ReportBugRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
