namespace ralrero.data.DTOs.VotingDTO
{
    /// <summary>
    /// Voting type (Glosowanium.Gtyp). A special voting is stored with Gtyp 4: every option is
    /// answered for, against or abstain, and no majority is computed for it.
    /// </summary>
    public enum VotingGType
    {
        PresenceRegistration = 4
    }

    /// <summary>
    /// Voting mode (Glosowanium.Tryb); 1 is the global voting whose options the user gives.
    /// </summary>
    public enum VotingMode
    {
        PublicYesNo = 1
    }

    /// <summary>
    /// Answer of a user, with the same values as VotingAnswerEnum.
    /// </summary>
    public enum VotingResponseType
    {
        NoVote = 0,
        For = 1,
        Against = 2,
        Abstain = 3
    }

    /// <summary>
    /// Answer given to one option of a special voting.
    /// </summary>
    public enum SpecialVotingOptions
    {
        For = 1,
        Against = 2,
        Abstain = 3
    }
}
