/*
 * Holds a nullable ArticleId and MenuId, both null unless set.
 */
namespace ralrero.data.DTOs.BipDTO
{
    public class ResponseBipPublishArticleDTO
    {
        public int? ArticleId { get; set; }
        public int? MenuId { get; set; }
    }
}
