namespace ralrero.data.DTOs.SessionDTO
{
    /// <summary>
    /// Values start at 1, so default(AgendaPointNumbering), which is 0, matches no named style.
    /// </summary>
    public enum AgendaPointNumbering
    {
        /// <summary>
        /// RomanNumerals I,II,III,...
        /// </summary>
        RomanNumerals = 1,

        /// <summary>
        /// cyfryRzymskie: the Polish name of RomanNumerals
        /// </summary>
        cyfryRzymskie = RomanNumerals,

        /// <summary>
        /// ArabicNumerals 1,2,3,...
        /// </summary>
        ArabicNumerals = 2,

        /// <summary>
        /// LettersWithBrackets a),b),c),...
        /// </summary>
        LettersWithBrackets = 3,

        /// <summary>
        /// NumberWithBrackets 1),2),3),...
        /// </summary>
        NumberWithBrackets = 4
    }
}
