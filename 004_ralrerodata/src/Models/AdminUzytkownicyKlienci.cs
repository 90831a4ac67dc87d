/*
 * Link entity joining a Kid to an Aid; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class AdminUzytkownicyKlienci
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
        public int? Aid { get; set; }
    }
}
