using Microsoft.AspNetCore.Http;

namespace ralrero.data.DTOs.PublicDTO
{
    /// <summary>
    /// Mode and Type are bare ints whose allowed values are not defined in this type.
    /// </summary>
    public class GetVotingSummaryResultsPublicDTO
    {
        /// <summary>
        /// Identyfikator głosowania
        /// </summary>
        public int Id { get; set; }
        /// <summary>
        /// Widok końcowy głosowania
        /// </summary>
        public int Mode { get; set; }
        /// <summary>
        /// A plain bool, false when omitted.
        /// </summary>
        public bool Public { get; set; }
        /// <summary>
        /// Typ głosowania
        /// </summary>
        public int Type { get; set; }
        /// <summary>
        /// Token publiczny
        /// </summary>
        public string Tk { get; set; }
    }
}
