namespace ralrero.data.Enums
{
    /// <summary>
    /// Specifies the actions that can be performed on the selected element
    /// </summary>
    public enum CopyElementType
    {
        /// <summary>
        /// Copy session + content
        /// </summary>
        DuplicateSession = 1,
        /// <summary>
        /// Copy points to other session
        /// </summary>
        CopyPointsToOtherSession = 2,
        /// <summary>
        /// Copy point in the same session
        /// </summary>
        CopyPointInTheSameSession = 3,
    }
}
