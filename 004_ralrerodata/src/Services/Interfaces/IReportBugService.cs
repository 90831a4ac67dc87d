/*
 * Declares a synchronous listing of ReportBugTypeDTO entries and an asynchronous Create, which
 * takes the caller's UserDTO and returns a ReportBugDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Enums;
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface IReportBugService
    {
        IEnumerable<ReportBugTypeDTO> GetAllTypes();
        Task<ReportBugDTO> Create(ReportBugDTO request, UserDTO currentUser);
    }
}
