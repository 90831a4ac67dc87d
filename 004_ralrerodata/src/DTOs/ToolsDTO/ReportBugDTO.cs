namespace ralrero.data.DTOs.ToolsDTO
{
    public class ReportBugDTO
    {

    }
}
