namespace ralrero.data.Models
{
    /// <summary>
    /// Specifies values for attachment type
    /// </summary>
    public enum PointAttachmentType
    {
        /// <summary>
        /// Resolution
        /// </summary>
        Resolution = 1,
        /// <summary>
        /// Document
        /// </summary>
        Document = 2,
        /// <summary>
        /// Sheet
        /// </summary>
        Sheet = 3,
        /// <summary>
        /// Graphic file
        /// </summary>
        Graphics = 4,
        /// <summary>
        /// PDF
        /// </summary>
        Pdf = 5,
        /// <summary>
        /// Link
        /// </summary>
        Url = 6,
        /// <summary>
        /// Note
        /// </summary>
        Note = 7,
        /// <summary>
        /// Other type
        /// </summary>
        Other = 8,
        /// <summary>
        /// Resolution (created by the admin for user)
        /// </summary>
        BoardResolution = 9,
        /// <summary>
        /// Voting result
        /// </summary>
        Voting = 11,
        /// <summary>
        /// Statement
        /// </summary>
        Statement = 12,
        /// <summary>
        /// Questionnaire
        /// </summary>
        Questionnaire = 13,
        /// <summary>
        /// Unathorized resolution
        /// </summary>
        UserNote = 14
    }
}
