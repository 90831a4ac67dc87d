namespace ralrero.data.DTOs.GlobalDTO
{
    public class SessionActivePointDTO
    {

    }
}
