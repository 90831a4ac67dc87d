namespace ralrero.data.DTOs.AuthDTO
{
    public class ModuleDTO
    {
        public string? Bip { get; set; }
        public short Cam { get; set; }
        public string? D { get; set; }
        public string? G { get; set; }
        public string? Inf { get; set; }
        public string? Int { get; set; }
        public short Pm { get; set; }
        public string? S { get; set; }
    }
}
