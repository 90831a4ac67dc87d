namespace ralrero.data.DTOs.IntegrationDTO
{
    /// <summary>
    /// Place of a zone or of a camera position on the layout: top and left, and for a zone its
    /// width and height.
    /// </summary>
    public class IntegrationDimensionDTO
    {
        public int Top { get; set; }
        public int Left { get; set; }
        public int? Width { get; set; }
        public int? Height { get; set; }

        public static IntegrationDimensionDTO Create(int top, int left, int? width = null, int? height = null) => new IntegrationDimensionDTO
        {
            Top = top,
            Left = left,
            Width = width,
            Height = height
        };
    }
}
