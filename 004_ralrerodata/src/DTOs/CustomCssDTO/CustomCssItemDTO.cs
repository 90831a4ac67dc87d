namespace ralrero.data.DTOs.CustomCssDTO
{
    public class CustomCssItemDTO
    {
        public DateTime Created { get; set; }
        public int Id { get; set; }
        public int Revision { get; set; }
        public string? Styles { get; set; }
        public ralrero.data.DTOs.CustomCssDTO.UserSimpleDTO? User { get; set; }
    }
}
