namespace ralrero.data.DataAccess
{
    /// <summary>
    /// Values shared by every context instance. Lid is the group id that the blocked-group queries
    /// of LudzieTypiesRepository use in place of the one they are given.
    /// </summary>
    public static class RalreroDbContextCore
    {
        public static int Lid { get; set; }
    }
}
