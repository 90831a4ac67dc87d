/*
 * Two integer ids, id and rid, each 0 when not set.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class CameraHashPassDTO
    {
        public int id { get; set; }
        public int rid { get; set; }
    }
}
