using ralrero.data.Models;

namespace ralrero.data.DTOs.MessageDTO
{
    public class SmsUzytkownicyLudzieComputed
    {
        public ralrero.data.Models.Ludzie? Person { get; set; }
        public ralrero.data.Models.Smsy? Sms { get; set; }
        public ralrero.data.Models.Uzytkownicy? User { get; set; }
    }
}
