/*
 * Partial model class holding four required integers and a nullable Nazwa, optionally tied through
 * nullable CouncilId to one RadyMiejskie row.
 */
namespace ralrero.data.Models
{
    public partial class MikrofonyStrefy
    {
        public int Id { get; set; }
        public int? CouncilId { get; set; }
        public virtual RadyMiejskie? Council { get; set; }
        public string? Nazwa { get; set; }
        public int Ptop { get; set; }
        public int Pleft { get; set; }
        public int Pszer { get; set; }
        public int Pwys { get; set; }
    }
}
