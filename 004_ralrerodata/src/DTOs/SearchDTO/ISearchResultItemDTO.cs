using System;

namespace ralrero.data.DTOs.SearchDTO
{
    /// <summary>
    /// Common shape of a search hit. ResourceType says which kind of resource ResourceName and
    /// ResurceSearch describe.
    /// </summary>
    public interface ISearchResultItemDTO
    {
        /// <summary>
        /// Type of information
        /// </summary>
        SearchResourceType ResourceType { get; set; }
        /// <summary>
        /// Name of data
        /// </summary>
        string ResourceName { get; set; }
        /// <summary>
        /// Part of the text to be searched
        /// </summary>
        string ResurceSearch { get; set; }
    }
}
