/*
 * Request values for getting an attachment through the public path: Id, Pid and a Tk string.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.DTOs.PublicDTO
{
    public class GetAttachementPublicDTO
    {
        public int Id { get; set; }

        public int Pid { get; set; }

        public string Tk { get; set; }

    }
}
