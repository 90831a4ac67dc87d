using ralrero.data.Models;
using System.Linq;

namespace ralrero.data.DTOs.VotingDTO
{
    /// <summary>
    /// Values on voting list
    /// </summary>
    public enum VotingAnswerEnum
    {
        /// <summary>
        /// Lack of vote
        /// </summary>
        LackVote = 0,
        /// <summary>
        /// For
        /// </summary>
        For = 1,
        /// <summary>
        /// Against
        /// </summary>
        Against = 2,
        /// <summary>
        /// Abstain
        /// </summary>
        Abstain = 3,
        /// <summary>
        /// Absent
        /// </summary>
        Absent = 4,
        /// <summary>
        /// Hidden vote
        /// </summary>
        HiddenVote = 10,
        /// <summary>
        /// User excluded from voting
        /// </summary>
        ExcludedUser = 20,
        /// <summary>
        /// Unknown vote
        /// </summary>
        Unknow = 99,
        /// <summary>
        /// Vote given, answer not shown (non-public voting)
        /// </summary>
        LackAwensers = 30,
        /// <summary>
        /// Vote points to an answer that is not on the list
        /// </summary>
        MissingOption = 40
    }
}
