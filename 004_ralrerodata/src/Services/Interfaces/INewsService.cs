/*
 * Declares one asynchronous call that returns a list of NewsItemDTO, given a quantity and a
 * dateFormat string. Unlike most services here, it takes no UserDTO.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.NewsDTO;
using ralrero.data.Helpers;
using System.Collections.Generic;
using System.Threading.Tasks;
using RestSharp;
using HtmlAgilityPack;
using Microsoft.EntityFrameworkCore;
using ralrero.data.DTOs.CommonDTO;

namespace ralrero.data.Services.Interfaces
{
    public interface INewsService {
        Task<List<NewsItemDTO>> GetNewsItems(int quantity, string dateFormat);
    }
}
