namespace ralrero.data.DTOs.SearchDTO
{
    /// <summary>
    /// Option where search to perform
    /// </summary>
    public enum SearchResourceType
    {
        /// <summary>
        /// Search on the session
        /// </summary>
        Session = 0,
        /// <summary>
        /// Search on the session points
        /// </summary>
        Point = 10,
        /// <summary>
        /// Search on the people
        /// </summary>
        Person = 20,
        /// <summary>
        /// Search on announcements
        /// </summary>
        Announcement = 30
    }
}
