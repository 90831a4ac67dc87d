/*
 * Agenda text to import. [Required] makes validation reject a missing Text.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.SessionDTO
{
    public class ImportAgendaItemsFromTextDTO
    {
        [Required]
        public string Text { get; set; }
    }
}
