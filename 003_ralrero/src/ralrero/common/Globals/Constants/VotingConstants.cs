namespace ralrero.common.Globals.Constants
{
    /// <summary>
    /// Voting type (Glosowanium.Gtyp): open or secret.
    /// </summary>
    public static class VOTING_GTYPE
    {
        public const int JAWNE = 3;
        public const int TAJNE = 2;
    }

    /// <summary>
    /// Voting mode chosen for a voting (Glosowanium.Tryb).
    /// </summary>
    public static class VOTING_TRYB
    {
        public const int IMIENNE = 1;
        public const int TAJNE = 2;
    }

    /// <summary>
    /// Group (LudzieTypy) ids with a fixed meaning.
    /// </summary>
    public static class LT_CODE
    {
        public const int GKSM03 = 3;
    }
}
