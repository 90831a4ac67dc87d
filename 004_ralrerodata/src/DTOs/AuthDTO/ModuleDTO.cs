/*
 * Holds one short value per module, each named by an abbreviation; every property is zero when not
 * set.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class ModuleDTO
    {
        public short Bip { get; set; }
        public short Cam { get; set; }
        public short D { get; set; }
        public short G { get; set; }
        public short Inf { get; set; }
        public short Int { get; set; }
        public short Pm { get; set; }
        public short S { get; set; }
    }
}
