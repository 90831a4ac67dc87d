/*
 * Identifies one attachment by SessionId, PointId and AttachmentId. All three are plain integers
 * that read 0 when not supplied.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.RegisterDTO
{
    public class AttachmentLiveDTO
    {        
        public int SessionId { get; set; }        
        public int PointId { get; set; }        
        public int AttachmentId { get; set; }
    }
}
