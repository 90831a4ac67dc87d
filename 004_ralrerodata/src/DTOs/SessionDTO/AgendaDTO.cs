/*
 * One agenda item in snake_case form, with its state flags, people, attachments, responsible and
 * opinion groups, votings, exported voting results and statements. children holds nested AgendaDTO
 * items, so an agenda forms a tree of any depth.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Models;

namespace ralrero.data.DTOs.SessionDTO
{
    public class AgendaDTO
    {        
        public int id { get; set; }        
        public string? name { get; set; }        
        public int? order { get; set; }        
        public int? depth { get; set; }        
        public bool? is_done { get; set; }        
        public DateTime? done_at { get; set; }        
        public bool? is_taken_off { get; set; }        
        public string? applicant_name { get; set; }        
        public string? reporter_name { get; set; }        
        public string? description { get; set; }        
        public bool? is_hidden { get; set; }    
        public bool? is_active { get; set; }
        public string? number { get; set; }
        /// <summary>
        /// A non-nullable int, so it reads 0 when no profile id is supplied.
        /// </summary>
        public int disscussion_profile_id { get; set; }
        public UserBasicDataDTO user { get; set; }
        public List<AttachmentDTO>? attachments { get; set; }
        /// <summary>
        /// Self-referencing list: code that walks the agenda must recurse into children to reach
        /// every sub-item.
        /// </summary>
        public List<AgendaDTO> children { get; set; }
        public List<GroupItemDTO> groups_responsible { get; set; }
        public List<GroupItemDTO> groups_opinion { get; set; }
        public List<SessionPointVotingBasicDTO> votings { get; set; }
        public List<ExportedVotingsDTO> exported_votings_results { get; set; }
        public List<StatementDTO> statements { get; set; }
    }
}
