namespace ralrero.data.DTOs.ToolsDTO
{
    public class addSessionAttachementFromRepositoryDTO
    {

    }
}
