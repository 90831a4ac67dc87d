/*
 * A labelled entry with an optional id and an optional list of SelectDTO options.
 */
using ralrero.data.DTOs.MessageDTO;

namespace ralrero.data.DTOs.CommonDTO
{
    public class SmsDTO
    {
        public int? id { get; set; }
        public string? label { get; set; }
        public List<SelectDTO>? options { get; set; }
    }
}
