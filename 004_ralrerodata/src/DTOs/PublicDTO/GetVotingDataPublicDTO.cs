namespace ralrero.data.DTOs.PublicDTO
{
    /// <summary>
    /// Addresses one voting by its voting, point and session ids plus a public token. Omitted ids
    /// bind as 0.
    /// </summary>
    public class GetVotingDataPublicDTO
    {
        /// <summary>
        /// Identyfikator głosowania
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        /// Identyfikator punktu
        /// </summary>
        public int Pid { get; set; }

        /// <summary>
        /// Identyfikator sesji
        /// </summary>
        public int Sid { get; set; }

        /// <summary>
        /// Token publiczny
        /// </summary>
        public string Tk { get; set; }
    }
}
