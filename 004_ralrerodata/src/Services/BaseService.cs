/*
 * Gives derived services shared repository, configuration and timing dependencies through the
 * constructor. It also offers a guard that looks up a point's session and checks that the session
 * has the current user's Kid, throwing NotFoundException when it does not.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;

namespace ralrero.data.Services;

public abstract class BaseService
{
    protected readonly IeSesjaRepository _ralreRoRepository;
    protected readonly IExecutionTimeMeasure _measure;
    protected readonly IConfiguration _configuration;

    public BaseService(
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure)
    {
        _ralreRoRepository = ralreRoRepository;
        _configuration = configuration;
        _measure = measure;
    }

    /// <summary>
    /// The agenda point must lie in a session of the user's Kid.
    /// </summary>
    protected async Task CheckPointInUserSession(int pointId, UserDTO currentUser)
    {
        // Casting Sid to int? makes a missing point, or one whose Pid is 1, come back as null
        // rather than 0.
        var sessionId = await _ralreRoRepository.Punkties.Where(point => point.Id == pointId && point.Pid != 1).Select(point => (int?)point.Sid).FirstOrDefaultAsync();
        // A missing point and a session of another Kid raise the same exception, so callers cannot
        // tell them apart.
        if (sessionId == null || !await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
        {
            throw new NotFoundException("Brak wskazanego punktu");
        }
    }
}
