/*
 * Entity class with an integer Id and no Keyless attribute, unlike the view rows.
 */
namespace ralrero.data.Models
{
    public partial class Wojewodztwa
    {
        public int Id { get; set; }
    }
}
