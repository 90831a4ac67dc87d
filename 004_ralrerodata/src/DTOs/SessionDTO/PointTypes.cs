namespace ralrero.data.DTOs.SessionDTO
{
    /// <summary>
    /// Point parent ids with a special meaning; AgendasService.4 leaves out the points whose Pid
    /// is 1 in the same way.
    /// </summary>
    public enum PointTypes
    {
        AAAA = 1
    }
}
