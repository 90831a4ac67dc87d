/*
 * Declares one asynchronous search. It takes a MainSearchRequestDTO and the caller's UserDTO and
 * returns a sequence of SearchResultItemDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.DTOs.ProtocolDTO;
using ralrero.data.DTOs.SearchDTO;
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    public interface ISearchEngineService
    {
        Task<IEnumerable<SearchResultItemDTO>> GetMainSearch(MainSearchRequestDTO request, UserDTO currentUser);
    }
}
