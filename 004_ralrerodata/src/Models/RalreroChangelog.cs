/*
 * Entity for one release-note entry; IsPublic and Deleted are plain flags that start false.
 */
using System;

namespace ralrero.data.Models
{
    public partial class RalreroChangelog
    {
        public int Id { get; set; }
        public DateTime ReleaseDate { get; set; }
        public string Description { get; set; } = null!;
        public bool IsPublic { get; set; }
        public bool Deleted { get; set; }
    }
}
