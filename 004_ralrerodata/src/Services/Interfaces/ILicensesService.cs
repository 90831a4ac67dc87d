using ralrero.data.Enums;
using Microsoft.Data.SqlClient;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Options;
using System.Threading.Tasks;

namespace ralrero.data.Services.Interfaces
{
    /// <summary>
    /// The council is whatever councilId the caller passes, since no UserDTO is taken. Callers must
    /// check the bool before assigning licences.
    /// </summary>
    public interface ILicensesService
    {
        /// <summary>
        /// Validates if there are available licenses for
        /// the requested amount of licenses for a specific council.
        /// </summary>
        /// <param name="requestLicense">license request count</param>
        /// <param name="councilId">council id related to this method</param>
        /// <returns></returns>
        public Task<bool> ValidateAvailableLicenses(int requestLicense, int councilId);
    }
}
