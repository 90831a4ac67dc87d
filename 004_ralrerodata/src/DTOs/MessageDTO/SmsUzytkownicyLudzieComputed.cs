/*
 * An Smsy entity with a Uzytkownicy and a Ludzie entity, any of which may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.MessageDTO
{
    public class SmsUzytkownicyLudzieComputed
    {
        public Ludzie? Person { get; set; }
        public Smsy? Sms { get; set; }
        public Uzytkownicy? User { get; set; }
    }
}
