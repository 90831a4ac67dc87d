namespace ralrero.data.DTOs.GlobalDTO
{
    public class NoteDTO
    {

    }
}
