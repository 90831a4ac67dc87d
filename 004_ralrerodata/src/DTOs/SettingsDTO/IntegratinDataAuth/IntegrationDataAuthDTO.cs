namespace ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth
{
    public class IntegrationDataAuthDTO
    {

    }
}
