using ralrero.common.Services.Interfaces;
using ralrero.data.Repositories.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;

namespace ralrero.data.Services;

/// <summary>
/// Shared base for data services. Derived classes must supply the repository, configuration and
/// timing measure, and then reach them through these protected fields.
/// </summary>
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
}
