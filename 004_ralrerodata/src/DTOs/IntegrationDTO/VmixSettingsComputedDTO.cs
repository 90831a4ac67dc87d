/*
 * An Ustawienium entity paired with a KameryVmix entity; either may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.IntegrationDTO
{
    public class VmixSettingsComputedDTO
    {
        public Ustawienium? Settings { get; set; }
        public KameryVmix? Vmix { get; set; }
    }
}
