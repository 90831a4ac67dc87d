namespace ralrero.data.DTOs.BipDTO
{
    public class ResponseBipPublishArticleDTO
    {

    }
}
