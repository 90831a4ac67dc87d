namespace ralrero.data.Enums
{
    /// <summary>
    /// Interpellation statuses
    /// </summary>
    public enum InterpellationsStatus
    {
        /// <summary>
        /// Status deleted
        /// </summary>
        Delete = 1,
        /// <summary>
        /// Status new
        /// </summary>
        New = 2,
        /// <summary>
        /// Status has response
        /// </summary>
        HaveResponse = 3
    }
}
