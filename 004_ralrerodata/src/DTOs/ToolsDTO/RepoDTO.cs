namespace ralrero.data.DTOs.ToolsDTO
{
    public class RepoDTO
    {

    }
}
