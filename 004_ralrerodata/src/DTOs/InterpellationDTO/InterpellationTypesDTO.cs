namespace ralrero.data.DTOs.InterpellationDTO
{
    public class InterpellationTypesDTO
    {

    }
}
