/*
 * A group with its flags and the people available in it, nested as AvailablePersonDTO items.
 */
namespace ralrero.data.DTOs.NewCadenceDTO
{
    public class AvailableGroupsDTO
    {
        public int Id { get; set; }
        /// <summary>
        /// null! only silences the nullable warning, and the value stays null until it is set.
        /// </summary>
        public string Name { get; set; } = null!;
        public bool IsSessions { get; set; }
        public int Type { get; set; }
        public bool WithPeople { get; set; }
        /// <summary>
        /// Starts as an empty sequence, so a group with no people enumerates without a null check.
        /// </summary>
        public IEnumerable<AvailablePersonDTO> AvailablePeople { get; set; } = Enumerable.Empty<AvailablePersonDTO>();
    }
    public class AvailablePersonDTO
    {
        public int Id { get; set; }
        public string Name { get; set; } = null!;
        public string Surname { get; set; } = null!;
    }
}
