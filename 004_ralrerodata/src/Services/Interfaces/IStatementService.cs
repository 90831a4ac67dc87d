/*
 * Declares statement operations on agenda points. Add-or-update and delete take the point id and a
 * UserDTO, while the lookups by id, by id set or by point take no user.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;

namespace ralrero.data.Services.Interfaces
{
    public interface IStatementService
    {
        Task AddOrUpdateStatement(int pointid, StatementDTO statement, UserDTO currentUser);
        Task DeleteStatement(int pointId, int statementId, UserDTO currentUser);
        Task CopyStatements(List<AgendaCopiedItemDTO> copiedAgendasData, int sessionId, UserDTO currentUser);
        Task<StatementDTO> GetById(int StatementId);
        Task<IEnumerable<StatementDTO>> GetByIds(IEnumerable<int> statementsIds);
        Task<IEnumerable<StatementDTO>> GetByPointId(int PointId);
    }
}
