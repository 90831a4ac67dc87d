/*
 * The scheme, address, port, login, password and AppToken of a connection, with an optional Id;
 * the strings have no default and are null until set.
 */
namespace ralrero.data.DTOs.IntegrationDTO
{
    public class VmixDTO
    {
        public int? Id { get; set; }
        public string Scheme { get; set; }
        public string IpAddress { get; set; }
        public string Port { get; set; }
        public string Login { get; set; }
        public string Password { get; set; }
        public string AppToken { get; set; }
    }
}
