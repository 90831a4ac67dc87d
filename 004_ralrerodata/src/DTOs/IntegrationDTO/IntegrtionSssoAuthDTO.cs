namespace ralrero.data.DTOs.IntegrationDTO
{
    /// <summary>
    /// Sign-in of an integration with an SSO token.
    /// </summary>
    public class IntegrtionSssoAuthDTO
    {
        public string? Token { get; set; }
    }
}
