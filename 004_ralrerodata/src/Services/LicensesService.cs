/*
 * Checks whether a requested number of licences fits within a city council's allowance. The
 * council must exist, and its allowance is its regular licences plus its admin licences. The
 * method returns true when the request fits and throws otherwise, so it never returns false.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using System;
using System.Linq;
using System.Threading.Tasks;

namespace ralrero.data.Services
{
    public sealed class LicensesService : BaseService, ILicensesService
    {
        public LicensesService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure) : base(ralreRoRepository, configuration, measure) { }

        public async Task<bool> ValidateAvailableLicenses(int requestLicense, int councilId)
        {
            // A missing council is reported as NotFoundException here, before SingleAsync would
            // throw its own exception.
            if (!await _ralreRoRepository.RadyMiejskies.AnyAsync(council => council.Id == councilId))
            {
                throw new NotFoundException($"Cannot find city council by id (councilId = {councilId}");
            }
            var council = await _ralreRoRepository.RadyMiejskies.SingleAsync(council => council.Id == councilId);
            var licences = council.Licencje + council.LicencjeAdmin;

            // This amounts to requestLicense > licences. With 5 regular and 2 admin licences, a
            // request of 7 passes, while 8 throws and passes 8 to the exception.
            if (requestLicense >= licences + 1)
            {
                throw new LicenceExceededException(licences + 1);
            }

            return true;
        }
    }
}
