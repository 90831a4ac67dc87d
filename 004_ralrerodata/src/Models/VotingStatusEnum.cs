/*
 * Four voting states, numbered 0 to 3 in declaration order.
 */
namespace ralrero.data.Models
{
    public enum VotingStatusEnum
    {
        Usuniete,

        Dodane,

        Rozpoczete,

        Zakonczone
    }
}
