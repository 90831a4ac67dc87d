/*
 * Creates, reads, updates and deletes the vMix settings held in the external system;
 * AuthController returns them at login.
 */
using ralrero.client.Models.Settings;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaVmixService
{
    Task<vMixDTO> CreatevMixSettings(vMixDTO model);
    Task DeletevMixSettings(int vMixId);
    Task<vMixDTO> GetvMixSettings();
    Task<vMixDTO> UpdatevMixSettings(vMixDTO model);
}
