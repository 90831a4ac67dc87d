namespace ralrero.data.DTOs.AuthDTO
{
    /// <summary>
    /// Answer to the sign-in of an integration (the camera manager, through 002).
    /// </summary>
    public class UserIntegrationLoginDTO
    {
        public string? Token { get; set; }
        public int? Kid { get; set; }
        public int? Rid { get; set; }
        public int? SessionId { get; set; }
        public string? HubAddress { get; set; }
        public string? FirstName { get; set; }
        public string? LastName { get; set; }
    }
}
