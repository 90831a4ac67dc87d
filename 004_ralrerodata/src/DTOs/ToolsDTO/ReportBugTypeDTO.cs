namespace ralrero.data.DTOs.ToolsDTO
{
    public class ReportBugTypeDTO
    {

    }
}
