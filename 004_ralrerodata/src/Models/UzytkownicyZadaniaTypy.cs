/*
 * Referenced by UzytkownicyZadanium.TaskType; holds an Id and an Abbr string.
 */
namespace ralrero.data.Models
{
    public partial class UzytkownicyZadaniaTypy
    {
        public int Id { get; set; }
        public string Abbr { get; set; }
    }
}
