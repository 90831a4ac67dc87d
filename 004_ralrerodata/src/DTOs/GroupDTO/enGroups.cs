namespace ralrero.data.DTOs.GroupDTO
{
    /// <summary>
    /// Groups (LudzieTypy) with a fixed id.
    /// </summary>
    public enum enGroups
    {
        Builders = 1
    }
}
