/*
 * Supplies the cadence token that AuthController adds to its responses.
 */
namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaCadenceService
{
    Task<string> GetCadenceToken();
}
