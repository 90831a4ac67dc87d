/*
 * Repository for ReportBugType rows that declares nothing beyond a constructor passing the context
 * to BaseRepository.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public class ReportBugTypeRepository : BaseRepository<ReportBugType>, IReportBugTypeRepository
    {
        public ReportBugTypeRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
