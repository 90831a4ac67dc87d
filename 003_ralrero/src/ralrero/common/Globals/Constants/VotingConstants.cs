namespace ralrero.common.Globals.Constants
{
    /// <summary>
    /// Voting type (Glosowanium.Gtyp): open or secret.
    /// </summary>
    public enum VOTING_GTYPE
    {
        JAWNE = 3,
        TAJNE = 2
    }

    /// <summary>
    /// Voting mode chosen for a voting (Glosowanium.Tryb).
    /// </summary>
    public enum VOTING_TRYB
    {
        IMIENNE = 1,
        TAJNE = 2
    }

    /// <summary>
    /// Group (LudzieTypy) ids with a fixed meaning.
    /// </summary>
    public static class LT_CODE
    {
        public const int GKSM03 = 3;
    }
}
