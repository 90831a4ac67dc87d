/*
 * Declares an integer Id; EF Core convention makes a property named Id the key.
 */
namespace ralrero.data.Models
{
    public partial class PushSender
    {
        public int Id { get; set; }
    }
}
