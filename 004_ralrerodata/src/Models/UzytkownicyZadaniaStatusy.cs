/*
 * Referenced by UzytkownicyZadanium.Status; holds an Id and an Abbr string.
 */
namespace ralrero.data.Models
{
    public partial class UzytkownicyZadaniaStatusy
    {
        public int Id { get; set; }
        public string Abbr { get; set; }
    }
}
