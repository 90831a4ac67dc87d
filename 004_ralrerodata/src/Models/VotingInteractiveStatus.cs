namespace ralrero.data.Models
{
    /// <summary>
    /// Visibility of voting in the remote control
    /// </summary>
    public enum VotingInteractiveStatus
    {
        /// <summary>
        /// No voting
        /// </summary>
        NONE = 0,
        /// <summary>
        /// Waiting to start
        /// </summary>
        WaintingToStart = 1,
        /// <summary>
        /// Waiting for user vote
        /// </summary>
        WaitingForVote = 2,
        /// <summary>
        /// Show vote results
        /// </summary>
        VoteResults = 3
    }
}
