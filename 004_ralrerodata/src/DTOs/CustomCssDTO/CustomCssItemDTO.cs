namespace ralrero.data.DTOs.CustomCssDTO
{
    public class CustomCssItemDTO
    {
        public DateTime Created { get; set; }
        public int Id { get; set; }
        public int Revision { get; set; }
        public string? Styles { get; set; }
        public UserSimpleDTO? User { get; set; }

        /// <summary>
        /// An item with no styles, returned instead of null.
        /// </summary>
        public static CustomCssItemDTO Empty() => new CustomCssItemDTO { Styles = string.Empty };
    }
}
