/*
 * Input model for a camera, with IdType and AddressIp marked [Required] for DataAnnotations
 * validation. The other fields are optional and nullable.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.client.Models.Settings
{
    public class AddCameraDTO
    {
        public int KId { get; set; }
        [Required]
        public int IdType { get; set; }
        public int? KpId { get; set; }
        public string? Name { get; set; }
        [Required]
        public string AddressIp { get; set; }
        public string? Username { get;  set; }
        public string? Password { get;  set; }
        /// <summary>
        /// Starts as "80", so a caller that never sets Port sends that value.
        /// </summary>
        public string Port { get; set; } = "80";
        public string? Mediaprofile { get; set; }
        public string? Timeout { get; set; }
        public string? Pozycja { get; set; }
        public int? Overlay { get; set; }
    }
}
